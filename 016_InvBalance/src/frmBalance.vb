' Edits opening balances per warehouse, in one of two sets chosen by bType: stock balances when
' False and inventory-accounting balances when True. Load wires pickers, sets up the toolbar and
' grid columns, fills the warehouse list, and then ShowData binds the filtered
' BalanceInfoCollection to dg1. TS_ItemClicked handles printing and export through getTable, row
' editing, saving through RemoveEmptyItem, CheckData and Update, and switching the check flag
' inside one database transaction. Shared state is bType, cFilter and the T17_Check caption: "审核"
' means not yet checked and editable, "弃审" means checked. Save, the check toggle and Excel import
' all read that caption, so ShowData runs first to bring it up to date.
Imports System.Data.Common
Imports Model.Base.Inventory
Imports Common
Imports Model

Friend Class frmBalance
    Inherits Form

    ''' <summary>关闭窗体</summary>
    ''' <param name="e">事件参数</param>
    Protected Overrides Sub OnClosed(ByVal e As EventArgs)
        MyBase.OnClosed(e)
        ' Tag identifies the host tab, so closing the form also closes the tab that holds it.
        Variable.Logic.CloseTabByMsg(Me.Tag)
    End Sub

    ''' <summary>
    ''' bType is assigned after InitializeComponent, so the caption its setter writes replaces the
    ''' designer's Text.
    ''' </summary>
    Public Sub New(bType As Boolean)
        MyBase.New()
        '
        ' This call is required by the Windows Form Designer.
        '
        InitializeComponent()

        Me.bType = bType
    End Sub

    ''' <summary>
    ''' Row filter written in BalanceInfo property names; "1=1" matches every row, so the "(cFilter)
    ''' and ..." clause in ShowData is valid before any filter has been chosen.
    ''' </summary>
    Dim cFilter As String = "1=1"
#Region "    private variable code"

    ''' <summary>
    ''' Besides storing the flag, the setter sets the window caption: "库存期初" for False and "存货期初"
    ''' for True. The flag also goes into the layout, print and filter keys, so each set keeps its
    ''' own.
    ''' </summary>
    Private Property bType As Boolean
        Get
            Return _bType
        End Get
        Set(value As Boolean)
            _bType = value
            If value = False Then
                Me.Text = "库存期初"
            ElseIf value = True Then
                Me.Text = "存货期初"
            End If
        End Set
    End Property
    Private _bType As Boolean

#End Region

#Region "private method code"
    ''' <summary>
    ''' Shows only the standard items that TS_ItemClicked handles, and labels the six custom buttons
    ''' as add row, insert row, delete row, set format, save format and save data.
    ''' </summary>
    Private Sub IniToolStrip()
        TS.T01_PrintPreview.Visible = True
        TS.T02_Export.Visible = True

        TS.T13_Filter.Visible = True

        TS.T17_Check.Visible = True

        TS.T20_Refresh.Visible = True
        TS.T21_Exit.Visible = True

        TS.TDefine1.Visible = True
        TS.TDefine1.Text = "增行"
        TS.TDefine2.Visible = True
        TS.TDefine2.Text = "插行"
        TS.TDefine3.Visible = True
        TS.TDefine3.Text = "删行"
        TS.TDefine4.Visible = True
        TS.TDefine4.Text = "设置格式"
        TS.TDefine5.Visible = True
        TS.TDefine5.Text = "保存格式"
        TS.TDefine6.Visible = True
        TS.TDefine6.Text = "保存数据"
    End Sub
    Private Sub IniDataGridView()
        ' Columns are declared in the designer and bound by name, so properties without a column
        ' stay hidden.
        dg1.AutoGenerateColumns = False

        Dim pn = BalanceInfo.PN()

        colInvCode.DataPropertyName = pn.A05_cInvCode
        colInvAddCode.DataPropertyName = pn.A06_cInvAddCode
        colInvName.DataPropertyName = pn.A07_cInvName
        colInvStd.DataPropertyName = pn.A08_cInvStd
        colInvCCode.DataPropertyName = pn.A09_cInvCCode
        colInvCName.DataPropertyName = pn.A10_cInvCName
        colInvDef1.DataPropertyName = pn.A11_cDef1_Inv
        colInvDef2.DataPropertyName = pn.A12_cDef2_Inv
        colInvDef3.DataPropertyName = pn.A13_cDef3_Inv
        colInvFree1.DataPropertyName = pn.A14_cFree1
        colInvFree2.DataPropertyName = pn.A15_cFree2
        colBatch.DataPropertyName = pn.A16_cBatch
        colMainComUnit.DataPropertyName = pn.A18_cComUnitName
        colAssComUnit.DataPropertyName = pn.A20_cAssComUnitName
        colChangeRate.DataPropertyName = pn.A21_iChangeRate
        colQuantity.DataPropertyName = pn.A22_iQuantity
        colNum.DataPropertyName = pn.A23_iNum
        colPrice.DataPropertyName = pn.A24_iPrice
        colMoney.DataPropertyName = pn.A25_iMoney

        ' Every column is locked first and the editable ones are then reopened; dg1_CellEnter
        ' later locks or unlocks the free item, batch and change-rate columns row by row.
        For Each pCol As DataGridViewColumn In dg1.Columns
            pCol.ReadOnly = True
        Next
        colInvCode.ReadOnly = False
        colInvFree1.ReadOnly = False
        colInvFree2.ReadOnly = False
        colBatch.ReadOnly = False
        colQuantity.ReadOnly = False
        colNum.ReadOnly = False
        colPrice.ReadOnly = False
        colMoney.ReadOnly = False

        ' Price and money are shown only for the inventory-accounting set; getTable and the import
        ' template apply the same rule.
        If bType = False Then
            dg1.Columns.Remove(colPrice)
            dg1.Columns.Remove(colMoney)
        End If

        dg1.ChangeColumnNameAsHeader()
        Define.Define.ChangeDataGridViewColumnByDefine(dg1)

        ' The key joins the form type name and bType, so the two sets keep separate layouts;
        ' TDefine5 saves under the same key.
        Dim strKey As String = Me.GetType.ToString() & "_" & bType
        DataGridSetting.DataGridSetting.Create.SettingDataGridView(strKey, "dg1", dg1)
    End Sub
    ''' <summary>
    ''' The code column gets an inventory picker that shows codes, and colInvCode_EndEdit then fills
    ''' the row from the inventory record; the two free item columns get pickers for define ids
    ''' Free01 and Free02.
    ''' </summary>
    Private Sub AddHandlers()
        ChooseForm.Base.Inventory.addHandlers(Me.colInvCode, ChooseForm.ShowWay.Code, True)
        AddHandler Me.colInvCode.EndEdit, AddressOf colInvCode_EndEdit
        ChooseForm.Base.Define.addHandlers(Me.colInvFree1, Constant.DefineId.Free01)
        ChooseForm.Base.Define.addHandlers(Me.colInvFree2, Constant.DefineId.Free02)
    End Sub
    ''' <summary>
    ''' Lists each warehouse as "(code)name", for example "(01)Main". ShowData and Save pass this
    ''' text to Functions.getCode to get the warehouse code back.
    ''' </summary>
    Private Sub ShowWh()
        Try
            ' DropDownList allows only listed entries, so the text always has the "(code)name"
            ' form.
            Me.cboWh.DropDownStyle = ComboBoxStyle.DropDownList
            Dim dal As New BLL.Base.BaseRecord
            Dim mdls As Model.Base.BaseRecord.InfoCollection = _
                dal.getInfoCollection(Constant.BaseRecordType.A01_仓库档案)

            Dim cDisplay As String
            For Each mdl In mdls
                cDisplay = "(" & mdl.A03_cCode & ")" & mdl.A04_cName
                cboWh.Items.Add(cDisplay)
            Next

            If cboWh.Items.Count <> 0 Then
                ' Setting SelectedIndex raises cboWh_SelectedIndexChanged, which runs ShowData
                ' before Load calls it again.
                cboWh.SelectedIndex = 0
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' Loads every balance of the current set and filters it in memory with "(cFilter) and
    ''' &lt;warehouse property&gt;='code'". With no filter and warehouse 01 this gives "(1=1) and
    ''' ...='01'".
    ''' </summary>
    Private Sub ShowData()
        Dim mdls As BalanceInfoCollection
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim dal As New BLL.Base.Inventory
            If bType = False Then
                mdls = dal.getSTBalance
            ElseIf bType = True Then
                mdls = dal.getIABalance
            End If

            Dim cWhCode As String = Functions.getCode(cboWh.Text)
            Dim pn = BalanceInfo.PN
            Dim cWhe = "(" & cFilter & ") and " & pn.A03_cWhCode & "='" & cWhCode & "'"
            ListHelper.Filter(mdls, cWhe)
            ' An empty result gets one blank row, so the grid always has a CurrentRow for the add,
            ' insert and delete buttons. On save, RemoveEmptyItem drops it if no inventory code
            ' was entered.
            If mdls.Count = 0 Then
                Dim mdl As New Model.Base.Inventory.BalanceInfo
                mdl.Nuke.A02_bType = bType
                mdl.AutoCompute = True

                mdls.Add(mdl)
            End If

            ' Loaded rows get AutoCompute, the same as rows made by the add, insert and import
            ' paths.
            For Each mdl In mdls
                mdl.AutoCompute = True
            Next

            dg1.DataSource = mdls

            ' The check flag is read with no command, outside any transaction. The caption becomes
            ' "弃审" when the set is already checked and "审核" when it is not. The grid is then
            ' locked whenever the set is checked.
            If bType = False Then
                TS.T17_Check.Text = IIf(Variable.InventoryBalance.HasCheck_STBalance(Nothing), "弃审", "审核")
            ElseIf bType = True Then
                TS.T17_Check.Text = IIf(Variable.InventoryBalance.HasCheck_IABalance(Nothing), "弃审", "审核")
            End If
            dg1.ReadOnly = IIf(TS.T17_Check.Text = "审核", False, True)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Order matters: columns are set up before binding, and the warehouse list is filled before
    ''' ShowData reads cboWh.Text.
    ''' </summary>
    Private Sub frmBalance_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        AddHandlers()

        IniToolStrip()
        IniDataGridView()
        ShowWh()
        ShowData()
    End Sub

    ''' <summary>
    ''' Writes the selected warehouse code onto every bound row, keeps rows with an inventory code,
    ''' validates them against the inventory master, and only then writes them. An exception shows a
    ''' message and stops the save.
    ''' </summary>
    Private Sub Save()
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim mdls As Model.Base.Inventory.BalanceInfoCollection = _
                dg1.DataSource
            For Each mdl In mdls
                mdl.Nuke.A03_cWhCode = Functions.getCode(cboWh.Text)
            Next
            mdls = RemoveEmptyItem(mdls)

            Dim dal As New BLL.Base.Inventory
            Dim InvColl As Model.Base.Inventory.InventoryInfoCollection = _
                dal.getInventoryInfoCollection

            If CheckData(mdls, InvColl) = True Then
                Update(mdls)
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Converts the bound collection to a table and renames its columns from property names to
    ''' display captions. That is why price and money are removed by their PM captions. Print and
    ''' export both use this table.
    ''' </summary>
    Private Function getTable() As DataTable
        Dim mdls As BalanceInfoCollection = dg1.DataSource
        getTable = Common.ConvertData.toTable(mdls, GetType(BalanceInfo))

        Dim mdlName = BalanceInfo.PN()
        Dim mdlMessage = BalanceInfo.PM()
        PropertyName.PropertyName.ChangeDataColumnName(getTable.Columns, mdlName, mdlMessage)

        If bType = False Then
            getTable.Columns.Remove(mdlMessage.A24_iPrice)
            getTable.Columns.Remove(mdlMessage.A25_iMoney)
        End If

        Define.Define.ChangeDataColumnByDefine(getTable)
    End Function
#End Region

#Region "public method code"
    ''' <summary>
    ''' Sums the inventory-accounting balances (bType True) into IA_InventoryTotal, one row per
    ''' warehouse, inventory, free items and batch, with year and month 0. Begin and current columns
    ''' get the same sums. Price is rounded money divided by rounded quantity, to 4 places: quantity
    ''' 3 and money 10 give 3.3333. It runs on the caller's command, so it joins the check
    ''' transaction.
    ''' </summary>
    Private Sub CopyToIATotal(Optional cmd As DbCommand = Nothing)
        Dim pSQL As String

        pSQL = "Insert into IA_InventoryTotal(iYear,iMonth,cWhCode,cInvCode,cFree1,cFree2,cBatch,iBeginQuantity,iBeginMoney,iQuantity,iPrice,iMoney)" _
            & "select 0,0,cWhCode,cInvCode,cFree1,cFree2,cBatch," _
            & "Round(sum(iQuantity),4),Round(sum(iMoney),2)," _
            & "Round(sum(iQuantity),4),Round(Round(sum(iMoney),2)/Round(sum(iQuantity),4),4),Round(sum(iMoney),2)" _
            & " from InventoryBalance" _
            & " where bType=" & Common.DataBase.getBoolean(True) _
            & " Group by cWhCode,cInvCode,cFree1,cFree2,cBatch"

        Common.DataBase.execCmd(pSQL, cmd)
    End Sub
#End Region

    Private Sub TS_ItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        '===========================
        Me.dg1.EndEdit()
        '===========================
        Select Case e.ClickedItem.Name
            Case TS.T01_PrintPreview.Name
                If dg1.RowCount = 0 Then
                    Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If

                Try
                    ' Uses the same type-and-bType key as the grid layout, so each set has its own
                    ' print template.
                    Dim cTable As String = Me.GetType.ToString & "_" & bType
                    Print.Preview.Begin(cTable, Nothing, getTable)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.T02_Export.Name
                If dg1.RowCount = 0 Then
                    Common.Debug.myMsg("没有数据", "提示")
                    Exit Sub
                End If

                Try
                    ExportExcel.DataToExcel.toExcel(getTable)
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.TDefine1.Name
                '增行
                If dg1.CurrentRow Is Nothing Then
                    Exit Sub
                End If

                Dim mdl_CurrentRow As BalanceInfo = dg1.CurrentRow.DataBoundItem
                Dim mdls As BalanceInfoCollection = dg1.DataSource
                ' The new row carries the form's bType and is appended at the end; rebinding makes
                ' it appear in the grid.
                Dim mdl As New BalanceInfo
                mdl.Nuke.A02_bType = bType
                mdl.AutoCompute = True
                mdls.Add(mdl)

                dg1.RebindDataSource()
            Case TS.TDefine2.Name
                '插行
                If dg1.CurrentRow Is Nothing Then
                    Exit Sub
                End If

                Dim mdl_CurrentRow As BalanceInfo = dg1.CurrentRow.DataBoundItem
                Dim mdls As BalanceInfoCollection = dg1.DataSource
                Dim mdl As New BalanceInfo
                mdl.Nuke.A02_bType = bType
                mdl.AutoCompute = True
                ' Inserts at the current row's index and pushes that row down: with the cursor on
                ' index 2, the new row takes index 2.
                mdls.Insert(dg1.CurrentRow.Index, mdl)

                dg1.RebindDataSource()
            Case TS.TDefine3.Name
                '删行
                If dg1.CurrentRow Is Nothing Then
                    Exit Sub
                End If

                If Common.Functions.Speer("确认要删除该行存货期初吗?", "提示") = MsgBoxResult.No Then
                    Exit Sub
                End If

                Try
                    Dim mdls As BalanceInfoCollection = dg1.DataSource
                    Dim mdl As BalanceInfo = dg1.CurrentRow.DataBoundItem
                    Dim bll As New BLL.Base.Inventory

                    ' The database row is deleted by Id first, and the row leaves the grid only
                    ' when that returns Success.
                    If bll.DeleteBalanceInfo(mdl.A01_Id) = ExecResult.Success Then
                        mdls.Remove(mdl)
                        dg1.RebindDataSource()
                    End If
                Catch ex As Exception
                    Common.Debug.myMsg(ex.Message, "提示")
                End Try
            Case TS.TDefine4.Name
                dg1.SettingColumns()
            Case TS.TDefine5.Name
                '保存格式
                Dim strKey As String = Me.GetType.ToString() & "_" & bType
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(strKey, "dg1", dg1)
            Case TS.TDefine6.Name
                ' Saving is allowed only while the set is unchecked (caption "审核").
                If TS.T17_Check.Text = "审核" Then
                    Save()
                End If
            Case TS.T17_Check.Name
                ' Refreshes first, so the toggle acts on the check state now stored in the
                ' database rather than on a stale caption.
                ShowData()

                Dim cmd = Common.DataBase.DBProviderFactory.CreateCommand
                cmd.Connection = Common.DataBase.Conn
                Dim trans As DbTransaction = Nothing

                Try
                    Me.Cursor = Cursors.WaitCursor
                    Common.DataBase.Conn.Open()
                    trans = Common.DataBase.Conn.BeginTransaction()
                    cmd.Transaction = trans

                    ' Stock set: checking sets the flag and rebuilds current stock. Unchecking is
                    ' refused while stock vouchers exist, and otherwise clears the flag and
                    ' rebuilds stock again. Inventory-accounting set: checking sets the flag and
                    ' copies totals. Unchecking is refused once accounting detail rows exist, and
                    ' otherwise clears the flag and deletes the totals. A refused request still
                    ' commits, with nothing changed.
                    If bType = False Then
                        If TS.T17_Check.Text = "审核" Then
                            Variable.InventoryBalance.HasCheck_STBalance(cmd) = True
                            DAL.ST.CurrentStock.Create().ResetStock(cmd)
                        ElseIf TS.T17_Check.Text = "弃审" Then
                            If DAL.Order.CommonOrder.Order.Create().ExistStockVouch(cmd) = True Then
                                Common.Debug.myMsg("已经存在出入库单", "提示")
                            Else
                                Variable.InventoryBalance.HasCheck_STBalance(cmd) = False
                                DAL.ST.CurrentStock.Create().ResetStock(cmd)
                            End If
                        End If
                    ElseIf bType = True Then
                        If TS.T17_Check.Text = "审核" Then
                            Variable.InventoryBalance.HasCheck_IABalance(cmd) = True
                            CopyToIATotal(cmd)
                        ElseIf TS.T17_Check.Text = "弃审" Then
                            If DAL.IA.Detail.Create().ExitRow(cmd) = True Then
                                Common.Debug.myMsg("存货核算已经记帐", "提示")
                            Else
                                Variable.InventoryBalance.HasCheck_IABalance(cmd) = False
                                DAL.IA.Total.Create().Delete(cmd)
                            End If
                        End If
                    End If

                    trans.Commit()
                    ' Clearing trans after commit stops the Catch block from rolling back work
                    ' already committed.
                    trans = Nothing

                    ShowData()
                Catch ex As Exception
                    If Not trans Is Nothing Then
                        trans.Rollback()
                    End If
                    Common.Debug.myMsg(ex.Message, "提示")
                Finally
                    ' The shared connection is closed on every path, including refusal and
                    ' exception.
                    Common.DataBase.Conn.Close()
                    Me.Cursor = Cursors.Default
                End Try

                ' For the stock set this second reset runs after the transaction and outside it,
                ' whether the toggle succeeded, was refused or failed.
                If bType = False Then
                    Dim ClsStock As New BLL.ST.Stock
                    ClsStock.ResetStock()
                End If
            Case TS.T13_Filter.Name
                Dim cFilterID As String = Me.GetType.ToString & "_" & bType
                ' The filter dialog works on display captions, with Id and bType removed. Replace
                ' maps the returned expression back to property names for cFilter. An empty result
                ' keeps the previous filter.
                Dim tbl = Common.ConvertData.toTable(GetType(Model.Base.Inventory.BalanceInfo))
                Dim mdl As Model.Base.Inventory.BalanceInfo.PropertyName = Model.Base.Inventory.BalanceInfo.PN()
                Dim col As Model.Base.Inventory.BalanceInfo.PropertyName = Model.Base.Inventory.BalanceInfo.PM()
                PropertyName.PropertyName.ChangeDataColumnName(tbl.Columns, mdl, col)
                tbl.Columns.Remove(col.A01_Id)
                tbl.Columns.Remove(col.A02_bType)
                Dim cFilter_String As String = QueryForm.Query.FilterString_forModel(cFilterID, tbl)
                If cFilter_String <> "" Then
                    Me.cFilter = PropertyName.PropertyName.Replace(cFilter_String, col, mdl)
                    Me.ShowData()
                End If
            Case TS.T20_Refresh.Name
                ShowData()
            Case TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Builds a new collection of rows whose warehouse and inventory codes are both non-blank; the
    ''' bound collection is left as it is, so blank rows stay in the grid.
    ''' </summary>
    Private Function RemoveEmptyItem(mdls As BalanceInfoCollection) As BalanceInfoCollection
        RemoveEmptyItem = New BalanceInfoCollection
        For Each mdl In mdls
            If Trim(mdl.Nuke.A03_cWhCode) <> "" And _
                Trim(mdl.Nuke.A05_cInvCode) <> "" Then
                RemoveEmptyItem.Add(mdl)
            End If
        Next
    End Function
    ''' <summary>
    ''' Stops at the first failing row, shows its message and returns False. An empty collection
    ''' also fails. When the inventory is in the master, free item 1, free item 2 and batch must be
    ''' filled exactly when the inventory enables them.
    ''' </summary>
    Private Function CheckData( _
            mdls As Model.Base.Inventory.BalanceInfoCollection, _
            InvColl As Model.Base.Inventory.InventoryInfoCollection) As Boolean
        CheckData = True
        If mdls.Count = 0 Then
            Common.Debug.myMsg("没有完整数据", "提示")
            CheckData = False
            Exit Function
        End If

        For Each mdl In mdls
            Dim Info As Model.Base.Inventory.InventoryInfo = InvColl.byInvCode(mdl.A05_cInvCode)
            If Not Info Is Nothing Then
                If Info.A31_bFree1 = True And mdl.A14_cFree1 = "" Then
                    Common.Debug.myMsg("存货[" & mdl.A05_cInvCode & "]的[" & colInvFree1.HeaderText & "]不能为空", "提示")
                    CheckData = False
                    Exit For
                ElseIf Info.A31_bFree1 = False And mdl.A14_cFree1 <> "" Then
                    Common.Debug.myMsg("存货[" & mdl.A05_cInvCode & "]的[" & colInvFree1.HeaderText & "]必须为空", "提示")
                    CheckData = False
                    Exit For
                End If

                If Info.A32_bFree2 = True And mdl.A15_cFree2 = "" Then
                    Common.Debug.myMsg("存货[" & mdl.A05_cInvCode & "]的[" & colInvFree2.HeaderText & "]不能为空", "提示")
                    CheckData = False
                    Exit For
                ElseIf Info.A32_bFree2 = False And mdl.A15_cFree2 <> "" Then
                    Common.Debug.myMsg("存货[" & mdl.A05_cInvCode & "]的[" & colInvFree2.HeaderText & "]必须为空", "提示")
                    CheckData = False
                    Exit For
                End If

                If Info.A28_bBatch = True And mdl.A16_cBatch = "" Then
                    Common.Debug.myMsg("存货[" & mdl.A05_cInvCode & "]的[" & colBatch.HeaderText & "]不能为空", "提示")
                    CheckData = False
                    Exit For
                ElseIf Info.A28_bBatch = False And mdl.A16_cBatch <> "" Then
                    Common.Debug.myMsg("存货[" & mdl.A05_cInvCode & "]的[" & colBatch.HeaderText & "]必须为空", "提示")
                    CheckData = False
                    Exit For
                End If
            End If

            ' These checks run for every row, whether or not its code was found. A zero quantity
            ' fails, but a negative quantity passes.
            If mdl.Nuke.A19_cAssComUnitCode = "" Then
                Common.Debug.myMsg("[" & colAssComUnit.HeaderText & "]不能为空", "提示")
                CheckData = False
                Exit For
            ElseIf mdl.Nuke.A22_iQuantity = 0 Then
                Common.Debug.myMsg("[" & colQuantity.HeaderText & "]不能为零", "提示")
                CheckData = False
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Rows with a non-zero Id are updated, and the others are inserted. After each insert the
    ''' largest Id for that bType is read back into the row, so the next save updates it instead of
    ''' inserting it again.
    ''' </summary>
    Private Sub Update(mdls As BalanceInfoCollection)
        Dim bll As New BLL.Base.Inventory
        For Each mdl In mdls
            If mdl.Nuke.A01_Id <> 0 Then
                bll.UpdateBalanceInfo(mdl)
            Else
                If bll.InsertBalanceInfo(mdl) = ExecResult.Success Then
                    mdl.A01_Id = bll.getInvBalanceMaxId(mdl.A02_bType)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Looks up the edited code in the full inventory master, which is fetched again on each edit.
    ''' Service items are rejected as if the code were unknown. A found item fills the descriptive
    ''' and unit fields, using its stock unit as the assist unit. An unknown code clears the code
    ''' and all those fields and sets the change rate to 0, so RemoveEmptyItem drops the row on
    ''' save.
    ''' </summary>
    Private Sub colInvCode_EndEdit(sender As Object, e As EventArgs)
        Try
            Dim pRow As DataGridViewRow = dg1.CurrentRow
            Dim mdl As BalanceInfo = pRow.DataBoundItem

            Dim cEditZoom As Control.DataGridViewZoomColumn = sender
            Dim cInvCode As String
            cInvCode = ConvertData.tostr(cEditZoom.Text, True)

            Dim dal As New BLL.Base.Inventory
            Dim InvColl As Model.Base.Inventory.InventoryInfoCollection = _
                dal.getInventoryInfoCollection
            Dim Info As Model.Base.Inventory.InventoryInfo = InvColl.byInvCode(cInvCode)
            Dim cusDal As New BLL.Base.CustomerVendor
            If Not Info Is Nothing Then
                If Info.A21_bService = True Then '服务费不能录入 
                    Common.Debug.myMsg("非法录入", "提示")
                    Info = Nothing
                End If
            End If

            If Not Info Is Nothing Then
                mdl.A06_cInvAddCode = Info.A02_cInvAddCode
                mdl.A07_cInvName = Info.A03_cInvName
                mdl.A08_cInvStd = Info.A04_cInvStd
                mdl.A09_cInvCCode = Info.A05_cInvCCode
                mdl.A10_cInvCName = Info.A06_cInvCName
                mdl.A11_cDef1_Inv = Info.A33_cDef1_Inv
                mdl.A12_cDef2_Inv = Info.A34_cDef2_Inv
                mdl.A13_cDef3_Inv = Info.A35_cDef3_Inv

                mdl.A17_cComUnitCode = Info.A10_cComUnitCode
                mdl.A18_cComUnitName = Info.A11_cComUnitName
                mdl.A19_cAssComUnitCode = Info.A18_cSTComUnitCode
                mdl.A20_cAssComUnitName = Info.A19_cSTComUnitName
                mdl.A21_iChangeRate = Info.A20_iSTComUnitRate
            Else
                mdl.A05_cInvCode = ""
                mdl.A06_cInvAddCode = ""
                mdl.A07_cInvName = ""
                mdl.A08_cInvStd = ""
                mdl.A09_cInvCCode = ""
                mdl.A10_cInvCName = ""
                mdl.A11_cDef1_Inv = ""
                mdl.A12_cDef2_Inv = ""
                mdl.A13_cDef3_Inv = ""

                mdl.A17_cComUnitCode = ""
                mdl.A18_cComUnitName = ""
                mdl.A19_cAssComUnitCode = ""
                mdl.A20_cAssComUnitName = ""
                mdl.A21_iChangeRate = 0
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

    Private Sub dg1_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEnter
        '===========================================
        ' 更改背景色，防止频闪
        '===========================================
        Dim pColumn As DataGridViewColumn = dg1.Columns(e.ColumnIndex)
        Dim pCell As DataGridViewCell = dg1(e.ColumnIndex, e.RowIndex)

        Dim mdl As BalanceInfo = dg1.Rows(e.RowIndex).DataBoundItem
        ' Mono enters the first cell while it binds, before the row holds its item.
        If mdl Is Nothing Then Exit Sub
        Dim dal As New BLL.Base.Inventory
        Dim Info As InventoryInfo = dal.getInventoryInfoCollection.byInvCode(mdl.A05_cInvCode)

        ' ReadOnly applies to the whole column, but it is recalculated on every cell entry, so in
        ' effect it follows the current row's inventory. The change rate is editable only when
        ' A09_iComGroupType is non-zero, and free items and batch only when the inventory enables
        ' them. An unknown code locks all four.
        If pColumn Is colChangeRate Then
            If Not Info Is Nothing Then
                pColumn.ReadOnly = (Info.A09_iComGroupType = 0)
            Else
                pColumn.ReadOnly = True
            End If
        ElseIf pColumn Is colInvFree1 Then
            If Info Is Nothing Then
                pColumn.ReadOnly = True
            ElseIf Info.A31_bFree1 = True Then
                pColumn.ReadOnly = False
            Else
                pColumn.ReadOnly = True
            End If
        ElseIf pColumn Is colInvFree2 Then
            If Info Is Nothing Then
                pColumn.ReadOnly = True
            ElseIf Info.A32_bFree2 = True Then
                pColumn.ReadOnly = False
            Else
                pColumn.ReadOnly = True
            End If
        ElseIf pColumn Is colBatch Then
            If Info Is Nothing Then
                pColumn.ReadOnly = True
            ElseIf Info.A28_bBatch = True Then
                pColumn.ReadOnly = False
            Else
                pColumn.ReadOnly = True
            End If
        End If

        ' Selects only the entered cell. Locked cells use a white-on-black selection, so they do
        ' not look editable.
        For Each pSelectedCell As DataGridViewCell In dg1.SelectedCells
            pSelectedCell.Selected = False
        Next
        pCell.Selected = True

        dg1.DefaultCellStyle.SelectionBackColor = IIf(pColumn.ReadOnly, Color.White, SystemColors.Highlight)
        dg1.DefaultCellStyle.SelectionForeColor = IIf(pColumn.ReadOnly, Color.Black, Color.White)
    End Sub

    Private Sub cboWh_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboWh.SelectedIndexChanged
        ' Switching warehouse reloads from the database, and unsaved edits are discarded.
        ShowData()
    End Sub

    Private Sub btnExportTemplate_Click(sender As System.Object, e As System.EventArgs) Handles btnExportTemplate.Click
        Try
            Dim tbl As New DataTable
            ' These headers are the column names btnInputData_Click reads, and the price column is
            ' added only for the inventory-accounting set.
            tbl.Columns.Add("仓库编码")
            tbl.Columns.Add("存货编码")
            tbl.Columns.Add("自由项1")
            tbl.Columns.Add("自由项2")
            tbl.Columns.Add("批号")
            tbl.Columns.Add("数量", GetType(Double))
            If bType = True Then
                tbl.Columns.Add("单价", GetType(Double))
            End If

            ExportExcel.DataToExcel.toExcel(tbl)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Sub

    Private Sub btnInputData_Click(sender As System.Object, e As System.EventArgs) Handles btnInputData.Click
        If Functions.Speer("导入数据之前将刷新当前期初数据，如有未保存的期初数据将会丢失，是否继续？", "提示") = MsgBoxResult.No Then
            Exit Sub
        End If

        ' Refreshing both warns about lost edits and updates the caption that the check test below
        ' relies on.
        ShowData()

        If TS.T17_Check.Text = "弃审" Then
            Common.Debug.myMsg("期初已经审核", "提示")
            Exit Sub
        End If

        ' Each sheet row supplies its own warehouse code; the combo box selection is not used
        ' here.
        Dim table As DataTable = ExportExcel.ExcelToData.toData()
        If table Is Nothing Then
            Common.Debug.myMsg("没有数据", "提示")
            Exit Sub
        ElseIf table.Rows.Count = 0 Then
            Common.Debug.myMsg("没有数据", "提示")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim cmd = Common.DataBase.DBProviderFactory.CreateCommand
        cmd.Connection = Common.DataBase.Conn

        Dim trans As DbTransaction = Nothing
        ' All rows are inserted in one transaction. The first invalid row throws and rolls back
        ' every insert, so an import either loads the whole sheet or nothing.
        Try
            Common.DataBase.Conn.Open()
            trans = Common.DataBase.Conn.BeginTransaction()
            cmd.Transaction = trans

            ' The inventory master is read on the transaction's command, so it shares the open
            ' connection.
            Dim invColl = DAL.Base.Inventory.Inventory.Create.Query(cmd)

            For Each r As DataRow In table.Rows
                Dim pMdl As New BalanceInfo
                pMdl.AutoCompute = True
                pMdl.Nuke.A02_bType = bType
                pMdl.Nuke.A03_cWhCode = ConvertData.tostr(r("仓库编码"), True)
                pMdl.Nuke.A05_cInvCode = ConvertData.tostr(r("存货编码"), True)
                pMdl.Nuke.A14_cFree1 = ConvertData.tostr(r("自由项1"), True)
                pMdl.Nuke.A15_cFree2 = ConvertData.tostr(r("自由项2"), True)
                pMdl.Nuke.A16_cBatch = ConvertData.tostr(r("批号"), True)
                pMdl.Nuke.A22_iQuantity = ConvertData.todbl(r("数量"))

                If bType = True Then
                    pMdl.Nuke.A24_iPrice = ConvertData.todbl(r("单价"))
                    ' For the inventory-accounting set, a price of zero or less rejects the
                    ' import.
                    If pMdl.Nuke.A24_iPrice <= 0 Then
                        Throw New Exception("单价不正确")
                    End If
                End If

                Dim invMdl = invColl.byInvCode(pMdl.Nuke.A05_cInvCode)
                If invMdl Is Nothing Then
                    Throw New Exception("存货[" & pMdl.Nuke.A05_cInvCode & "]不存在")
                ElseIf invMdl.Nuke.A31_bFree1 = True And pMdl.Nuke.A14_cFree1 = "" Then
                    Throw New Exception("存货[" & pMdl.Nuke.A05_cInvCode & "]的自由项1不能为空")
                ElseIf invMdl.Nuke.A31_bFree1 = False And pMdl.Nuke.A14_cFree1 <> "" Then
                    Throw New Exception("存货[" & pMdl.Nuke.A05_cInvCode & "]的自由项1必须为空")
                End If

                If invMdl.Nuke.A32_bFree2 = True And pMdl.Nuke.A15_cFree2 = "" Then
                    Throw New Exception("存货[" & pMdl.Nuke.A05_cInvCode & "]的自由项2不能为空")
                ElseIf invMdl.Nuke.A32_bFree2 = False And pMdl.Nuke.A15_cFree2 <> "" Then
                    Throw New Exception("存货[" & pMdl.Nuke.A05_cInvCode & "]的自由项2必须为空")
                End If

                If invMdl.Nuke.A28_bBatch = True And pMdl.Nuke.A16_cBatch = "" Then
                    Throw New Exception("存货[" & pMdl.Nuke.A05_cInvCode & "]的批号不能为空")
                ElseIf invMdl.Nuke.A28_bBatch = False And pMdl.Nuke.A16_cBatch <> "" Then
                    Throw New Exception("存货[" & pMdl.Nuke.A05_cInvCode & "]的批号必须为空")
                End If

                ' Assist unit and change rate come from the inventory's stock unit, the same way
                ' colInvCode_EndEdit sets them.
                pMdl.Nuke.A19_cAssComUnitCode = invMdl.A18_cSTComUnitCode
                pMdl.Nuke.A21_iChangeRate = invMdl.A20_iSTComUnitRate

                DAL.Base.Inventory.InventoryBalance.Create.Insert(pMdl, cmd)
            Next
            trans.Commit()

            Common.Debug.myMsg("导入成功", "提示")
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            ' Rollback runs after the message is shown; trans is still Nothing if the connection
            ' or transaction failed to start.
            If Not trans Is Nothing Then
                trans.Rollback()
            End If
        Finally
            Common.DataBase.Conn.Close()
            Me.Cursor = Cursors.Default
        End Try

        ' Reloads after success or failure, so the grid shows what is actually stored.
        ShowData()
    End Sub
End Class
