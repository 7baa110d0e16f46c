' Lets the user maintain accounts in a grid. Load sets up the toolbar, binds the columns by code
' property names and loads the accounts. Toolbar buttons add, insert or delete rows. Each finished
' cell edit saves the row at once, inserting an account whose name is not stored yet and updating
' one whose name is. A stored name cannot be edited.
Imports User.Model
Imports Common
Imports Control

Partial Friend Class frmUser
    ''' <summary>
    ''' The three custom buttons become add, insert and delete row; TS_ItemClicked tells them apart
    ''' by item name.
    ''' </summary>
    Private Sub IniToolStrip()
        With TS
            .TDefine1.Visible = True
            .TDefine1.Text = "增行"
            .TDefine2.Visible = True
            .TDefine2.Text = "插行"
            .TDefine3.Visible = True
            .TDefine3.Text = "删行"
            .T20_Refresh.Visible = True
            .T21_Exit.Visible = True
        End With
    End Sub

    Private Sub IniDataGridViewColumn()
        ' Turning off generated columns means only the designer columns show, each bound to the
        ' property name that PN returns.
        dg1.AutoGenerateColumns = False
        With UsersInfo.PN
            colName.DataPropertyName = .A01_cName
            colAdm.DataPropertyName = .A03_bAdm
            colStop.DataPropertyName = .A05_bStop
        End With
    End Sub

    Private Sub RefreshData()
        Try
            Dim col As UsersInfoCollection = Bll.Users.Create.getUsersInfoCollection()
            ' The collection is bound while it holds one extra blank record, so the grid never
            ' binds to an empty list. The record is removed right after binding, and
            ' RebindDataSource then redraws from the real contents.
            Dim cell As New UsersInfo
            col.Add(cell)
            dg1.DataSource = col
            col.Remove(cell)
            dg1.RebindDataSource()
        Catch ex As Exception
            ' Load errors are shown as a message and the grid keeps its previous data source.
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub frmUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        IniDataGridViewColumn()
        RefreshData()
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Ending the edit first raises CellEndEdit, so a pending cell value is saved before any
        ' add, delete or refresh.
        dg1.EndEdit()
        Select Case (e.ClickedItem.Name)
            Case TS.TDefine1.Name
                ' New rows exist only in memory; they are saved when a cell edit ends with a
                ' non-blank name.
                Dim col As UsersInfoCollection = dg1.DataSource
                Dim cell As New UsersInfo
                col.Add(cell)
                dg1.RebindDataSource()
            Case TS.TDefine2.Name
                If dg1.CurrentRow IsNot Nothing Then
                    Dim col As UsersInfoCollection = dg1.DataSource
                    Dim cell As New UsersInfo
                    ' Inserting at the current index pushes the current row down one place.
                    col.Insert(dg1.CurrentRow.Index, cell)
                    dg1.RebindDataSource()
                End If
            Case TS.TDefine3.Name
                If dg1.CurrentRow IsNot Nothing Then
                    If Functions.Speer("确认要删除该行", "提示") = MsgBoxResult.Yes Then
                        Dim mdl As UsersInfo = dg1.CurrentRow.DataBoundItem
                        ' The row leaves the grid only after storage reports a successful delete;
                        ' the grid then reloads from storage.
                        If (Bll.Users.Create.Delete(mdl.A01_cName) = ExecResult.Success) Then
                            Dim col As UsersInfoCollection = dg1.DataSource
                            col.Remove(mdl)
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
        ' The form's Tag identifies which tab to close along with the form.
        Logic.CloseTabByMsg(Me.Tag)
    End Sub

    Private Sub dg1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dg1.CellBeginEdit
        Dim col As DataGridViewColumn = dg1.Columns(e.ColumnIndex)
        If col Is colName Then
            Dim mdl As UsersInfo = dg1.CurrentRow.DataBoundItem
            ' If the row's current name is already stored, editing the name cell is cancelled,
            ' which keeps stored names fixed.
            If Dal.Users.Create.Query(mdl.A01_cName, Nothing) IsNot Nothing Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub dg1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEndEdit
        Dim mdlNew As UsersInfo = dg1.CurrentRow.DataBoundItem
        ' A row without a name is not saved, so other cells of a new row are kept only in memory
        ' until a name is typed.
        If Trim(mdlNew.A01_cName) = "" Then
            Exit Sub
        End If
        ' The stored accounts are reloaded on every edit, so the check sees changes made by
        ' earlier edits.
        Dim col As UsersInfoCollection = Bll.Users.Create.getUsersInfoCollection()
        ' Matching ignores case and outer spaces, so a new row named "Admin " clashes with a stored "admin".
        If col.byName(mdlNew.A01_cName) IsNot Nothing Then
            ' A stored name cannot be edited, so a name edit that matches storage is a duplicate.
            If dg1.Columns(e.ColumnIndex) Is colName Then
                Debug.myMsg("用户名已存在", "提示")
                ' Clearing the name and redrawing the row drops the duplicate, and the row is left
                ' unsaved.
                mdlNew.A01_cName = Nothing
                dg1.InvalidateRow(e.RowIndex)
                Exit Sub
            End If
            ' Any other column of a stored account saves the whole record.
            Bll.Users.Create.Update(mdlNew)
        Else
            Bll.Users.Create.Insert(mdlNew)
        End If
    End Sub
End Class
