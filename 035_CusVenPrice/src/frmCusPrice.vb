' Lets a user maintain per-customer inventory prices in two linked grids. The upper grid lists the
' customers returned for the logged-in user. Selecting a customer loads that customer's price rows
' into the lower grid. Edits in the lower grid are written through the BLL.Base.CustomerVendor
' object as each cell edit ends, and deletions go to the store before the row leaves the list.
' Load must wire handlers and build the columns before binding data, and column layouts are saved
' and restored under the form's type name plus the grid name.
Imports Model.Base
Imports Common
Imports PropertyName
Imports ChooseForm
Imports Variable

Friend Class frmCusPrice

    ''' <summary>
    ''' Shows refresh and exit plus seven custom buttons; TS_ItemClicked dispatches on these same
    ''' item names, so a relabelled button keeps its action.
    ''' </summary>
    Private Sub IniToolStrip()
        With TS
            .T20_Refresh.Visible = True
            .T21_Exit.Visible = True
            .TDefine1.Visible = True
            .TDefine1.Text = "设置表格一"
            .TDefine2.Visible = True
            .TDefine2.Text = "设置表格二"
            .TDefine3.Visible = True
            .TDefine3.Text = "保存格式"
            .TDefine4.Visible = True
            .TDefine4.Text = "复制"
            .TDefine5.Visible = True
            .TDefine5.Text = "增行"
            .TDefine6.Visible = True
            .TDefine6.Text = "插行"
            .TDefine7.Visible = True
            .TDefine7.Text = "删行"
        End With
    End Sub

    Private Sub IniDataGridViewColumn_dg1()
        dg1.Columns.Clear()
        dg1.ReadOnly = True
        dg1.AllowUserToAddRows = False
        ' Binding a table generated from the Info type makes the grid create one column per
        ' property; turning auto-generation off afterwards keeps these columns when the grid is
        ' rebound to the collection in RefreshData.
        dg1.DataSource = Common.ConvertData.toTable(GetType(CustomerVendor.Info))
        dg1.AutoGenerateColumns = False
        Dim pn As CustomerVendor.Info.PropertyName = CustomerVendor.Info.PN
        With pn
            ' These four properties stay bound data but get no visible column.
            dg1.Columns.Remove(.A01_Id)
            dg1.Columns.Remove(.A02_bType)
            dg1.Columns.Remove(.A17_iCreLine)
            dg1.Columns.Remove(.A18_iBalance)
            Dim pm As CustomerVendor.Info.PropertyName = CustomerVendor.Info.PM
            PropertyName.PropertyName.ChangeDataGridViewColumnName(dg1.Columns, pn, pm)
            PropertyName.PropertyName.ChangeDataGridViewColumnHeader(dg1.Columns, pm, pm)
            ' The three customer-defined columns get fixed names before the define step and the
            ' saved layout below are applied.
            dg1.Columns.Item(pm.A19_cDef1_DW).Name = "客户自定义项1"
            dg1.Columns.Item(pm.A20_cDef2_DW).Name = "客户自定义项2"
            dg1.Columns.Item(pm.A21_cDef3_DW).Name = "客户自定义项3"
        End With
        Define.Define.ChangeDataGridViewColumnByDefine(dg1)


        ' The type name plus "dg1" is the key that the save-format button writes to, so a saved
        ' layout comes back on the next load.
        Dim ModuleName As String = Me.GetType.ToString
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(ModuleName, "dg1", dg1)
    End Sub

    Private Sub IniDataGridViewColumn_dg2()
        ' Every column starts read-only, and only the inventory code and price are reopened; the
        ' other inventory fields are filled in from the inventory lookup in colInvCode_EndEdit.
        For Each col As DataGridViewColumn In dg2.Columns
            col.ReadOnly = True
        Next
        colInvCode.ReadOnly = False
        colPrice.ReadOnly = False
        dg2.AllowUserToAddRows = False
        dg2.AutoGenerateColumns = False
        With CustomerVendor.PriceInfo.PN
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
      
        dg2.ChangeColumnNameAsHeader()
        Define.Define.ChangeDataGridViewColumnByDefine(dg2)
        
        Dim ModuleName As String = Me.GetType.ToString
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(ModuleName, "dg2", dg2)
    End Sub

    Private Sub IniDataGridViewColumn()
        IniDataGridViewColumn_dg1()
        IniDataGridViewColumn_dg2()
    End Sub

    Private Sub AddHandlers()
        ' Attaches the inventory chooser to the code column, and the EndEdit handler then fills
        ' the row from the chosen code.
        ChooseForm.Base.Inventory.addHandlers(colInvCode, ChooseForm.ShowWay.Code, True)
        AddHandler colInvCode.EndEdit, AddressOf colInvCode_EndEdit
    End Sub

    Private Sub RefreshData()
        Try
            Dim CusB As New BLL.Base.CustomerVendor
            Dim cols As CustomerVendor.InfoCollection
            ' The customer list comes from the data-power check for the current user name, not
            ' from every customer; any error is shown as a message and the grid keeps its old
            ' data.
            cols = DataPower.Power.Create.getCustomer(User.LoginInfo.UserName)
            dg1.DataSource = cols
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub frmCusPrice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHandlers()
        IniToolStrip()
        ' Columns must exist before RefreshData binds rows, otherwise the grid would generate its
        ' own.
        IniDataGridViewColumn()
        RefreshData()
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Committing the pending cell first lets its CellEndEdit save run before any button acts,
        ' for example before a row is deleted or the layout is saved.
        dg2.EndEdit()
        Select Case e.ClickedItem.Name
            Case TS.TDefine1.Name
                dg1.SettingColumns()
            Case TS.TDefine2.Name
                dg2.SettingColumns()
            Case TS.TDefine3.Name
                Dim ModuleName As String = Me.GetType.ToString
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(ModuleName, "dg1", dg1)
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(ModuleName, "dg2", dg2)
            Case TS.TDefine4.Name
                Dim frm As New frmCopy(0)
                frm.ShowDialog()
                ' Reloads the customer list because the copy dialog may have changed stored
                ' prices.
                RefreshData()
            Case TS.TDefine5.Name
                If dg1.CurrentRow Is Nothing Then Exit Sub
                Dim dg1row As Model.Base.CustomerVendor.Info = dg1.CurrentRow.DataBoundItem
                Dim cols As CustomerVendor.PriceInfoCollection = dg2.DataSource
                Dim col As New CustomerVendor.PriceInfo
                ' A new row only carries the selected customer's code; it is not stored until an
                ' inventory code is entered and UpdateCurrentRow inserts it.
                col.Nuke.A02_cCusCode = dg1row.A03_cDWCode
                cols.Add(col)
                dg2.RebindDataSource()
            Case TS.TDefine6.Name
                If dg1.CurrentRow Is Nothing Then Exit Sub
                If dg2.CurrentRow Is Nothing Then Exit Sub
                Dim dg1row As Model.Base.CustomerVendor.Info = dg1.CurrentRow.DataBoundItem
                Dim cols As CustomerVendor.PriceInfoCollection = dg2.DataSource
                Dim col As New CustomerVendor.PriceInfo
                col.Nuke.A02_cCusCode = dg1row.A03_cDWCode
                ' Inserting at the current index puts the new row above the selected one.
                cols.Insert(dg2.CurrentRow.Index, col)
                dg2.RebindDataSource()
            Case TS.TDefine7.Name
                If dg2.CurrentRow Is Nothing Then Exit Sub
                If Speer("确认要删除该行存货价格吗?", "提示") = MsgBoxResult.No Then Exit Sub
                Try
                    Dim cols As CustomerVendor.PriceInfoCollection
                    cols = dg2.DataSource
                    Dim col As CustomerVendor.PriceInfo = dg2.CurrentRow.DataBoundItem
                    Dim CusB As New BLL.Base.CustomerVendor
                    ' The row leaves the list only when the store reports success, so a failed
                    ' delete leaves the grid matching the stored data.
                    If CusB.DeleteCusPrice(col.Nuke.A02_cCusCode, col.Nuke.A16_cInvCode) = ExecResult.Success Then
                        cols.Remove(col)
                        dg2.RebindDataSource()
                    End If
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case TS.T20_Refresh.Name
                RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Remembers which customer is shown in dg2 so that moving between cells of the same row does
    ''' not reload the prices and discard the grid's state.
    ''' </summary>
    Dim invinfo As CustomerVendor.Info

    Private Sub dg1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dg1.CurrentCellChanged
        Try
            ' CurrentRow is Nothing while dg1 is empty, such as during binding.
            If dg1.CurrentRow Is Nothing Then Exit Sub
            If Not (invinfo Is dg1.CurrentRow.DataBoundItem) Then
                invinfo = dg1.CurrentRow.DataBoundItem
                Dim CusB As New BLL.Base.CustomerVendor
                Dim cols As CustomerVendor.PriceInfoCollection
                cols = CusB.getCusPrices
                ' All prices are fetched and then narrowed to this customer, then sorted by
                ' inventory code for display.
                cols = cols.byCus(invinfo.A03_cDWCode)
                Common.ListHelper.Sort(cols, CustomerVendor.PriceInfo.PN.A16_cInvCode)
                ' A customer with no prices gets one blank row tagged with its code, so the user
                ' can start typing an inventory code without pressing the add-row button.
                If cols.Count = 0 Then
                    Dim col As New CustomerVendor.PriceInfo
                    col.Nuke.A02_cCusCode = invinfo.A03_cDWCode
                    cols.Add(col)
                End If
                dg2.DataSource = cols
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Commits any open cell so its last edit is saved through CellEndEdit before the tab is
        ' closed.
        dg2.EndEdit()
        Variable.Logic.CloseTabByMsg(Me.Tag)
    End Sub

    Private Sub dg2_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dg2.CellBeginEdit
        Dim col As DataGridViewColumn
        col = dg2.Columns.Item(e.ColumnIndex)
        If col Is colInvCode Then
            Dim colrow As Model.Base.CustomerVendor.PriceInfo = dg2.CurrentRow.DataBoundItem
            Dim CusB As New BLL.Base.CustomerVendor
            ' Once a stored price exists for this customer and code, the code cell is locked; only
            ' rows with no stored record, such as new blank rows, can change their code.
            If Not (CusB.getCusPrices.byCus(colrow.Nuke.A02_cCusCode).byInv(colrow.A16_cInvCode) Is Nothing) Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub dg2_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg2.CellEndEdit
        Dim col As DataGridViewColumn
        col = dg2.Columns.Item(e.ColumnIndex)
        ' Inventory code edits are saved by colInvCode_EndEdit after the lookup, so only the other
        ' editable column (price) saves here.
        If Not (col Is colInvCode) Then UpdateCurrentRow()

    End Sub

    Private Sub UpdateCurrentRow()
        Dim colrow As Model.Base.CustomerVendor.PriceInfo = dg2.CurrentRow.DataBoundItem
        ' A row without an inventory code is not saved; a price typed first is kept in memory and
        ' stored once a code is entered.
        If Trim(colrow.A16_cInvCode) = "" Then Exit Sub
        Dim CusB As New BLL.Base.CustomerVendor
        Dim priceinfo As CustomerVendor.PriceInfo
        priceinfo = CusB.getCusPrices(colrow.Nuke.A02_cCusCode).byInv(colrow.A16_cInvCode)
        ' An existing record receives the row's code and price and is updated; otherwise the bound
        ' row object itself is inserted as a new record.
        If Not (priceinfo Is Nothing) Then
            priceinfo.Nuke.A16_cInvCode = colrow.Nuke.A16_cInvCode
            priceinfo.Nuke.A27_iPrice = colrow.Nuke.A27_iPrice
            CusB.UpdatePriceInfo(priceinfo)
        Else
            CusB.InsertPriceInfo(colrow)
        End If
    End Sub

    Private Sub colInvCode_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim dgrow As DataGridViewRow = dg2.CurrentRow
            Dim tmppriceinfo As CustomerVendor.PriceInfo = dgrow.DataBoundItem
            Dim col As Control.DataGridViewZoomColumn = sender
            ' The code comes from the chooser column's text rather than the cell value.
            Dim str As String = tostr(col.Text, True)
            Dim invB As New BLL.Base.Inventory
            Dim invcols As Inventory.InventoryInfoCollection
            invcols = invB.getInventoryInfoCollection
            Dim invrow As Inventory.InventoryInfo
            invrow = invcols.byInvCode(str)
            Dim CusB As New BLL.Base.CustomerVendor
            Dim CusPriceInfo As CustomerVendor.PriceInfo
            ' The duplicate check uses the code already on the row, together with its customer
            ' code.
            CusPriceInfo = CusB.getCusPrices.byCus(tmppriceinfo.Nuke.A02_cCusCode).byInv(tmppriceinfo.A16_cInvCode)
            If Not (CusPriceInfo Is Nothing) Then
                MsgBox("该存货价格信息已经存在")
                ' Treating a duplicate as not found sends it to the branch that blanks every
                ' inventory field, including the code.
                invrow = Nothing
            End If
            If Not (invrow Is Nothing) Then
                tmppriceinfo.A17_cInvAddCode = invrow.A02_cInvAddCode
                tmppriceinfo.A18_cInvName = invrow.A03_cInvName
                tmppriceinfo.A19_cInvStd = invrow.A04_cInvStd
                tmppriceinfo.A20_cInvCCode = invrow.A05_cInvCCode
                tmppriceinfo.A21_cInvCName = invrow.A06_cInvCName
                tmppriceinfo.A22_cDef1_Inv = invrow.A33_cDef1_Inv
                tmppriceinfo.A23_cDef2_Inv = invrow.A34_cDef2_Inv
                tmppriceinfo.A24_cDef3_Inv = invrow.A35_cDef3_Inv
                tmppriceinfo.A25_cComUnitCode = invrow.A10_cComUnitCode
                tmppriceinfo.A26_cComUnitName = invrow.A11_cComUnitName
            Else
                ' An unknown code blanks the row, so UpdateCurrentRow then stores nothing because
                ' the code is empty.
                tmppriceinfo.A16_cInvCode = ""
                tmppriceinfo.A17_cInvAddCode = ""
                tmppriceinfo.A18_cInvName = ""
                tmppriceinfo.A19_cInvStd = ""
                tmppriceinfo.A20_cInvCCode = ""
                tmppriceinfo.A21_cInvCName = ""
                tmppriceinfo.A22_cDef1_Inv = ""
                tmppriceinfo.A23_cDef2_Inv = ""
                tmppriceinfo.A24_cDef3_Inv = ""
                tmppriceinfo.A25_cComUnitCode = ""
                tmppriceinfo.A26_cComUnitName = ""
            End If
            ' Saving is skipped when a stored record already matched, so a duplicate never reaches
            ' the update or insert.
            If CusPriceInfo Is Nothing Then UpdateCurrentRow()
            ' The properties were set directly on the bound object, so the row is redrawn to show
            ' them.
            dg2.RefreshRow(dg2.CurrentRow.Index)
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
