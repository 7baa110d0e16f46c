' Stand-in for the ADO.NET providers System.Data.OleDb (Jet 4.0 OLE DB: Access .mdb files, Excel .xls workbooks)
' and System.Data.SqlClient (SQL Server). Neither engine runs here, so the program's config registers this one
' factory under both invariant names; it executes the program's SQL on SQLite through Mono.Data.Sqlite
' (StandInConnection decides the dialect from the connection string).
Imports System.Configuration
Imports System.Data.Common
Imports System.Reflection

Public NotInheritable Class StandInFactory
    Inherits DbProviderFactory

    ''' <summary>the instance DbProviderFactories.GetFactory returns</summary>
    Public Shared ReadOnly Instance As New StandInFactory()

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Puts into effect the config's system.data/DbProviderFactories entries that name this factory. DbProviderFactories
    ''' lists the framework's own System.Data.OleDb and System.Data.SqlClient first and passes over a config entry of
    ''' the same invariant name (on Mono as on .NET Framework), so those entries are written into its table here.
    ''' </summary>
    Public Shared Sub Register()
        Dim config As DataSet = TryCast(ConfigurationManager.GetSection("system.data"), DataSet)
        If config Is Nothing OrElse Not config.Tables.Contains("DbProviderFactories") Then Exit Sub
        Dim table As DataTable = CType(GetType(DbProviderFactories).GetMethod("GetProviderTable", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing), DataTable)
        For Each row As DataRow In config.Tables("DbProviderFactories").Rows
            If Type.GetType(CStr(row("AssemblyQualifiedName")), False) IsNot GetType(StandInFactory) Then Continue For
            Dim listed As DataRow = table.Rows.Find(row("InvariantName"))
            If listed IsNot Nothing Then table.Rows.Remove(listed)
            table.Rows.Add(row.ItemArray)
        Next
    End Sub

    Public Overrides Function CreateConnection() As DbConnection
        Return New StandInConnection()
    End Function

    Public Overrides Function CreateCommand() As DbCommand
        Return New StandInCommand()
    End Function

    Public Overrides Function CreateParameter() As DbParameter
        Return New StandInParameter()
    End Function

    Public Overrides Function CreateDataAdapter() As DbDataAdapter
        Return New StandInDataAdapter()
    End Function

    Public Overrides Function CreateConnectionStringBuilder() As DbConnectionStringBuilder
        Return New DbConnectionStringBuilder()
    End Function
End Class

''' <summary>stand-in for OleDbDataAdapter / SqlDataAdapter: Fill through the stand-in's typed reader</summary>
Public Class StandInDataAdapter
    Inherits DbDataAdapter

    Public Sub New()
    End Sub

    Public Sub New(ByVal selectCommand As DbCommand)
        Me.SelectCommand = selectCommand
    End Sub
End Class
