' Two typed collections built on Collection(Of T). One holds grid columns and can return a new
' copy ordered by each column's DisplayIndex. The other holds strings and offers copying, merging,
' an emptiness check and a ParamArray Add.
Imports System.Collections.ObjectModel

Friend Class DataGridViewColumnCollection
    Inherits Collection(Of DataGridViewColumn)

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal cols As System.Windows.Forms.DataGridViewColumnCollection)
        For Each c As DataGridViewColumn In cols
            MyBase.Add(c)
        Next
    End Sub

    ''' <summary>
    ''' Loads each column with its DisplayIndex into a DataTable and reads the rows back through the
    ''' sorted DefaultView, leaving this collection untouched; display indexes 2, 0, 1 come back as
    ''' 0, 1, 2.
    ''' </summary>
    Public Function Sort_byDisplayIndex() As DataGridViewColumnCollection
        Dim dt As New DataTable
        dt.Columns.Add("Index", GetType(Integer))
        dt.Columns.Add("Column", GetType(DataGridViewColumn))
        Dim dr As DataRow
        Dim c As DataGridViewColumn
        For Each c In Me
            dr = dt.NewRow
            dr("Index") = c.DisplayIndex
            dr("Column") = c
            dt.Rows.Add(dr)
        Next

        ' Index is typed Integer, so 10 sorts after 2 rather than before it.
        dt.DefaultView.Sort = "Index"
        Dim cols As New DataGridViewColumnCollection
        For i As Integer = 0 To dt.DefaultView.Count - 1
            dr = dt.DefaultView(i).Row
            cols.Add(CType(dr("Column"), DataGridViewColumn))
        Next

        Return cols
    End Function
End Class

Friend Class StringCollection
    Inherits Collection(Of String)

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal strs() As String)
        For Each s As String In strs
            Me.Add(New String() {s})
        Next
    End Sub

    Public Function Copy() As StringCollection
        Dim strs As New StringCollection
        For Each s As String In Me
            strs.Add(New String() {s})
        Next
        Return strs
    End Function

    Public Sub Merge(ByVal mdls As StringCollection)
        For Each s As String In mdls
            Me.Add(New String() {s})
        Next
    End Sub

    Public ReadOnly Property ExistItem() As Boolean
        Get
            If Me.Count > 0 Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Shadows applies only through a StringCollection reference; a caller holding it as
    ''' Collection(Of String) reaches the base Add instead.
    ''' </summary>
    Public Shadows Sub Add(ByVal ParamArray Items() As String)
        For Each s As String In Items
            MyBase.Add(s)
        Next
    End Sub
End Class
