' Edits the list of content values for one definition id in a grid bound to a
' ContentInfoCollection. On load the form sets up the add, insert and delete toolbar buttons,
' binds two columns and fetches the data, adding one blank row when nothing is stored so there is
' a row to type into. Each finished edit of a non-blank value is saved at once, and a delete asks
' for confirmation, removes the entry from storage, then reloads. A value that is already stored
' cannot be edited, only deleted, because CellBeginEdit cancels the edit.
Imports Common
Friend Class frmDefineContent
    ''' <summary>
    ''' This id is set once in the constructor, and every load, new row, save and delete is scoped
    ''' to it.
    ''' </summary>
    Private DefineId As String

    Public Sub New(ByVal DefineId As String)
        MyBase.New()
        ' 该调用是设计器所必需的。
        InitializeComponent()
        Me.DefineId = DefineId
        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub
    Private Sub IniToolStrip()
        TS.TDefine1.Visible = True
        TS.TDefine1.Text = "增行"
        TS.TDefine2.Visible = True
        TS.TDefine2.Text = "插行"
        TS.TDefine3.Visible = True
        TS.TDefine3.Text = "删行"
        TS.T20_Refresh.Visible = True
        TS.T21_Exit.Visible = True
    End Sub

    Private Sub IniDataGridViewColumn()
        ' Stops the grid from generating a column for each property, so only colCode and colValue
        ' appear.
        dg1.AutoGenerateColumns = False
        Dim Head As Model.Other.Define.ContentInfo.PropertyName = Model.Other.Define.ContentInfo.PN
        colCode.DataPropertyName = Head.A03_cCode
        colValue.DataPropertyName = Head.A04_cValue
    End Sub

    Private Sub RefreshData()
        Try
            Dim bll As New BLL.Other.Define
            Dim infos As Model.Other.Define.ContentInfoCollection
            infos = bll.getContentInfoCollection(DefineId)
            If infos.Count = 0 Then
                Dim info As New Model.Other.Define.ContentInfo
                info.A02_cDefineId = DefineId
                infos.Add(info)
            End If
            dg1.DataSource = infos
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Returns a new collection holding only the rows whose trimmed value is not empty, and leaves
    ''' the input unchanged.
    ''' </summary>
    Private Function RemoveEmptyRow(ByVal mdls As Model.Other.Define.ContentInfoCollection) As Model.Other.Define.ContentInfoCollection
        Dim r As New Model.Other.Define.ContentInfoCollection
        For Each mdl As Model.Other.Define.ContentInfo In mdls
            If Trim(mdl.A04_cValue).ToLower <> "" Then
                r.Add(mdl)
            End If
        Next mdl
        Return r
    End Function
    Private Sub frmDefineContent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        IniDataGridViewColumn()
        RefreshData()
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Commits any pending cell edit first, so CellEndEdit saves it before the toolbar action
        ' reads or changes the collection.
        dg1.EndEdit()
        Select Case e.ClickedItem.Name
            Case TS.TDefine1.Name  '增行
                Dim infos As Model.Other.Define.ContentInfoCollection = dg1.DataSource
                Dim info As New Model.Other.Define.ContentInfo
                info.A02_cDefineId = DefineId
                infos.Add(info)
                dg1.RebindDataSource()
            Case TS.TDefine2.Name   '插行
                If dg1.CurrentRow Is Nothing = False Then
                    Dim infos As Model.Other.Define.ContentInfoCollection = dg1.DataSource
                    Dim info As New Model.Other.Define.ContentInfo
                    info.A02_cDefineId = DefineId
                    ' The new row takes the current row's index. For example, with row 2 current,
                    ' the blank row becomes index 2 and the old row moves to 3. It is not stored
                    ' until a value is entered.
                    infos.Insert(dg1.CurrentRow.Index, info)
                    dg1.RebindDataSource()
                End If

            Case TS.TDefine3.Name  '删行
                If dg1.CurrentRow Is Nothing = False Then

                    If Functions.Speer("确认要删除该行", "提示") = MsgBoxResult.Yes Then
                        Dim bll As New BLL.Other.Define
                        Dim info As Model.Other.Define.ContentInfo = dg1.CurrentRow.DataBoundItem
                        ' The local row is removed only when the storage delete succeeds, and
                        ' RefreshData then reloads from storage, which restores a blank row if
                        ' nothing is left.
                        If bll.DeleteContentInfo(DefineId, info.A04_cValue) = ExecResult.Success Then
                            Dim infos As Model.Other.Define.ContentInfoCollection = dg1.DataSource
                            infos.Remove(info)
                            RefreshData()
                        End If
                    End If
                End If
            Case TS.T20_Refresh.Name
                RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        dg1.EndEdit()
        CloseTabByMsg(Me.Tag)
    End Sub
    Private Sub dg1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dg1.CellBeginEdit
        Dim c As DataGridViewColumn = dg1.Columns(e.ColumnIndex)
        If c Is colValue Then
            Dim info As Model.Other.Define.ContentInfo = dg1.CurrentRow.DataBoundItem
            Dim bll As New BLL.Other.Define
            ' ByValue returning something means this value is already stored, so editing it is
            ' refused.
            If bll.getContentInfoCollection(DefineId).ByValue(info.A04_cValue) Is Nothing = False Then
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub dg1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEndEdit
        Dim info As Model.Other.Define.ContentInfo = dg1.CurrentRow.DataBoundItem
        Dim bll As New BLL.Other.Define
        ' Blank values are never saved, so blank rows exist only in the grid.
        If Trim(info.A04_cValue) = "" Then
            Exit Sub
        End If
        ' Deleting and then inserting replaces any stored entry that has the same value with this
        ' row, for example to change its code.
        bll.DeleteContentInfo(DefineId, info.A04_cValue)
        bll.InsertContentInfo(info)
    End Sub
End Class
