' Shows a DataTable in a read-only grid so the user can pick rows from it, with an optional tree
' that narrows rows by a code prefix. The constructors store the table, the starting search text
' and the fields to search. Load builds the grid, binds it to the table's DefaultView and raises
' the setting events so the host can adjust the form and grid. Typing, changing the match mode or
' picking a tree node rebuilds the view's RowFilter. Enter, double-click and the return button all
' go through TS_ItemClicked, which closes with DialogResult.OK so the caller can read
' SelectedRows.
Imports System.Collections.ObjectModel
Partial Class frmChoose
#Region " 窗体 事件 "
    '基进行操作
    Public Event DoBaseClick As EventHandler
    '对窗体进行设置
    Public Event DoSettingForm As Delegates.OperateFormHandler
    '对Grid进行设置
    Public Event DoSettingDataGridView As Delegates.OperateDataGridViewHandler
    '保存Grid设置
    Public Event SaveDataGridViewSetting As Delegates.OperateDataGridViewHandler
    '保存窗体设置
    Public Event SaveFormSetting As Delegates.OperateFormHandler
#End Region


#Region " "
    ''' <summary>
    ''' Grid whose Enter key acts as a double-click on the current cell, so Enter picks a row
    ''' instead of moving down one row.
    ''' </summary>
    Public Class myDg
        Inherits Control.MyDataGridView

        Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
            Try
                ' On an empty grid keys pass straight to the base class, since CurrentCell would
                ' be Nothing there.
                If Me.RowCount = 0 Then Return MyBase.ProcessCmdKey(msg, keyData)
                Select Case keyData
                    Case Keys.Enter
                        Dim e As New DataGridViewCellEventArgs(Me.CurrentCell.ColumnIndex, Me.CurrentCell.RowIndex)
                        ' Raises CellDoubleClick for the current cell, so any CellDoubleClick
                        ' handler runs as if the cell had been double-clicked.
                        MyBase.OnCellDoubleClick(e)
                        ' Returning True marks the key as handled, so the grid's own Enter
                        ' handling does not run.
                        Return True
                    Case Else
                        Return MyBase.ProcessCmdKey(msg, keyData)

                End Select
            Catch ex As Exception
                '错误
            End Try
        End Function

        Public Sub New()
            MyBase.New()
        End Sub
    End Class
#End Region


#Region "  公共属性及 私有变量  "
    '数据
    Protected Property dt() As DataTable

    'GradeInfo的值
    Protected Property GradeInfos() As Control.MyTreeView.GradeInfoCollection

    '条件
    Protected Property FilterValue() As String

    '要检索的字段
    Protected Property FilterFields() As String()

    '结构编码字段(可以为空)
    Protected Property GradeCodeField() As String
#End Region


#Region "公共函数"
    ''' <summary>
    ''' Walks every grid row in display order and maps each selected one back to its DataRow, so
    ''' sorting or filtering the view does not change which table rows come back; with nothing
    ''' selected the collection is empty.
    ''' </summary>
    Public ReadOnly Property SelectedRows() As Collection(Of DataRow)
        Get
            Dim res As New Collection(Of DataRow)

            For i As Integer = 0 To Me.dg1.Rows.Count - 1
                If Me.dg1.Rows(i).Selected Then
                    ' The bound item is a DataRowView because the grid's DataSource is
                    ' dt.DefaultView.
                    Dim t As DataRow = DirectCast(CType(Me.dg1.Rows(i).DataBoundItem, DataRowView).Row, DataRow)
                    res.Add(t)
                End If
            Next
            Return res
        End Get
    End Property

#End Region

    '单数据集过滤
    Public Sub New(ByVal dt As DataTable, ByVal FilterValue As String, ByVal ParamArray FilterFields() As String)
        MyBase.New()
        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ' With the tree hidden, txtLike_TextChanged skips the code-prefix condition and filters on
        ' the search fields alone.
        Me.TV.Visible = False
        Me.Splitter1.Visible = False
        '在这里添加任何初始化代码。
        Me._dt = dt
        Me._FilterValue = FilterValue
        Me._FilterFields = FilterFields
    End Sub

    '多数据集过滤
    Public Sub New(ByVal GradeInfos As Control.MyTreeView.GradeInfoCollection, ByVal dt As DataTable, _
                  ByVal GradeCodeField As String, ByVal FilterValue As String, ByVal ParamArray FilterFields() As String)
        MyBase.New()
        '该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        ' A non-Nothing GradeInfos makes RefreshData fill the tree, which stays visible in this
        ' mode.
        Me._GradeInfos = GradeInfos
        Me._dt = dt
        Me._FilterValue = FilterValue
        Me._GradeCodeField = GradeCodeField
        Me._FilterFields = FilterFields
    End Sub

    '显示数据

    Private Sub ShowDataGridView()
        Me.dg1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        '只读
        Me.dg1.ReadOnly = True
        '取消添加行
        Me.dg1.AllowUserToAddRows = False
        '不能删除
        Me.dg1.AllowUserToDeleteRows = False
        '填满页面
        Me.dg1.Dock = DockStyle.Fill
        'Single
        Me.dg1.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        '标头不可见
        Me.dg1.RowHeadersVisible = False
        'DataGridView访问的背景颜色
        Me.dg1.BackgroundColor = Color.White
        Me.dg1.RowTemplate.Height = 18
        Me.dg1.RowHeadersVisible = False

        '行的高度不能改变
        Me.dg1.RowTemplate.Resizable = DataGridViewTriState.False
        '不显示CELL的帮助信息
        Me.dg1.ShowCellToolTips = False
        Me.dg1.BorderStyle = BorderStyle.None
        ' The grid only appears once it is placed in Pnl, where Dock Fill makes it fill the panel.
        Me.Pnl.Controls.Add(Me.dg1)
    End Sub

    '刷新数据
    Public Sub RefreshData()
        Try
            If Not Me.GradeInfos Is Nothing Then
                Me.TV.FillGradeInfo(Me.GradeInfos, True)

            End If
            ' Binding the DefaultView means every later RowFilter change shows up in the grid at
            ' once.
            Me.dg1.DataSource = Me.dt.DefaultView
            ' The columns made from dt stay as they are when the saved layout rearranges them.
            Me.dg1.AutoGenerateColumns = False
            Me.lblShow.Text = "总共" & Me.dg1.Rows.Count & "行"
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

#Region " 窗体事件 "
    Private Sub frmChoose_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初始化datagridview的大小
        ShowDataGridView()
        RefreshData()
        ' If this changes the text, TextChanged fires and applies the starting filter before the
        ' host settings are raised.
        Me.txtLike.Text = Me.FilterValue
        ' The caret goes to the end so further typing extends the starting value.
        Me.txtLike.SelectionStart = Me.txtLike.Text.Length

        RaiseEvent DoSettingForm(Me)
        RaiseEvent DoSettingDataGridView(Me.dg1)
        ' Centring comes after DoSettingForm so it uses any size the host has just applied.
        Me.Left = (My.Computer.Screen.Bounds.Width - Me.Width) / 2
        Me.Top = (My.Computer.Screen.Bounds.Height - Me.Height) / 2
    End Sub

    Private Sub frmChoose_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter anywhere on the form is treated the same as the return button.
            Me.TS_ItemClicked(Me.TS, New ToolStripItemClickedEventArgs(Me.TbtnReturn))
        End If
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Dim na As String = e.ClickedItem.Name
        If na = Me.TbtnBase.Name Then
            RaiseEvent DoBaseClick(Me.TbtnBase, New EventArgs)
        ElseIf na = Me.TbtnReturn.Name Then
            '返回，表明已经选择好了
            If Me.dg1.RowCount = 0 Then
                Exit Sub
            End If
            Me.DialogResult = DialogResult.OK
            Me.Close()
        ElseIf na = Me.TbtnSetting.Name Then
            Me.dg1.SettingColumns()
        ElseIf na = Me.TbtnSaveSetting.Name Then
            RaiseEvent SaveDataGridViewSetting(Me.dg1)
            RaiseEvent SaveFormSetting(Me)
        ElseIf na = Me.TbtnExit.Name Then
            Me.Close()
        End If
    End Sub

    Private Sub dg1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellDoubleClick
        Me.TS_ItemClicked(Me.TS, New ToolStripItemClickedEventArgs(Me.TbtnReturn))
    End Sub

    ''' <summary>
    ''' A new tree node changes the code prefix, so the filter is rebuilt with the current search
    ''' text.
    ''' </summary>
    Private Sub TV_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TV.AfterSelect
        Try
            txtLike_TextChanged(Me.txtLike, New EventArgs)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub txtLike_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLike.KeyDown
        ' With no rows the arrow keys have nothing to move to and Enter must not close the dialog.
        If Me.dg1.RowCount = 0 Then Exit Sub
        If e.KeyCode = Keys.Down Then
            Me.dg1.Focus()
            ' Focus moves first so the simulated arrow key reaches the grid and moves the current
            ' row; focus then stays in the grid.
            SendKeys.SendWait("{Down}")
        ElseIf e.KeyCode = Keys.Up Then
            Me.dg1.Focus()
            SendKeys.SendWait("{Up}")
        ElseIf e.KeyCode = Keys.Enter Then
            Me.TS_ItemClicked(Me.TS, New ToolStripItemClickedEventArgs(Me.TbtnReturn))
        End If
    End Sub

    ''' <summary>
    ''' Builds the filter from the tree prefix and the search text. For example, tag 01,
    ''' GradeCodeField Code, text ab with rdoInclude and fields Name, Spell give (Code Like '01%')
    ''' and (Name like '%ab%' or Spell like '%ab%').
    ''' </summary>
    Private Sub txtLike_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLike.TextChanged
        Try
            Dim str1 As String
            Dim str2 As String
            '过滤条件
            Dim cVale As String
            Dim cValue1 As String
            If Me.TV.Visible Then
                If Not Me.TV.SelectedNode Is Nothing Then
                    ' Doubling single quotes keeps an apostrophe in the node tag from ending the
                    ' filter's string literal.
                    cValue1 = Replace(Common.ConvertData.tostr(Me.TV.SelectedNode.Tag, True), "'", "''")
                    str1 = "(" & Me.GradeCodeField & " Like '" & cValue1 & "%')"
                End If
            End If

            If Not Trim(Me.txtLike.Text) = "" Then

                ' Wildcard characters are bracketed first and quotes doubled after, so 50% becomes
                ' 50[%] and matches the literal text.
                cVale = Replace(EscapeLikeValue(Trim(Me.txtLike.Text)), "'", "''")
                ' If none of the three options is checked, no wildcard is added and the field must
                ' equal the text exactly.
                If Me.rdoLeft.Checked = True Then
                    cVale = cVale & "%"
                ElseIf Me.rdoRight.Checked = True Then
                    cVale = "%" & cVale
                ElseIf Me.rdoInclude.Checked = True Then
                    cVale = "%" & cVale & "%"
                End If
                For Each FilterField As String In Me.FilterFields
                    ' str2 starts as Nothing, which compares equal to an empty string, so only the
                    ' fields after the first get an or in front.
                    str2 = str2 & IIf(str2 <> "", " or ", "") & FilterField & " like '" & cVale & "'"
                Next
                str2 = "(" & str2 & ")"
            End If
            If str2 <> "" Then
                str1 = IIf(str1 <> "", str1 & " and ", "") & str2
            End If

            ' An empty or Nothing filter clears RowFilter and shows every row; lblShow then counts
            ' the rows left visible.
            Me.dt.DefaultView.RowFilter = str1
            Me.lblShow.Text = "总共" & Me.dg1.Rows.Count & "行"

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "体"

    ''' <summary>
    ''' Wraps [, ], * and % in brackets, which DataView LIKE treats as literal characters; a*b
    ''' becomes a[*]b.
    ''' </summary>
    Private Function EscapeLikeValue(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In value
            If c = "["c OrElse c = "]"c OrElse c = "*"c OrElse c = "%"c Then
                sb.Append("[").Append(c).Append("]")
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Matches with the Visual Basic Like operator using * on the side the checked option chooses;
    ''' with no option checked the result is False.
    ''' </summary>
    Private Function isLike(ByVal strValues As String, ByVal cValue As String) As Boolean

        If Me.rdoLeft.Checked = True Then
            isLike = (strValues Like cValue & "*")
        ElseIf Me.rdoRight.Checked = True Then
            isLike = (strValues Like "*" & cValue)
        ElseIf Me.rdoInclude.Checked = True Then
            isLike = (strValues Like "*" & cValue & "*")
        End If
    End Function

    Private Sub dg1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEnter
        If e.RowIndex < 0 Then Exit Sub
        ' Entering a cell selects its row, so SelectedRows follows the current row as the keyboard
        ' moves it.
        Me.dg1.Rows(e.RowIndex).Selected = True
    End Sub

    ''' <summary>
    ''' Changing the match mode re-runs the filter with the same text; both the button being cleared
    ''' and the one being checked raise this.
    ''' </summary>
    Private Sub rdoLeft_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoLeft.CheckedChanged, rdoInclude.CheckedChanged, rdoRight.CheckedChanged
        txtLike_TextChanged(Me.txtLike, New EventArgs)
    End Sub
#End Region
End Class
