Imports System.IO

' Common.DataBase is one shared connection for the whole program, so the tests that use it run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh database for one test, reached the way the program reaches it: Common.DataBase with the engine's
''' connection string, through the provider the config registers (the stand-in of stubs/DataStandIn). Access gets a
''' copy of DataTemplate.mdb, as the first login makes Data\Data.mdb; SQL Server gets a new, empty database on this
''' machine. Use it in a Using block; the files go with it.
''' </summary>
Public Class TestDb
    Implements IDisposable

    Private ReadOnly files As New List(Of String)

    Shared Sub New()
        DataStandIn.StandInFactory.Register()
    End Sub

    Public Sub New(Optional ByVal provider As Common.DataBase.DataProvider = Common.DataBase.DataProvider.Access)
        Dim name As String = "test_" & Guid.NewGuid().ToString("N")
        Common.DataBase.Provider = provider
        If provider = Common.DataBase.DataProvider.SqlServer Then
            files.Add(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name & ".mdf"))
            Common.DataBase.ConnectionString = Common.DataBase.SqlServerConnectionString("(local)", name, "sa", "")
        Else
            Dim mdb As String = Path.Combine(Path.GetTempPath(), name & ".mdb")
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DataTemplate.mdb"), mdb)
            files.Add(mdb)
            Common.DataBase.ConnectionString = Common.DataBase.AccessConnectionString(mdb)
        End If
    End Sub

    ''' <summary>a file the test writes (a backup, say), removed with the database</summary>
    Public Function TempFile(ByVal extension As String) As String
        Dim f As String = Path.Combine(Path.GetTempPath(), "test_" & Guid.NewGuid().ToString("N") & extension)
        files.Add(f)
        Return f
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Common.DataBase.Conn.Close()
        Common.DataBase.Provider = Common.DataBase.DataProvider.Access
        Common.DataBase.ConnectionString = ""
        For Each f As String In files
            If File.Exists(f) Then File.Delete(f)
        Next
    End Sub
End Class
