' Maintains inventory prices per customer category. The upper grid (dg1) lists
' customer-classification categories. Selecting a row loads that category's price rows into the
' lower grid (dg2), sorted by inventory code. Edits in dg2 are written to the database as soon as
' a cell edit ends, through UpdateCurrentRow, which updates an existing record or inserts a new
' one. The toolbar handles grid layout, copying, adding, inserting and deleting rows, refreshing
' and closing. _SelectedInfo records which category's prices dg2 currently holds.
Imports Control
Imports Model.Base.CustomerVendor
Imports Common
Imports BLL.Base
Imports ChooseForm.Base
Imports ChooseForm
Imports Define.Define
Imports Model.Base.GradeBase
Imports Model.Base.Inventory
Imports DataGridSetting

Friend Class frmCusCPrice
    ''' <summary>
    ''' Category whose prices are bound to dg2. It is compared by reference in
    ''' dg1_CurrentCellChanged, so moving between cells of the same dg1 row does not reload prices.
    ''' </summary>
    Private _SelectedInfo As Model.Base.GradeBase.Info

#Region "初始化"
    ''' <summary>
    ''' Enables refresh, exit and seven custom buttons. Their captions are: set grid one, set grid
    ''' two, save format, copy, add row, insert row and delete row. TS_ItemClicked dispatches on the
    ''' item names.
    ''' </summary>
    Private Sub IniToolStrip()
        Me.TS.T20_Refresh.Visible = True
        Me.TS.T21_Exit.Visible = True
        Me.TS.TDefine1.Visible = True
        Me.TS.TDefine1.Text = "设置表格一"
        Me.TS.TDefine2.Visible = True
        Me.TS.TDefine2.Text = "设置表格二"
        Me.TS.TDefine3.Visible = True
        Me.TS.TDefine3.Text = "保存格式"
        Me.TS.TDefine4.Visible = True
        Me.TS.TDefine4.Text = "复制"
        Me.TS.TDefine5.Visible = True
        Me.TS.TDefine5.Text = "增行"
        Me.TS.TDefine6.Visible = True
        Me.TS.TDefine6.Text = "插行"
        Me.TS.TDefine7.Visible = True
        Me.TS.TDefine7.Text = "删行"
    End Sub

    ''' <summary>
    ''' dg1 is read-only and bound to category code, name and end flag. The saved layout is restored
    ''' under the key form type name plus "dg1", the same key TS_ItemClicked saves under.
    ''' </summary>
    Private Sub IniDataGridViewColumn_dg1()

        dg1.ReadOnly = True
        dg1.AllowUserToAddRows = False
        dg1.AutoGenerateColumns = False
        With Model.Base.GradeBase.Info.PN
            clCode.DataPropertyName = .A03_cCode
            clName.DataPropertyName = .A04_cName
            clEnd.DataPropertyName = .A06_bEnd
        End With
        dg1.ChangeColumnNameAsHeader()
        Dim str As String = Me.GetType.ToString
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(str, "dg1", dg1)
    End Sub
    Private Sub IniDataGridViewColumn_dg2()

        ' Every column is locked first, then only inventory code and price are reopened. Reversing
        ' this order would lock them again.
        For Each col As DataGridViewColumn In dg2.Columns
            col.ReadOnly = True
        Next
        colInvCode.ReadOnly = False
        colPrice.ReadOnly = False

        dg2.AllowUserToAddRows = False
        dg2.AutoGenerateColumns = False
        With PriceInfo.PN
            colInvCode.DataPropertyName = .A16_cInvCode
            colInvAddCode.DataPropertyName = .A17_cInvAddCode
            colInvName.DataPropertyName = .A18_cInvName
            colInvStd.DataPropertyName = .A19_cInvStd
            colInvCCode.DataPropertyName = .A20_cInvCCode
            colInvCName.DataPropertyName = .A21_cInvCName
            colDef1.DataPropertyName = .A22_cDef1_Inv
            colDef2.DataPropertyName = .A23_cDef2_Inv
            colDef3.DataPropertyName = .A24_cDef3_Inv
            colUnitCode.DataPropertyName = .A25_cComUnitCode
            colUnitName.DataPropertyName = .A26_cComUnitName
            colPrice.DataPropertyName = .A27_iPrice
        End With

        Me.dg2.ChangeColumnNameAsHeader()
        ' Columns are adjusted through Define before the saved layout for "dg2" is applied, so the
        ' saved layout is applied last.
        Define.Define.ChangeDataGridViewColumnByDefine(Me.dg2)
        Dim str As String = Me.GetType.ToString
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(str, "dg2", dg2)
    End Sub
    Private Sub IniDataGridViewColumn()
        Me.IniDataGridViewColumn_dg1()
        Me.IniDataGridViewColumn_dg2()
    End Sub
    Private Sub AddHandlers()
        ' Attaches the inventory chooser to the code column, showing items by code. It also
        ' subscribes colInvCode_EndEdit, which fills the row's inventory details once a code is
        ' entered.
        ChooseForm.Base.Inventory.addHandlers(colInvCode, ShowWay.Code, True)
        AddHandler colInvCode.EndEdit, AddressOf colInvCode_EndEdit
    End Sub
#End Region

    ''' <summary>
    ''' Reloads customer-classification categories into dg1, and any error is shown as a message
    ''' rather than raised. dg2 is not touched here; it changes only through dg1_CurrentCellChanged.
    ''' </summary>
    Private Sub RefreshData()
        Try
            Dim bllGra As New BLL.Base.GradeBase
            Dim gis As Model.Base.GradeBase.InfoCollection = bllGra.getInfoCollection( _
                    Model.Constant.GradeBaseType.A02_客户分类)
            Me.dg1.DataSource = gis

        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Sub frmCusCPrice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Handlers, toolbar and column bindings are set up before RefreshData assigns the data
        ' source.
        Me.AddHandlers()
        Call Me.IniToolStrip()
        Call Me.IniDataGridViewColumn()
        Call Me.RefreshData()

    End Sub
    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Commits any pending dg2 edit first, so CellEndEdit saves the typed value before a copy,
        ' delete or refresh acts on the data.
        Me.dg2.EndEdit()
        Select Case e.ClickedItem.Name
            Case Me.TS.TDefine1.Name
                Me.dg1.SettingColumns()
            Case Me.TS.TDefine2.Name
                Me.dg2.SettingColumns()

            Case Me.TS.TDefine3.Name
                Dim str As String = Me.GetType.ToString
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(str, "dg1", dg1)
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(str, "dg2", dg2)

            Case Me.TS.TDefine4.Name
                ' Opens the copy dialog modally with argument 1, then reloads the categories after
                ' it closes.
                Dim frm As New frmCopy(1)
                frm.ShowDialog()
                RefreshData()
            Case Me.TS.TDefine5.Name '增行
                ' With no category selected, nothing happens. Otherwise a blank price tagged with
                ' the category code is appended to the bound collection and shown after rebinding.
                ' The new row is saved only once a code or price edit triggers a save.
                If Me.dg1.CurrentRow Is Nothing Then
                Else

                    Dim sele As Model.Base.GradeBase.Info = Me.dg1.CurrentRow.DataBoundItem
                    Dim pic As Model.Base.CustomerVendor.PriceInfoCollection

                    pic = Me.dg2.DataSource


                    Dim ps As New PriceInfo
                    ps.Nuke.A08_cCusCCode = sele.A03_cCode
                    pic.Add(ps)
                    Me.dg2.RebindDataSource()
                End If

            Case Me.TS.TDefine6.Name '插行
                If Me.dg1.CurrentRow Is Nothing Then
                    Exit Sub
                End If
                If Me.dg2.CurrentRow Is Nothing Then
                    Exit Sub
                End If
                Dim sele As Model.Base.GradeBase.Info = Me.dg1.CurrentRow.DataBoundItem
                Dim pic As PriceInfoCollection
                pic = dg2.DataSource
                Dim ps As New PriceInfo
                ps.Nuke.A08_cCusCCode = sele.A03_cCode
                ' Inserting at the current index places the new row above the current one. For
                ' example, with row 2 current, the new row becomes index 2 and the old row moves
                ' to 3.
                pic.Insert(dg2.CurrentRow.Index, ps)
                dg2.RebindDataSource()

            Case Me.TS.TDefine7.Name
                If Me.dg2.CurrentRow Is Nothing Then
                    Exit Sub
                End If
                ' Answering No to the confirmation leaves the row untouched.
                If Functions.Speer("确认要删除该行存货价格吗?", "提示") = MsgBoxResult.No Then
                    Exit Sub
                End If
                Try
                    Dim pics As PriceInfoCollection
                    Dim pri As PriceInfo

                    pics = Me.dg2.DataSource
                    pri = Me.dg2.CurrentRow.DataBoundItem

                    Dim bllCV As New BLL.Base.CustomerVendor

                    ' Deletes by category code plus inventory code. The row is removed from the
                    ' grid only when the database call reports Success; otherwise it stays
                    ' visible.
                    If bllCV.DeleteCusCPrice(pri.Nuke.A08_cCusCCode, pri.Nuke.A16_cInvCode) = ExecResult.Success Then
                        pics.Remove(pri)
                        Me.dg2.RebindDataSource()
                    End If
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try

            Case Me.TS.T20_Refresh.Name
                Me.RefreshData()
            Case Me.TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub
    Private Sub dg1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dg1.CurrentCellChanged
        Try
            If Me.dg1.CurrentRow Is Nothing Then
                Exit Sub
            End If
            ' The same bound object means the same category is already loaded, so nothing is
            ' reloaded.
            If Me._SelectedInfo Is Me.dg1.CurrentRow.DataBoundItem Then
            Else

                Me._SelectedInfo = Me.dg1.CurrentRow.DataBoundItem
                Dim bll As New BLL.Base.CustomerVendor
                ' Fetches all category prices, filters them to the selected category code and
                ' sorts them by inventory code. When the category has no prices, one blank row
                ' tagged with its code is added, because dg2 does not let users add rows
                ' themselves.
                Dim priceInfos As PriceInfoCollection = bll.getCusCPrices
                priceInfos = priceInfos.byCusC(Me._SelectedInfo.A03_cCode)
                Common.ListHelper.Sort(priceInfos, _
                   PriceInfo.PN.A16_cInvCode)
                If priceInfos.Count = 0 Then
                    Dim p As New PriceInfo
                    p.Nuke.A08_cCusCCode = Me._SelectedInfo.A03_cCode
                    priceInfos.Add(p)
                End If
                Me.dg2.DataSource = priceInfos
            End If

        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        ' After base closing, pending dg2 edits are committed, and the hosting tab identified by
        ' the form's Tag is closed.
        MyBase.OnClosed(e)
        Me.dg2.EndEdit()
        Variable.Logic.CloseTabByMsg(CStr(Me.Tag))
    End Sub
#Region "dg2"

    Private Sub dg2_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dg2.CellBeginEdit
        ' Blocks changing the inventory code of a row that already has a saved price for its
        ' category and code. The edit is cancelled when such a record is found, while blank or
        ' unsaved rows stay editable.
        If Me.dg2.Columns(e.ColumnIndex) Is colInvCode Then

            Dim pri As PriceInfo = Me.dg2.CurrentRow.DataBoundItem
            Dim bllCV As New BLL.Base.CustomerVendor
            Dim PriceInfo As PriceInfo = bllCV.getCusCPrices.byCusC(pri.Nuke.A08_cCusCCode).byInv(pri.A16_cInvCode)
            If Not PriceInfo Is Nothing Then
                e.Cancel = True
            End If
        End If

    End Sub
    Private Sub dg2_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg2.CellEndEdit
        Dim col As DataGridViewColumn = Me.dg2.Columns(e.ColumnIndex)

        ' Code-column edits are excluded here because colInvCode_EndEdit fills the inventory
        ' details and saves for that column.
        If Not col Is colInvCode Then
            Me.UpdateCurrentRow()
        End If
    End Sub
    Private Sub UpdateCurrentRow()
        ' A row with a blank or whitespace code is never saved. Otherwise the saved record for the
        ' category and code is looked up. If it exists, its code and price are overwritten and
        ' updated; for example, changing a price from 10 to 12 updates that record to 12. If it
        ' does not exist, the row is inserted as new.
        Dim pri As PriceInfo = Me.dg2.CurrentRow.DataBoundItem
        If Trim(pri.A16_cInvCode) = "" Then

        Else
            Dim bllCV As New BLL.Base.CustomerVendor
            Dim PriceInfo As PriceInfo = bllCV.getCusCPrices(pri.Nuke.A08_cCusCCode).byInv(pri.A16_cInvCode)
            If PriceInfo Is Nothing = False Then
                PriceInfo.Nuke.A16_cInvCode = pri.Nuke.A16_cInvCode
                PriceInfo.Nuke.A27_iPrice = pri.Nuke.A27_iPrice
                bllCV.UpdatePriceInfo(PriceInfo)
            Else
                bllCV.InsertPriceInfo(pri)
            End If
        End If

    End Sub
    '输入了新的存货编码
    Private Sub colInvCode_EndEdit(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim dr As DataGridViewRow = dg2.CurrentRow
            Dim p As PriceInfo = dr.DataBoundItem
            Dim Zoom As DataGridViewZoomColumn = sender

            ' The typed text is read from the zoom column and looked up among all inventory items
            ' by code.
            Dim temp As String = Common.ConvertData.tostr(Zoom.Text, True)
            Dim bll As New BLL.Base.Inventory
            Dim ic As Model.Base.Inventory.InventoryInfoCollection = bll.getInventoryInfoCollection
            Dim ii As Model.Base.Inventory.InventoryInfo = ic.byInvCode(temp)

            Dim bllCV As New BLL.Base.CustomerVendor
            ' If a saved price already exists for the category and the row's current code, the
            ' user is warned. The lookup result is then discarded, so the branch below clears the
            ' row.
            Dim PriceInfo As PriceInfo = bllCV.getCusCPrices.byCusC(p.Nuke.A08_cCusCCode).byInv(p.A16_cInvCode)
            If Not PriceInfo Is Nothing Then
                MsgBox("该存货价格信息已经存在")
                ii = Nothing
            Else

            End If

            ' An unknown or rejected code blanks the code and every detail field, so the save
            ' below skips the row. A known code copies the inventory details into the row; the
            ' code field itself is not assigned in that branch.
            If ii Is Nothing Then
                p.A16_cInvCode = ""
                p.A17_cInvAddCode = ""
                p.A18_cInvName = ""
                p.A19_cInvStd = ""
                p.A20_cInvCCode = ""
                p.A21_cInvCName = ""
                p.A22_cDef1_Inv = ""
                p.A23_cDef2_Inv = ""
                p.A24_cDef3_Inv = ""
                p.A25_cComUnitCode = ""
                p.A26_cComUnitName = ""
            Else
                p.A17_cInvAddCode = ii.A02_cInvAddCode
                p.A18_cInvName = ii.A03_cInvName
                p.A19_cInvStd = ii.A04_cInvStd
                p.A20_cInvCCode = ii.A05_cInvCCode
                p.A21_cInvCName = ii.A06_cInvCName
                p.A22_cDef1_Inv = ii.A33_cDef1_Inv
                p.A23_cDef2_Inv = ii.A34_cDef2_Inv
                p.A24_cDef3_Inv = ii.A35_cDef3_Inv
                p.A25_cComUnitCode = ii.A10_cComUnitCode
                p.A26_cComUnitName = ii.A11_cComUnitName
            End If

            ' Saves only when no record existed, then redraws the current row so the filled
            ' details appear.
            If PriceInfo Is Nothing Then
                Me.UpdateCurrentRow()    '保存在数据库中
            End If
            Me.dg2.RefreshRow(Me.dg2.CurrentRow.Index)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Sub
#End Region

End Class
