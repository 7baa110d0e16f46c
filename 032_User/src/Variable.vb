''' <summary>
''' The login settings of this machine, each kept as a text file under LoginSetting\ (File): the
''' last user, the kind of database (Access or SqlServer) with its Access file, or the SQL Server
''' server, database, user and password. A setting never written reads as "".
''' </summary>
Friend Class Variable
    Public Shared Property DefaultUser As String
        Get
            Return File.Read("DefaultUser.txt")
        End Get
        Set(ByVal value As String)
            File.Write("DefaultUser.txt", value)
        End Set
    End Property
    Public Shared Property DataBaseType As String
        Get
            Return File.Read("DataBaseType.txt")
        End Get
        Set(ByVal value As String)
            File.Write("DataBaseType.txt", value)
        End Set
    End Property
    Public Shared Property AccessPath As String
        Get
            Return File.Read("AccessPath.txt")
        End Get
        Set(ByVal value As String)
            File.Write("AccessPath.txt", value)
        End Set
    End Property
    Public Shared Property SqlServer As String
        Get
            Return File.Read("SqlServer.txt")
        End Get
        Set(ByVal value As String)
            File.Write("SqlServer.txt", value)
        End Set
    End Property
    Public Shared Property SqlDataBase As String
        Get
            Return File.Read("SqlDataBase.txt")
        End Get
        Set(ByVal value As String)
            File.Write("SqlDataBase.txt", value)
        End Set
    End Property
    Public Shared Property SqlUser As String
        Get
            Return File.Read("SqlUser.txt")
        End Get
        Set(ByVal value As String)
            File.Write("SqlUser.txt", value)
        End Set
    End Property
    Public Shared Property SqlPassword As String
        Get
            Return File.Read("SqlPassword.txt")
        End Get
        Set(ByVal value As String)
            File.Write("SqlPassword.txt", value)
        End Set
    End Property
End Class
