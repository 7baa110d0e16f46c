Public Class DataTableHelper
    Public Shared Function Create() As DataTableHelper
        Return New DataTableHelper
    End Function

    ''' <summary>
    ''' Sets the column to value in every row.
    ''' </summary>
    Public Sub SetValue(ByVal dt As DataTable, ByVal column As String, ByVal value As Object)
        For Each dr As DataRow In dt.Rows
            dr(column) = value
        Next
    End Sub

    ''' <summary>
    ''' Blanks every column that is not listed in keepColumns.
    ''' </summary>
    Public Sub DeleteValue(ByVal dt As DataTable, ByVal keepColumns As IEnumerable(Of String))
        For Each dc As DataColumn In dt.Columns
            If keepColumns.Contains(dc.ColumnName) OrElse dc.ReadOnly Then Continue For
            For Each dr As DataRow In dt.Rows
                dr(dc) = DBNull.Value
            Next
        Next
    End Sub

    ''' <summary>
    ''' A copy of the table ordered by the listed columns, ascending.
    ''' </summary>
    Public Function Sort(ByVal dt As DataTable, ByVal columns As IEnumerable(Of String)) As DataTable
        Dim s As New List(Of String)
        For Each c As String In columns
            s.Add("[" & c & "]")
        Next
        Dim dv As New DataView(dt)
        dv.Sort = String.Join(",", s.ToArray())
        Return dv.ToTable()
    End Function
End Class
