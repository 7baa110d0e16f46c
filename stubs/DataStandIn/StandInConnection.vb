' Stand-in for OleDbConnection (Jet 4.0, Access .mdb files and Excel .xls workbooks) and SqlConnection (SQL Server):
' one connection that runs on SQLite through Mono.Data.Sqlite.
' - A Jet connection string (Provider=Microsoft.Jet.OLEDB...) opens its Data Source file, which is really a SQLite
'   file; with Extended Properties=Excel ... (or an .xls/.xlsx Data Source) it reads the workbook's sheets into
'   tables named Sheet1$ ... (ExcelSheets.vb).
' - Any other connection string is SQL Server: the server must be this machine, and each database (Initial
'   Catalog) is the file <folder>\<name>.mdf, the folder being the appSetting DataStandIn.SqlServerFolder (default:
'   beside the program). A database not there yet is made empty on first open, as the server's administrator would.
Imports System.Configuration
Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Public Class StandInConnection
    Inherits DbConnection

    ''' <summary>SQL Server's module text (views and procedures), kept in each SQL Server database file</summary>
    Friend Const ModuleTable As String = "sys_sql_modules"

    Private cs As String = ""
    Private st As ConnectionState = ConnectionState.Closed
    Friend Inner As SqliteConnection
    Friend Tx As StandInTransaction
    Friend Jet As Boolean
    Private source As String = ""
    Private catalog As String = ""
    Private cols As Dictionary(Of String, Type)

    Public Sub New()
    End Sub

    Public Sub New(ByVal connectionString As String)
        cs = connectionString
    End Sub

    Public Overrides Property ConnectionString() As String
        Get
            Return cs
        End Get
        Set(ByVal value As String)
            If st <> ConnectionState.Closed Then Throw New InvalidOperationException("The ConnectionString property cannot be changed while the connection is open.")
            cs = If(value, "")
        End Set
    End Property

    Public Overrides ReadOnly Property Database() As String
        Get
            Return catalog
        End Get
    End Property

    Public Overrides ReadOnly Property DataSource() As String
        Get
            Return source
        End Get
    End Property

    Public Overrides ReadOnly Property ServerVersion() As String
        Get
            ' Returns one of two fixed strings, and does so even while the connection is closed.
            ' The real OleDbConnection and SqlConnection report the version of the provider or
            ' server actually reached, and throw InvalidOperationException when closed.
            Return If(Jet, "04.00.0000", "10.00.1600")
        End Get
    End Property

    Public Overrides ReadOnly Property State() As ConnectionState
        Get
            Return st
        End Get
    End Property

    Protected Overrides ReadOnly Property DbProviderFactory() As DbProviderFactory
        Get
            Return StandInFactory.Instance
        End Get
    End Property

    Private Shared Function Value(ByVal b As DbConnectionStringBuilder, ByVal ParamArray keys() As String) As String
        For Each k As String In keys
            Dim v As Object = Nothing
            If b.TryGetValue(k, v) AndAlso CStr(v).Trim() <> "" Then Return CStr(v).Trim()
        Next
        Return ""
    End Function

    ''' <summary>a path as the program writes it (backslashes, relative to the current folder) for this machine</summary>
    Friend Shared Function LocalPath(ByVal p As String) As String
        If Path.DirectorySeparatorChar <> "\"c Then
            p = p.Replace("\"c, "/"c)
            While p.Contains("//") : p = p.Replace("//", "/") : End While
        End If
        Return Path.GetFullPath(p)
    End Function

    Public Overrides Sub Open()
        If st <> ConnectionState.Closed Then Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
        StandInFunctions.Register()
        Dim b As New DbConnectionStringBuilder()
        b.ConnectionString = cs
        Dim provider As String = Value(b, "Provider").ToLowerInvariant()
        Jet = provider.StartsWith("microsoft.jet") OrElse provider.StartsWith("microsoft.ace")
        Dim file As String
        If Jet Then
            source = Value(b, "Data Source")
            catalog = ""
            file = LocalPath(source)
            ' Failures here and elsewhere in this stub raise StandInException, not OleDbException
            ' or SqlException. A Catch that names the real provider's exception type will not
            ' catch them.
            If Not System.IO.File.Exists(file) Then Throw New StandInException("Could not find file '" & source & "'.")
            If Value(b, "Extended Properties").ToLowerInvariant().Contains("excel") OrElse file.ToLowerInvariant().EndsWith(".xls") OrElse file.ToLowerInvariant().EndsWith(".xlsx") Then
                Inner = New SqliteConnection("Data Source=:memory:")
                Inner.Open()
                ExcelSheets.Load(Inner, file, Not Value(b, "Extended Properties").ToLowerInvariant().Replace(" ", "").Contains("hdr=no"))
                cols = Nothing
                ' The workbook branch leaves without raising StateChange, unlike the file and SQL
                ' Server path below. The real OleDbConnection raises StateChange whenever it
                ' opens.
                st = ConnectionState.Open
                Exit Sub
            End If
        Else
            source = Value(b, "Data Source", "Server", "Address", "Addr", "Network Address")
            Dim host As String = source.ToLowerInvariant()
            If host.StartsWith("tcp:") Then host = host.Substring(4)
            If host.Contains("\") Then host = host.Substring(0, host.IndexOf("\"c))
            If host.Contains(",") Then host = host.Substring(0, host.IndexOf(","c))
            Dim local() As String = {".", "(local)", "localhost", "127.0.0.1", "::1", Environment.MachineName.ToLowerInvariant()}
            ' Any host other than this machine is refused. The real SqlConnection connects to
            ' remote servers.
            If Not local.Contains(host.Trim()) Then Throw New StandInException("A network-related or instance-specific error occurred while establishing a connection to SQL Server. The server was not found or was not accessible. (server '" & source & "': only this machine is served)")
            catalog = Value(b, "Initial Catalog", "Database")
            If catalog = "" Then catalog = "master"
            file = DatabaseFile(catalog)
        End If
        Inner = New SqliteConnection(SqliteFile(file, Jet))
        Inner.Open()
        Using c As SqliteCommand = Inner.CreateCommand()
            c.CommandText = "PRAGMA busy_timeout=5000"
            c.ExecuteNonQuery()
            If Not Jet Then
                c.CommandText = "CREATE TABLE IF NOT EXISTS " & ModuleTable & " (name text COLLATE NOCASE PRIMARY KEY, xtype text, body text)"
                c.ExecuteNonQuery()
            End If
        End Using
        cols = Nothing
        st = ConnectionState.Open
        OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
    End Sub

    Friend Shared Function SqliteFile(ByVal file As String, ByVal mustExist As Boolean) As String
        Dim sb As New SqliteConnectionStringBuilder()
        sb.DataSource = file
        sb.FailIfMissing = mustExist
        Return sb.ConnectionString
    End Function

    ''' <summary>the file that holds SQL Server database name</summary>
    Friend Shared Function DatabaseFile(ByVal name As String) As String
        Dim folder As String = ConfigurationManager.AppSettings("DataStandIn.SqlServerFolder")
        If String.IsNullOrEmpty(folder) Then folder = AppDomain.CurrentDomain.BaseDirectory
        If Path.DirectorySeparatorChar <> "\"c Then folder = folder.Replace("\"c, "/"c)
        If Not Path.IsPathRooted(folder) Then folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, folder)
        folder = LocalPath(folder)
        Directory.CreateDirectory(folder)
        Return Path.Combine(folder, name & ".mdf")
    End Function

    Public Overrides Sub Close()
        If st = ConnectionState.Closed Then Exit Sub
        If Tx IsNot Nothing Then Tx.Rollback()
        Inner.Close()
        Inner.Dispose()
        Inner = Nothing
        st = ConnectionState.Closed
        OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then Close()
        MyBase.Dispose(disposing)
    End Sub

    Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
        If Jet Then Throw New NotSupportedException("Jet has no other database on this connection.")
        Dim b As New DbConnectionStringBuilder()
        b.ConnectionString = cs
        b.Remove("Database")
        b("Initial Catalog") = databaseName
        ' A closed connection is not an error here: its connection string is simply rewritten to
        ' name the new catalog. The real SqlConnection.ChangeDatabase throws
        ' InvalidOperationException unless the connection is open, and it leaves the
        ' ConnectionString property as it was.
        Dim wasOpen As Boolean = st = ConnectionState.Open
        Close()
        cs = b.ConnectionString
        If wasOpen Then Open()
    End Sub

    Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
        If st <> ConnectionState.Open Then Throw New InvalidOperationException("BeginTransaction requires an open and available Connection.")
        If Tx IsNot Nothing Then Throw New InvalidOperationException("The connection does not support parallel transactions.")
        Tx = New StandInTransaction(Me, Inner.BeginTransaction(), isolationLevel)
        Return Tx
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Dim c As New StandInCommand()
        c.Connection = Me
        Return c
    End Function

    ''' <summary>the declared type of a column name in any table of the database (for computed columns)</summary>
    Friend Function ColumnType(ByVal name As String) As Type
        If cols Is Nothing Then
            cols = New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
            Using c As SqliteCommand = Inner.CreateCommand()
                c.CommandText = "SELECT p.name, p.type FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type='table'"
                Using r As SqliteDataReader = c.ExecuteReader()
                    While r.Read()
                        Dim t As Type = StandInResult.DeclType(Convert.ToString(r.GetValue(1)))
                        If t IsNot Nothing AndAlso Not cols.ContainsKey(CStr(r.GetValue(0))) Then cols(CStr(r.GetValue(0))) = t
                    End While
                End Using
            End Using
        End If
        Dim ty As Type = Nothing
        cols.TryGetValue(name, ty)
        Return ty
    End Function

    Friend Sub SchemaChanged()
        cols = Nothing
    End Sub

    ''' <summary>GetSchema("Tables") and GetSchema("Columns") as OleDb/SqlClient give them (restrictions: catalog, schema, table, type/column)</summary>
    Public Overrides Function GetSchema(ByVal collectionName As String, ByVal restrictionValues() As String) As DataTable
        If st <> ConnectionState.Open Then Throw New InvalidOperationException("Invalid operation. The connection is closed.")
        Dim table As String = If(restrictionValues IsNot Nothing AndAlso restrictionValues.Length > 2, restrictionValues(2), Nothing)
        Dim fourth As String = If(restrictionValues IsNot Nothing AndAlso restrictionValues.Length > 3, restrictionValues(3), Nothing)
        Dim dt As New DataTable(collectionName)
        Dim c As SqliteCommand = Inner.CreateCommand()
        Select Case collectionName.ToLowerInvariant()
            Case "tables"
                dt.Columns.Add("TABLE_CATALOG") : dt.Columns.Add("TABLE_SCHEMA") : dt.Columns.Add("TABLE_NAME") : dt.Columns.Add("TABLE_TYPE")
                c.CommandText = "SELECT name, type FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' AND name<>'" & ModuleTable & "' ORDER BY name"
                Using r As SqliteDataReader = c.ExecuteReader()
                    While r.Read()
                        Dim type As String = If(CStr(r(1)) = "view", "VIEW", If(Jet, "TABLE", "BASE TABLE"))
                        If table IsNot Nothing AndAlso Not String.Equals(table, CStr(r(0)), StringComparison.OrdinalIgnoreCase) Then Continue While
                        If fourth IsNot Nothing AndAlso Not String.Equals(fourth, type, StringComparison.OrdinalIgnoreCase) Then Continue While
                        dt.Rows.Add(catalog, If(Jet, Nothing, "dbo"), r(0), type)
                    End While
                End Using
            Case "columns"
                dt.Columns.Add("TABLE_CATALOG") : dt.Columns.Add("TABLE_SCHEMA") : dt.Columns.Add("TABLE_NAME") : dt.Columns.Add("COLUMN_NAME")
                dt.Columns.Add("ORDINAL_POSITION", GetType(Integer)) : dt.Columns.Add("DATA_TYPE")
                c.CommandText = "SELECT m.name, p.name, p.cid, p.type FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type IN ('table','view') AND m.name NOT LIKE 'sqlite%' ORDER BY m.name, p.cid"
                Using r As SqliteDataReader = c.ExecuteReader()
                    While r.Read()
                        If table IsNot Nothing AndAlso Not String.Equals(table, CStr(r(0)), StringComparison.OrdinalIgnoreCase) Then Continue While
                        If fourth IsNot Nothing AndAlso Not String.Equals(fourth, CStr(r(1)), StringComparison.OrdinalIgnoreCase) Then Continue While
                        dt.Rows.Add(catalog, If(Jet, Nothing, "dbo"), r(0), r(1), CInt(r(2)) + 1, r(3))
                    End While
                End Using
            Case Else
                Throw New ArgumentException("The requested collection (" & collectionName & ") is not defined.")
        End Select
        c.Dispose()
        Return dt
    End Function

    Public Overrides Function GetSchema(ByVal collectionName As String) As DataTable
        Return GetSchema(collectionName, Nothing)
    End Function
End Class

''' <summary>the errors the stand-in raises where Jet or SQL Server raise theirs</summary>
Public Class StandInException
    Inherits DbException
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
    Public Sub New(ByVal message As String, ByVal inner As Exception)
        MyBase.New(message, inner)
    End Sub
End Class
