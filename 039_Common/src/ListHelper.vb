''' <summary>
''' In-place filter, sort and grouping of model lists, by property name, in the syntax of
''' DataView.RowFilter and DataView.Sort.
''' </summary>
Public Module ListHelper
    Private Const IndexColumn As String = "ListHelper_Index"

    ''' <summary>
    ''' Replaces the items of list by those its property table gives through filter and sort.
    ''' </summary>
    Private Sub Arrange(ByVal list As IList, ByVal filter As String, ByVal sort As String)
        If list.Count = 0 Then Return
        Dim dt As DataTable = ConvertData.toTable(list, list(0).GetType())
        dt.Columns.Add(IndexColumn, GetType(Integer))
        For i As Integer = 0 To dt.Rows.Count - 1
            dt.Rows(i)(IndexColumn) = i
        Next
        Dim items As New List(Of Object)
        For Each drv As DataRowView In New DataView(dt, filter, sort, DataViewRowState.CurrentRows)
            items.Add(list(CInt(drv(IndexColumn))))
        Next
        list.Clear()
        For Each item As Object In items
            list.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Removes the items that do not match filter, e.g. "A03_cWhCode='01'"; "1=1" keeps all.
    ''' </summary>
    Public Sub Filter(ByVal list As IList, ByVal filter As String)
        Arrange(list, filter, "")
    End Sub

    ''' <summary>
    ''' Reorders the items by sort, e.g. "A08_cCusCCode Desc" or "a,b,c".
    ''' </summary>
    Public Sub Sort(ByVal list As IList, ByVal sort As String)
        Arrange(list, "", sort & "," & IndexColumn)
    End Sub

    ''' <summary>
    ''' Leaves the first item of each distinct combination of the key properties.
    ''' </summary>
    Public Sub Group(ByVal list As IList, ByVal ParamArray keyFields() As String)
        If list.Count = 0 Then Return
        Dim t As Type = list(0).GetType()
        Dim seen As New HashSet(Of String)
        Dim items As New List(Of Object)
        For Each item As Object In list
            Dim key As New System.Text.StringBuilder
            For Each f As String In keyFields
                key.Append(ConvertData.tostr(t.GetProperty(f).GetValue(item, Nothing))).Append(ChrW(1))
            Next
            If seen.Add(key.ToString()) Then items.Add(item)
        Next
        list.Clear()
        For Each item As Object In items
            list.Add(item)
        Next
    End Sub
End Module
