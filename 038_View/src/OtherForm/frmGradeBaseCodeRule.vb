' Shows and edits the code rule of each grade base type as a grid of nine integers, one per grade
' level. On load, ShowData builds one row per type from Variable.GradeBaseCodeRule and binds it to
' dg1. Before a grade cell is edited, the base data for that type is queried, and the edit is
' refused if that grade already has records. After an edit, the whole row is written back as a
' nine-element array, so the grid and the shared rule stay in step.
Imports Model.Base
Imports BLL
Imports Common
Imports Model.Constant
Namespace OtherForm
Public Class frmGradeBaseCodeRule

    ''' <summary>
    ''' 表的结构
    ''' </summary>
    ''' <returns></returns>
    Private Function getTable() As DataTable
        ' Item holds the display name of a grade base type, and Grade1 to Grade9 hold the values
        ' for grade levels 1 to 9. AddRow and dg1_CellEndEdit depend on these exact column names.
        Dim dt As New DataTable
        dt.Columns.Add("Item")
        dt.Columns.Add("Grade1", GetType(Integer))
        dt.Columns.Add("Grade2", GetType(Integer))
        dt.Columns.Add("Grade3", GetType(Integer))
        dt.Columns.Add("Grade4", GetType(Integer))
        dt.Columns.Add("Grade5", GetType(Integer))
        dt.Columns.Add("Grade6", GetType(Integer))
        dt.Columns.Add("Grade7", GetType(Integer))
        dt.Columns.Add("Grade8", GetType(Integer))
        dt.Columns.Add("Grade9", GetType(Integer))
        Return dt
    End Function

    ''' <summary>
    ''' 显示数据
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowData()
        Dim dt As DataTable = getTable()
        For Each basetype As String In GradeBaseType.GradeBaseTypes
            AddRow(dt, basetype)
        Next
        ' With no blank new row, every row index passed to the edit handlers maps to a real row of
        ' the DataView.
        dg1.AllowUserToAddRows = False
        dg1.AllowUserToDeleteRows = False

        dg1.DataSource = dt.DefaultView
    End Sub

    ''' <summary>
    ''' 增加一行
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <remarks></remarks>
    Private Sub AddRow(ByVal dt As DataTable, ByVal GradeBaseType As String)
        Dim dr As DataRow = dt.NewRow
        ' The row stores the display name, not the type key. The edit handlers turn it back with
        ' ToGradeBaseType, so the two mappings must agree.
        dr("Item") = Model.Constant.GradeBaseType.GradeBaseName(GradeBaseType)
        ' Array position n-1 holds grade n, so a(2) fills Grade3. The array must have at least
        ' nine elements.
        Dim a() As Integer = Variable.GradeBaseCodeRule.getValue(GradeBaseType)
        dr("Grade1") = a(0)
        dr("Grade2") = a(1)
        dr("Grade3") = a(2)
        dr("Grade4") = a(3)
        dr("Grade5") = a(4)
        dr("Grade6") = a(5)
        dr("Grade7") = a(6)
        dr("Grade8") = a(7)
        dr("Grade9") = a(8)
        dt.Rows.Add(dr)
    End Sub

    Private Sub frmGradeBaseCodeRule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ShowData()
    End Sub


    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Ends any cell still in edit so its value passes through dg1_CellEndEdit, then closes the
        ' tab identified by the form's Tag.
        dg1.EndEdit()
        Logic.CloseTabByMsg(Me.Tag)
    End Sub

    ''' <summary>
    '''  “判断某个等级是否已经有基础资料
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dg1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dg1.CellBeginEdit
        If dg1.DataSource Is Nothing Then
            e.Cancel = True
            Return
        End If
        Dim dv As DataView = dg1.DataSource
        Dim dr As DataRow = dv(e.RowIndex).Row
        Dim GradeBaseName As String = dr("Item")
        Dim GradeBaseType As String = Model.Constant.GradeBaseType.ToGradeBaseType(GradeBaseName)
        Dim hs As New BLL.Base.GradeBase
        ' Grade columns are 1-based here, so colGrade3 is checked against byGrade(3). A nonzero
        ' count cancels the edit and leaves the stored value unchanged, and columns not matched by
        ' any case are not checked.
        Dim c As GradeBase.InfoCollection = hs.getInfoCollection(GradeBaseType)
        Dim col As DataGridViewColumn = dg1.Columns(e.ColumnIndex)
        Select Case col.Name
            Case colGrade1.Name
                If c.byGrade(1).Count <> 0 Then
                    e.Cancel = True
                    Return
                End If
            Case colGrade2.Name
                If c.byGrade(2).Count <> 0 Then
                    e.Cancel = True
                    Return
                End If
            Case colGrade3.Name
                If c.byGrade(3).Count <> 0 Then
                    e.Cancel = True
                    Return
                End If
            Case colGrade4.Name
                If c.byGrade(4).Count <> 0 Then
                    e.Cancel = True
                    Return
                End If
            Case colGrade5.Name
                If c.byGrade(5).Count <> 0 Then
                    e.Cancel = True
                    Return
                End If
            Case colGrade6.Name
                If c.byGrade(6).Count <> 0 Then
                    e.Cancel = True
                    Return
                End If
            Case colGrade7.Name
                If c.byGrade(7).Count <> 0 Then
                    e.Cancel = True
                    Return
                End If
            Case colGrade8.Name
                If c.byGrade(8).Count <> 0 Then
                    e.Cancel = True
                    Return
                End If
            Case colGrade9.Name
                If c.byGrade(9).Count <> 0 Then
                    e.Cancel = True
                    Return
                End If
        End Select
    End Sub

    ''' <summary>
    ''' “修改编码后存储
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dg1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEndEdit
        If dg1.DataSource Is Nothing Then
            Return
        End If
        Dim dv As DataView = dg1.DataSource
        Dim dr As DataRow = dv(e.RowIndex).Row
        Dim GradeBaseName As String = ConvertData.tostr(dr("Item"), True)
        Dim GradeBaseType As String = Model.Constant.GradeBaseType.ToGradeBaseType(GradeBaseName)
        ' A zero or negative entry, such as -3, is replaced by 1 before the row is read, so this
        ' edit saves 1 for that grade.
        If ConvertData.todbl(dg1.CurrentCell.Value) <= 0 Then
            dg1.CurrentCell.Value = 1
        End If
        ' g(8) gives nine slots, 0 to 8. The whole row is saved, not just the edited cell, so
        ' setValue replaces all nine values of the type at once. Each todbl result is narrowed to
        ' Integer on assignment, so a fraction is rounded to a whole number.
        Dim g(8) As Integer
        g(0) = ConvertData.todbl(dr("Grade1"))
        g(1) = ConvertData.todbl(dr("Grade2"))
        g(2) = ConvertData.todbl(dr("Grade3"))
        g(3) = ConvertData.todbl(dr("Grade4"))
        g(4) = ConvertData.todbl(dr("Grade5"))
        g(5) = ConvertData.todbl(dr("Grade6"))
        g(6) = ConvertData.todbl(dr("Grade7"))
        g(7) = ConvertData.todbl(dr("Grade8"))
        g(8) = ConvertData.todbl(dr("Grade9"))
        Variable.GradeBaseCodeRule.setValue(GradeBaseType, g)
    End Sub
End Class
End Namespace
