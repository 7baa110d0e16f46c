Imports System.Data.Common
Imports System.Globalization

''' <summary>
''' The program's data access: one shared connection to an Access file (Jet OLE DB) or to a
''' SQL Server database (SqlClient), commands run on the caller's command and transaction, and
''' the SQL literals each engine takes.
''' </summary>
Public Module DataBase
    Public Enum DataProvider
        Access = 0
        SqlServer = 2
        Oracle = 3
        MySql2000 = 4
    End Enum

    Private _Provider As DataProvider = DataProvider.Access
    Private _ConnectionString As String = ""
    Private _Conn As DbConnection

    ''' <summary>
    ''' The engine in use. Setting it (or the connection string) starts a new shared connection.
    ''' </summary>
    Public Property Provider() As DataProvider
        Get
            Return _Provider
        End Get
        Set(ByVal value As DataProvider)
            _Provider = value
            _Conn = Nothing
        End Set
    End Property

    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
            _Conn = Nothing
        End Set
    End Property

    ''' <summary>
    ''' The connection string of an Access file (Jet OLE DB).
    ''' </summary>
    Public Function AccessConnectionString(ByVal path As String) As String
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & ";Persist Security Info=False"
    End Function

    ''' <summary>
    ''' The connection string of a SQL Server database (SQL Server login).
    ''' </summary>
    Public Function SqlServerConnectionString(ByVal server As String, ByVal database As String, ByVal user As String, ByVal password As String) As String
        Return "Data Source=" & server & ";Initial Catalog=" & database & ";User ID=" & user & ";Password=" & password & ";Persist Security Info=True"
    End Function

    ''' <summary>
    ''' The factory of the current engine; callers create their commands from it.
    ''' </summary>
    Public ReadOnly Property DBProviderFactory() As DbProviderFactory
        Get
            If _Provider = DataProvider.SqlServer Then Return DbProviderFactories.GetFactory("System.Data.SqlClient")
            Return DbProviderFactories.GetFactory("System.Data.OleDb")
        End Get
    End Property

    ''' <summary>
    ''' The one shared connection: every read returns the same instance, so a caller can open
    ''' it, begin a transaction, commit and close it through separate reads.
    ''' </summary>
    Public ReadOnly Property Conn() As DbConnection
        Get
            If _Conn Is Nothing Then
                _Conn = DBProviderFactory.CreateConnection()
                _Conn.ConnectionString = _ConnectionString
            End If
            Return _Conn
        End Get
    End Property

    ''' <summary>
    ''' A command for sql: cmd itself when given (on its connection and transaction), else a new
    ''' command on the shared connection.
    ''' </summary>
    Private Function PrepareCommand(ByVal sql As String, ByVal cmd As DbCommand) As DbCommand
        If cmd Is Nothing Then
            cmd = DBProviderFactory.CreateCommand()
            cmd.Connection = Conn
        End If
        cmd.CommandText = sql
        Return cmd
    End Function

    ''' <summary>
    ''' Runs any statement and returns the first column of the first row (Nothing when there is
    ''' none). Without cmd the shared connection is opened for the call and closed again.
    ''' </summary>
    Public Function execCmd(ByVal sql As String, Optional ByVal cmd As DbCommand = Nothing) As Object
        Dim c As DbCommand = PrepareCommand(sql, cmd)
        Dim opened As Boolean = (c.Connection.State = ConnectionState.Closed)
        If opened Then c.Connection.Open()
        Try
            Return c.ExecuteScalar()
        Finally
            If opened Then c.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' The rows of sql, on the same terms as execCmd. A statement that returns no rows gives an
    ''' empty table.
    ''' </summary>
    Public Function GetDt(ByVal sql As String, Optional ByVal cmd As DbCommand = Nothing) As DataTable
        Dim dt As New DataTable
        Dim da As DbDataAdapter = DBProviderFactory.CreateDataAdapter()
        da.SelectCommand = PrepareCommand(sql, cmd)
        da.Fill(dt)
        Return dt
    End Function

    ''' <summary>
    ''' A quoted text literal: 'value' with each ' doubled; empty stays ''.
    ''' </summary>
    Public Function getString(ByVal value As Object) As String
        Return "'" & ConvertData.tostr(value).Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' A date literal: Access #yyyy-MM-dd HH:mm:ss#, SQL Server 'yyyy-MM-dd HH:mm:ss';
    ''' Nothing, DBNull, "" and an unset Date (Nothing) give Null.
    ''' </summary>
    Public Function getDate(ByVal value As Object) As String
        If ConvertData.tostr(value, True) = "" OrElse (TypeOf value Is Date AndAlso CDate(value) = Nothing) Then Return "Null"
        Dim s As String = CDate(value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        If _Provider = DataProvider.Access Then Return "#" & s & "#"
        Return "'" & s & "'"
    End Function

    ''' <summary>
    ''' A flag literal: Access True/False, SQL Server 1/0. Given Booleans, or text such as
    ''' "True", "1" or "0".
    ''' </summary>
    Public Function getBoolean(ByVal value As Object) As String
        Dim s As String = ConvertData.tostr(value, True).ToLower()
        Dim b As Boolean = (s = "true") OrElse (IsNumeric(s) AndAlso ConvertData.todbl(s) <> 0)
        If _Provider = DataProvider.Access Then Return IIf(b, "True", "False")
        Return IIf(b, "1", "0")
    End Function

    ''' <summary>
    ''' The field, with Null read as '': Access iif(isNull(f),'',f), SQL Server isNull(f,'').
    ''' </summary>
    Public Function StringField(ByVal fieldName As String) As String
        If _Provider = DataProvider.Access Then Return "iif(isNull(" & fieldName & "),''," & fieldName & ")"
        Return "isNull(" & fieldName & ",'')"
    End Function

    ''' <summary>
    ''' The field, with Null read as 0: Access iif(isNull(f),0,f), SQL Server isNull(f,0).
    ''' </summary>
    Public Function NumberField(ByVal fieldName As String) As String
        If _Provider = DataProvider.Access Then Return "iif(isNull(" & fieldName & "),0," & fieldName & ")"
        Return "isNull(" & fieldName & ",0)"
    End Function

    ''' <summary>
    ''' True when the table exists.
    ''' </summary>
    Public Function ExistTable(ByVal tableName As String, ByVal cmd As DbCommand) As Boolean
        If _Provider = DataProvider.Access Then
            Return SchemaRows("Tables", cmd, tableName, Nothing) > 0
        End If
        Return CatalogCount("select count(*) from sysobjects where name=@p0 and xtype='U'", cmd, tableName, "") > 0
    End Function

    ''' <summary>
    ''' True when the table has the field.
    ''' </summary>
    Public Function ExistField(ByVal tableName As String, ByVal fieldName As String, ByVal cmd As DbCommand) As Boolean
        If _Provider = DataProvider.Access Then
            Return SchemaRows("Columns", cmd, tableName, fieldName) > 0
        End If
        Return CatalogCount("select count(*) from syscolumns where id=object_id(@p0) and name=@p1", cmd, tableName, fieldName) > 0
    End Function

    ''' <summary>
    ''' Jet: the rows of the OLE DB schema rowset (restrictions catalog, schema, table, column or
    ''' type), read on cmd's connection or the shared one.
    ''' </summary>
    Private Function SchemaRows(ByVal collection As String, ByVal cmd As DbCommand, ByVal tableName As String, ByVal fieldName As String) As Integer
        Dim c As DbConnection = If(cmd Is Nothing, Conn, cmd.Connection)
        Dim opened As Boolean = (c.State = ConnectionState.Closed)
        If opened Then c.Open()
        Try
            Return c.GetSchema(collection, New String() {Nothing, Nothing, tableName, fieldName}).Rows.Count
        Finally
            If opened Then c.Close()
        End Try
    End Function

    ''' <summary>
    ''' SQL Server: a count from the catalog, on cmd's connection and transaction or the shared
    ''' connection, with the names as parameters.
    ''' </summary>
    Private Function CatalogCount(ByVal sql As String, ByVal cmd As DbCommand, ByVal tableName As String, ByVal fieldName As String) As Integer
        Return CInt(ConvertData.todbl(execCmd(sql, ParameterCommand(cmd, tableName, fieldName))))
    End Function

    ''' <summary>
    ''' A command on cmd's connection and transaction, or on the shared connection, that carries
    ''' the values as @p0, @p1, ... in their order (Jet binds them by place, SQL Server by name).
    ''' </summary>
    Public Function ParameterCommand(ByVal cmd As DbCommand, ByVal ParamArray values() As String) As DbCommand
        Dim c As DbCommand = DBProviderFactory.CreateCommand()
        If cmd Is Nothing Then
            c.Connection = Conn
        Else
            c.Connection = cmd.Connection
            c.Transaction = cmd.Transaction
        End If
        For Each v As String In values
            Dim prm As DbParameter = c.CreateParameter()
            prm.ParameterName = "@p" & c.Parameters.Count
            prm.Value = ConvertData.tostr(v)
            c.Parameters.Add(prm)
        Next
        Return c
    End Function
End Module
