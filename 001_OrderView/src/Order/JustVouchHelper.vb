' Drives a voucher form whose header holds code, date, department, person, memo, define and audit
' fields, and whose grid holds warehouse, inventory, batch and money lines. IniControl runs first.
' It shows the full toolbar and then hides what the logged-in user may not use. It also removes
' define boxes and columns that are switched off, and later checks rely on that removal. ShowData
' and CurrentOrder map between an AnOrderInfo and the controls in opposite directions. The detail
' list may carry one row whose inventory code is 合计 (total): AddOrComputeTotalRow keeps it up to
' date, and DeleteEmptyRow strips it, along with blank rows, before data is checked or saved.
Option Strict On
Imports Model
Imports Model.Order.JustVouch
Imports ChooseForm
Imports ChooseForm.Base
Imports ChooseForm.Other

Namespace Order
    Friend Class JustVouchHelper
        ''' <summary>
        ''' The only field: every method reads and writes controls on this form, so all state lives
        ''' there and none is kept in the helper.
        ''' </summary>
        Private frm As JustVouch

        Sub New(ByVal frm As JustVouch)
            Me.frm = frm
        End Sub

#Region "ControlInit"

        ''' <summary>
        ''' The permission key is "&lt;module name&gt;-&lt;order name&gt;", built from the same
        ''' voucher type used elsewhere in this class.
        ''' </summary>
        Private Sub IniToolStrip_byPower()
            With frm.TS
                Dim module_id As String = Constant.VouchType.ModuleId(Constant.VouchType.A25_存货调整单)
                Dim module_name As String = Constant.ModuleId.toModuleName(module_id)
                Dim order_name As String = Constant.VouchType.getOrderName(Constant.VouchType.A25_存货调整单)
                Dim function_name As String = module_name & "-" & order_name

                ' One CanEdit answer hides the add, change, delete, save and cancel buttons and
                ' the three row buttons together, so a read-only user keeps only viewing,
                ' navigation and export.
                If User.User.Create.CanEdit(User.LoginInfo.UserName, function_name) = False Then
                    .T03_Add.Visible = False
                    .T04_Change.Visible = False
                    .T05_Delete.Visible = False
                    .T06_Save.Visible = False
                    .T07_Cancel.Visible = False
                    .T14_AddRow.Visible = False
                    .T15_InsertRow.Visible = False
                    .T16_DeleteRow.Visible = False
                End If

                '弃审-权限
                .T17_Check.Visible = User.User.Create.CanCheck(User.LoginInfo.UserName, function_name)
                ' IniToolStrip never makes T19_Close visible, so this permission check alone
                ' decides whether it appears.
                .T19_Close.Visible = User.User.Create.CanClose(User.LoginInfo.UserName, function_name)
            End With
        End Sub

        ''' <summary>
        ''' Shows the full button set first and only then applies permissions, so
        ''' IniToolStrip_byPower can hide what is shown here; calling them the other way round would
        ''' re-show buttons the user may not use.
        ''' </summary>
        Private Sub IniToolStrip()
            With frm.TS
                .T01_PrintPreview.Visible = True
                .T02_Export.Visible = True

                .T03_Add.Visible = True
                .T04_Change.Visible = True
                .T05_Delete.Visible = True
                .T06_Save.Visible = True
                .T07_Cancel.Visible = True

                .T08_First.Visible = True
                .T09_Previous.Visible = True
                .T10_Next.Visible = True
                .T11_Last.Visible = True
                .T12_Place.Visible = True

                .T14_AddRow.Visible = True
                .T15_InsertRow.Visible = True
                .T16_DeleteRow.Visible = True

                .T17_Check.Visible = True
                .T20_Refresh.Visible = True
                .T21_Exit.Visible = True

            End With

            IniToolStrip_byPower()

        End Sub

        Private Sub IniDataGridViewColumn()
            frm.dg1.Text = "表格控件"

            ' Column names are set from the header text so a column can be found by its visible
            ' caption; IniControl repeats this after define captions replace some headers.
            For Each col As DataGridViewColumn In frm.dg1.Columns
                col.Name = col.HeaderText
            Next

            ' With auto-generation off only the designer's columns appear, and each one binds
            ' through DataPropertyName to the OrdersInfo property whose name PN supplies.
            frm.dg1.AutoGenerateColumns = False

            With OrdersInfo.PN
                frm.colWhName.DataPropertyName = .B03_cWhName
                frm.colInvCode.DataPropertyName = .B04_cInvCode
                frm.colInvAddCode.DataPropertyName = .B05_cInvAddCode

                frm.colInvName.DataPropertyName = .B06_cInvName
                frm.colInvStd.DataPropertyName = .B07_cInvStd

                frm.colInvCCode.DataPropertyName = .B08_cInvCCode
                frm.colInvCName.DataPropertyName = .B09_cInvCName
                frm.colInvDef1.DataPropertyName = .B10_cDef1_Inv
                frm.colInvDef2.DataPropertyName = .B11_cDef2_Inv
                frm.colInvDef3.DataPropertyName = .B12_cDef3_Inv

                frm.colInvFree1.DataPropertyName = .B13_cFree1
                frm.colInvFree2.DataPropertyName = .B14_cFree2
                frm.colBatch.DataPropertyName = .B15_cBatch
                frm.colMainComUnit.DataPropertyName = .B17_cComUnitName

                frm.colMoney.DataPropertyName = .B18_iMoney

                frm.colDef1.DataPropertyName = .B19_cDef1_D
                frm.colDef2.DataPropertyName = .B20_cDef2_D
                frm.colDef3.DataPropertyName = .B21_cDef3_D
                frm.colDef4.DataPropertyName = .B22_cDef4_D
                frm.colDef5.DataPropertyName = .B23_cDef5_D

            End With

        End Sub

        ''' <summary>
        ''' Must run before the other methods. It removes unused define boxes from pnl and unused
        ''' define columns from dg1, and CheckData later treats a box missing from pnl as valid.
        ''' </summary>
        Public Sub IniControl()
            Dim order_name As String
            Dim order_id As String
            order_id = Model.Constant.VouchType.A25_存货调整单
            frm.Text = Model.Constant.VouchType.getOrderName(order_id)

            IniToolStrip()
            IniDataGridViewColumn()

            order_name = Model.Constant.VouchType.getOrderName(order_id)
            ' The window title is set unconditionally, but the header label keeps its designer
            ' text when the order name comes back empty.
            If order_name <> "" Then
                frm.lblDefHeader.Text = order_name
            End If

            '利用define设置标题、是否启用
            Dim b As New BLL.Other.Define
            ' Each caption or header text comes from DefineByName, always called with Nothing as
            ' its second argument.
            frm.txtDef1.Caption = b.DefineByName(Model.Constant.DefineId.M01, Nothing)
            frm.txtDef2.Caption = b.DefineByName(Model.Constant.DefineId.M02, Nothing)
            frm.txtDef3.Caption = b.DefineByName(Model.Constant.DefineId.M03, Nothing)
            frm.txtDef4.Caption = b.DefineByName(Model.Constant.DefineId.M04, Nothing)
            frm.txtDef5.Caption = b.DefineByName(Model.Constant.DefineId.M05, Nothing)

            frm.colInvDef1.HeaderText = b.DefineByName(Model.Constant.DefineId.Inv01, Nothing)
            frm.colInvDef2.HeaderText = b.DefineByName(Model.Constant.DefineId.Inv02, Nothing)
            frm.colInvDef3.HeaderText = b.DefineByName(Model.Constant.DefineId.Inv03, Nothing)

            frm.colInvFree1.HeaderText = b.DefineByName(Model.Constant.DefineId.Free01, Nothing)
            frm.colInvFree2.HeaderText = b.DefineByName(Model.Constant.DefineId.Free02, Nothing)

            frm.colDef1.HeaderText = b.DefineByName(Model.Constant.DefineId.D01, Nothing)
            frm.colDef2.HeaderText = b.DefineByName(Model.Constant.DefineId.D02, Nothing)
            frm.colDef3.HeaderText = b.DefineByName(Model.Constant.DefineId.D03, Nothing)
            frm.colDef4.HeaderText = b.DefineByName(Model.Constant.DefineId.D04, Nothing)
            frm.colDef5.HeaderText = b.DefineByName(Model.Constant.DefineId.D05, Nothing)


            ' Renamed again because header texts just changed, keeping each column's Name equal to
            ' the caption now shown.
            For Each col As DataGridViewColumn In frm.dg1.Columns
                col.Name = col.HeaderText
            Next

            ' Unused header defines are removed from pnl rather than hidden, so they are never
            ' required by CheckData(txt, bCheckType).
            If Not b.isUse(Model.Constant.DefineId.M01) Then
                frm.pnl.Controls.Remove(frm.txtDef1)
            End If

            If Not b.isUse(Model.Constant.DefineId.M02) Then
                frm.pnl.Controls.Remove(frm.txtDef2)
            End If

            If Not b.isUse(Model.Constant.DefineId.M03) Then
                frm.pnl.Controls.Remove(frm.txtDef3)
            End If

            If Not b.isUse(Model.Constant.DefineId.M04) Then
                frm.pnl.Controls.Remove(frm.txtDef4)
            End If

            If Not b.isUse(Model.Constant.DefineId.M05) Then
                frm.pnl.Controls.Remove(frm.txtDef5)
            End If

            ' Unused grid defines are removed from dg1.Columns, so they neither display nor accept
            ' input.
            If Not b.isUse(Model.Constant.DefineId.Inv01) Then
                frm.dg1.Columns.Remove(frm.colInvDef1)
            End If

            If Not b.isUse(Model.Constant.DefineId.Inv02) Then
                frm.dg1.Columns.Remove(frm.colInvDef2)
            End If

            If Not b.isUse(Model.Constant.DefineId.Inv03) Then
                frm.dg1.Columns.Remove(frm.colInvDef3)
            End If

            If Not b.isUse(Model.Constant.DefineId.Free01) Then
                frm.dg1.Columns.Remove(frm.colInvFree1)
            End If

            If Not b.isUse(Model.Constant.DefineId.Free02) Then
                frm.dg1.Columns.Remove(frm.colInvFree2)
            End If

            If Not b.isUse(Model.Constant.DefineId.D01) Then
                frm.dg1.Columns.Remove(frm.colDef1)
            End If

            If Not b.isUse(Model.Constant.DefineId.D02) Then
                frm.dg1.Columns.Remove(frm.colDef2)
            End If

            If Not b.isUse(Model.Constant.DefineId.D03) Then
                frm.dg1.Columns.Remove(frm.colDef3)
            End If

            If Not b.isUse(Model.Constant.DefineId.D04) Then
                frm.dg1.Columns.Remove(frm.colDef4)
            End If

            If Not b.isUse(Model.Constant.DefineId.D05) Then
                frm.dg1.Columns.Remove(frm.colDef5)
            End If

        End Sub
#End Region

#Region "ClearData"
        ''' <summary>
        ''' Clears both Text and Value on the department and person boxes, so a code cannot remain
        ''' behind blank text.
        ''' </summary>
        Public Sub ClearData()

            frm.txtCode.Text = ""
            frm.txtDate.Text = ""
            frm.txtDepName.Text = ""
            frm.txtDepName.Value = ""
            frm.txtPsnName.Text = ""
            frm.txtPsnName.Value = ""
            frm.txtMemo.Text = ""

            frm.txtDef1.Text = ""
            frm.txtDef2.Text = ""
            frm.txtDef3.Text = ""
            frm.txtDef4.Text = ""
            frm.txtDef5.Text = ""

            frm.txtMaker.Text = ""
            frm.txtChecker.Text = ""
            frm.txtCheckDate.Text = ""
            frm.txtAccounter.Text = ""
            frm.txtAccountDate.Text = ""
            frm.txtStock.Text = ""
            frm.txtMinStock.Text = ""
            frm.txtMaxStock.Text = ""

            ' Binds five blank rows for the user to type into; no total row is added, and
            ' DeleteEmptyRow drops any row still left without an inventory code.
            Dim bs As New OrdersInfoCollection
            For i As Integer = 1 To 5
                bs.Add(New OrdersInfo)
            Next
            frm.dg1.DataSource = bs

        End Sub
#End Region

#Region "EditEnable"
        ''' <summary>
        ''' bAdd is True for a new voucher: the code can then be typed, while it stays locked when
        ''' an existing voucher is being changed.
        ''' </summary>
        Public Sub eblTrue(ByVal bAdd As Boolean)
            frm.txtCode.Focus()

            frm.txtCode.Enabled = bAdd
            frm.txtDate.Enabled = True
            frm.txtDepName.Enabled = True
            frm.txtPsnName.Enabled = True

            frm.txtMemo.Enabled = True

            frm.txtDef1.Enabled = True
            frm.txtDef2.Enabled = True
            frm.txtDef3.Enabled = True
            frm.txtDef4.Enabled = True
            frm.txtDef5.Enabled = True

            ' The grid is opened for editing, then the columns filled from the inventory record
            ' (add code, name, spec, class, inventory defines, unit) are locked so the user cannot
            ' type over them.
            frm.dg1.ReadOnly = False
            frm.colInvAddCode.ReadOnly = True
            frm.colInvName.ReadOnly = True
            frm.colInvStd.ReadOnly = True
            frm.colInvCCode.ReadOnly = True
            frm.colInvCName.ReadOnly = True

            frm.colInvDef1.ReadOnly = True
            frm.colInvDef2.ReadOnly = True
            frm.colInvDef3.ReadOnly = True
            frm.colMainComUnit.ReadOnly = True
        End Sub

        ''' <summary>
        ''' Puts the form into view mode; unlike eblTrue it also locks the audit and stock boxes,
        ''' and it locks the whole grid at once rather than column by column.
        ''' </summary>
        Public Sub eblFalse()

            frm.txtCode.Enabled = False
            frm.txtDate.Enabled = False
            frm.txtDepName.Enabled = False
            frm.txtPsnName.Enabled = False

            frm.txtMemo.Enabled = False

            frm.txtDef1.Enabled = False
            frm.txtDef2.Enabled = False
            frm.txtDef3.Enabled = False
            frm.txtDef4.Enabled = False
            frm.txtDef5.Enabled = False

            frm.txtMaker.Enabled = False
            frm.txtChecker.Enabled = False
            frm.txtCheckDate.Enabled = False
            frm.txtAccounter.Enabled = False
            frm.txtAccountDate.Enabled = False
            frm.txtStock.Enabled = False
            frm.txtMinStock.Enabled = False
            frm.txtMaxStock.Enabled = False

            frm.dg1.ReadOnly = True
        End Sub

#End Region


        ''' <summary>
        ''' Attaches ChooseForm lookup handlers. Department, person and warehouse lookups display by
        ''' name, inventory displays by code, and each define box or column is paired with its own
        ''' DefineId.
        ''' </summary>
        Public Sub AddHandlers()
            GradeBase.addHandlers(frm.txtDepName, ShowWay.Name, Constant.GradeBaseType.A01_部门档案, False)
            Person.addHandlers(frm.txtPsnName, ShowWay.Name, True)
            Memo.addHandlers(frm.txtMemo)

            ChooseForm.Base.Define.addHandlers(frm.txtDef1, Constant.DefineId.M01)
            ChooseForm.Base.Define.addHandlers(frm.txtDef2, Constant.DefineId.M02)
            ChooseForm.Base.Define.addHandlers(frm.txtDef3, Constant.DefineId.M03)
            ChooseForm.Base.Define.addHandlers(frm.txtDef4, Constant.DefineId.M04)
            ChooseForm.Base.Define.addHandlers(frm.txtDef5, Constant.DefineId.M05)

            BaseRecord.addHandlers(frm.colWhName, ShowWay.Name, Constant.BaseRecordType.A01_仓库档案)

            Inventory.addHandlers(frm.colInvCode, ShowWay.Code, True)

            ChooseForm.Base.Define.addHandlers(frm.colInvFree1, Constant.DefineId.Free01)
            ChooseForm.Base.Define.addHandlers(frm.colInvFree2, Constant.DefineId.Free02)

            Batch.addHandlers(frm.colBatch)

            ChooseForm.Base.Define.addHandlers(frm.colDef1, Constant.DefineId.D01)
            ChooseForm.Base.Define.addHandlers(frm.colDef2, Constant.DefineId.D02)
            ChooseForm.Base.Define.addHandlers(frm.colDef3, Constant.DefineId.D03)
            ChooseForm.Base.Define.addHandlers(frm.colDef4, Constant.DefineId.D04)
            ChooseForm.Base.Define.addHandlers(frm.colDef5, Constant.DefineId.D05)

        End Sub

#Region "ShowData"
        ''' <summary>
        ''' A date equal to Nothing, the Date default, is shown as empty text; this mirrors
        ''' CurrentOrder, which turns empty text back into that default.
        ''' </summary>
        Public Sub ShowData(ByVal mdl As AnOrderInfo)

            frm.txtCode.Text = mdl.OrderInfo.A01_cCode
            frm.txtDate.Text = CStr(IIf(mdl.OrderInfo.A02_dDate = Nothing, "", mdl.OrderInfo.A02_dDate))
            frm.txtDepName.Text = mdl.OrderInfo.A04_cDepName
            frm.txtDepName.Value = mdl.OrderInfo.A03_cDepCode
            frm.txtPsnName.Text = mdl.OrderInfo.A06_cPsnName
            frm.txtPsnName.Value = mdl.OrderInfo.A05_cPsnCode
            frm.txtMemo.Text = mdl.OrderInfo.A07_cMemo

            frm.txtDef1.Text = mdl.OrderInfo.A14_cDef1_M
            frm.txtDef2.Text = mdl.OrderInfo.A15_cDef2_M
            frm.txtDef3.Text = mdl.OrderInfo.A16_cDef3_M
            frm.txtDef4.Text = mdl.OrderInfo.A17_cDef4_M
            frm.txtDef5.Text = mdl.OrderInfo.A18_cDef5_M

            frm.txtMaker.Text = mdl.OrderInfo.A08_cMaker
            frm.txtChecker.Text = mdl.OrderInfo.A09_cChecker
            frm.txtCheckDate.Text = CStr(IIf(mdl.OrderInfo.A10_dCheckDate = Nothing, "", mdl.OrderInfo.A10_dCheckDate))
            frm.txtAccounter.Text = mdl.OrderInfo.A11_cAccounter
            frm.txtAccountDate.Text = CStr(IIf(mdl.OrderInfo.A12_dAccountDate = Nothing, "", mdl.OrderInfo.A12_dAccountDate))

            ' cboTemplate must already be bound to a TemplateInfoCollection. The loop selects the
            ' template whose id matches the voucher; if none matches, the previous selection
            ' stays.
            Dim dc1 As OrderTemplate.Model.TemplateInfoCollection = CType(frm.cboTemplate.DataSource, OrderTemplate.Model.TemplateInfoCollection)
            For Each d1In As OrderTemplate.Model.TemplateInfo In dc1
                If d1In.A01_TemplateId = mdl.OrderInfo.A13_TemplateId Then
                    frm.cboTemplate.SelectedItem = d1In
                End If
            Next

            ' One button toggles its meaning: it reads 弃审 (un-approve) on a checked voucher and 审核
            ' (approve) otherwise.
            frm.TS.T17_Check.Text = CStr(IIf(mdl.OrderInfo.A19_bChecked = True, "弃审", "审核"))

            ' The total row is added or recomputed in the list before binding, so it arrives in
            ' the grid with the other rows.
            AddOrComputeTotalRow(mdl.OrdersInfos)

            frm.dg1.DataSource = mdl.OrdersInfos

        End Sub
#End Region

#Region "GetData"
        '<summary>获取当前显示的单据信息</summary>
        Public Function CurrentOrder() As AnOrderInfo

            ' Builds a fresh AnOrderInfo from the controls. Only codes are read back for
            ' department and person; their display names are not set.
            Dim bRst As New AnOrderInfo
            Dim mHead As New OrderInfo
            bRst.OrderInfo = mHead

            mHead.Nuke.A01_cCode = Common.ConvertData.tostr(frm.txtCode.Text, True)
            ' Empty text gives Nothing, which CDate turns into the default Date; non-empty text
            ' must parse as a date or CDate throws.
            mHead.Nuke.A02_dDate = CDate(IIf(frm.txtDate.Text = "", Nothing, frm.txtDate.Text))
            mHead.Nuke.A03_cDepCode = Common.ConvertData.tostr(frm.txtDepName.Value, True)
            mHead.Nuke.A05_cPsnCode = Common.ConvertData.tostr(frm.txtPsnName.Value, True)
            mHead.Nuke.A07_cMemo = Common.ConvertData.tostr(frm.txtMemo.Text, True)

            mHead.Nuke.A08_cMaker = Common.ConvertData.tostr(frm.txtMaker.Text, True)

            mHead.Nuke.A09_cChecker = Common.ConvertData.tostr(frm.txtChecker.Text, True)
            mHead.Nuke.A10_dCheckDate = CDate(IIf(frm.txtCheckDate.Text = "", Nothing, frm.txtCheckDate.Text))
            mHead.Nuke.A11_cAccounter = Common.ConvertData.tostr(frm.txtAccounter.Text, True)
            mHead.Nuke.A12_dAccountDate = CDate(IIf(frm.txtAccountDate.Text = "", Nothing, frm.txtAccountDate.Text))

            ' SelectedValue is read as a number through todbl and then narrowed with CInt to form
            ' the template id.
            mHead.Nuke.A13_TemplateId = CInt(Common.ConvertData.todbl(frm.cboTemplate.SelectedValue))

            mHead.Nuke.A14_cDef1_M = Common.ConvertData.tostr(frm.txtDef1.Text, True)
            mHead.Nuke.A15_cDef2_M = Common.ConvertData.tostr(frm.txtDef2.Text, True)
            mHead.Nuke.A16_cDef3_M = Common.ConvertData.tostr(frm.txtDef3.Text, True)
            mHead.Nuke.A17_cDef4_M = Common.ConvertData.tostr(frm.txtDef4.Text, True)
            mHead.Nuke.A18_cDef5_M = Common.ConvertData.tostr(frm.txtDef5.Text, True)

            ' DeleteEmptyRow returns a new collection without blank rows or the total row, but it
            ' holds the same row objects, so the code stamped below also changes the rows the grid
            ' shows.
            bRst.OrdersInfos = CType(frm.dg1.DataSource, OrdersInfoCollection)

            bRst.OrdersInfos = Me.DeleteEmptyRow(bRst.OrdersInfos)

            '一定要赋值cCode
            For Each m As OrdersInfo In bRst.OrdersInfos
                m.A01_cCode = bRst.OrderInfo.A01_cCode
            Next

            '求合计 byMoney
            mHead.Nuke.A21_iMoney = bRst.OrdersInfos.Total_byMoney

            Return bRst
        End Function

#End Region

#Region "CheckData"
        '删除空行
        Public Function DeleteEmptyRow(ByVal mdls As OrdersInfoCollection) As OrdersInfoCollection
            ' Keeps, in their original order, the rows whose inventory code is neither empty nor
            ' 合计, and leaves the input unchanged. For example, codes A1, empty, 合计, B2 give a
            ' two-row result, A1 then B2.
            Dim mdlRsts As New OrdersInfoCollection
            For Each mdl As OrdersInfo In mdls
                Dim B = Common.ConvertData.tostr(mdl.B04_cInvCode, True) <> "" And _
                            Common.ConvertData.tostr(mdl.B04_cInvCode, True) <> "合计"
                If B Then
                    mdlRsts.Add(mdl)
                End If
            Next
            Return mdlRsts
        End Function

        ''' <summary>
        ''' Stops at the first failure after showing a message. Each Exit Function returns the
        ''' function's implicit value, which is False for a Boolean, so every failing path yields
        ''' False.
        ''' </summary>
        Public Function CheckData() As Boolean
            Dim result As Boolean = True

            If CheckData(frm.txtCode, False) = False Then
                result = False
                Exit Function
            End If

            If CheckData(frm.txtDate, False) = False Then
                result = False
                Exit Function
            End If

            ' Validation runs on the same set CurrentOrder saves: the rows left once blanks and
            ' the total row are removed.
            Dim mdls As OrdersInfoCollection = CType(frm.dg1.DataSource, OrdersInfoCollection)
            mdls = Me.DeleteEmptyRow(mdls)

            If mdls.Count = 0 Then
                Common.Debug.myMsg("表体没有数据", "提示")
                result = False
                Exit Function
            End If

            ' The whole inventory list is loaded once, then searched by code for each row.
            Dim invBll As New BLL.Base.Inventory
            Dim invInfos As Model.Base.Inventory.InventoryInfoCollection = invBll.getInventoryInfoCollection

            For Each mdl As OrdersInfo In mdls
                ' A missing warehouse code fails only while the warehouse column is still in the
                ' grid.
                If mdl.Nuke.B02_cWhCode = "" And frm.dg1.Columns.Contains(frm.colWhName) Then
                    Common.Debug.myMsg("表体[" & frm.colWhName.HeaderText & "]不能为空", "提示")
                    result = False
                    Exit Function
                End If

                ' Rows whose code is not found in the inventory list skip the free-item and batch
                ' rules but still face the money check.
                Dim invInfo As Model.Base.Inventory.InventoryInfo = invInfos.byInvCode(mdl.B04_cInvCode)
                If invInfo Is Nothing = False Then
                    ' Each flag works both ways: a flagged item needs a value, and an unflagged
                    ' item must leave it blank. For example, with A31_bFree1 True an empty
                    ' B13_cFree1 fails with 不能为空; with the flag False, any text there fails with
                    ' 必须为空.
                    If invInfo.A31_bFree1 And mdl.B13_cFree1 = "" Then

                        Common.Debug.myMsg("存货[" & mdl.B04_cInvCode & "]的[" & frm.colInvFree1.HeaderText & "]不能为空", "提示")
                        result = False
                        Exit Function
                    End If

                    If Not invInfo.A31_bFree1 And mdl.B13_cFree1 <> "" Then

                        Common.Debug.myMsg("存货[" & mdl.B04_cInvCode & "]的[" & frm.colInvFree1.HeaderText & "]必须为空", "提示")
                        result = False
                        Exit Function
                    End If

                    If invInfo.A32_bFree2 And mdl.B14_cFree2 = "" Then

                        Common.Debug.myMsg("存货[" & mdl.B04_cInvCode & "]的[" & frm.colInvFree2.HeaderText & "]不能为空", "提示")
                        result = False
                        Exit Function
                    End If

                    If Not invInfo.A32_bFree2 And mdl.B14_cFree2 <> "" Then
                        Common.Debug.myMsg("存货[" & mdl.B04_cInvCode & "]的[" & frm.colInvFree2.HeaderText & "]必须为空", "提示")
                        result = False
                        Exit Function
                    End If

                    ' The same two-way rule applies to batch: A28_bBatch decides whether
                    ' B15_cBatch is required or forbidden.
                    If invInfo.A28_bBatch And mdl.B15_cBatch = "" Then

                        Common.Debug.myMsg("存货[" & mdl.B04_cInvCode & "]的[" & frm.colBatch.HeaderText & "]不能为空", "提示")
                        result = False
                        Exit Function
                    End If

                    If Not invInfo.A28_bBatch And mdl.B15_cBatch <> "" Then

                        Common.Debug.myMsg("存货[" & mdl.B04_cInvCode & "]的[" & frm.colBatch.HeaderText & "]必须为空", "提示")
                        result = False
                        Exit Function
                    End If

                End If

                ' Only exactly zero is rejected; negative amounts pass this check.
                If mdl.Nuke.B18_iMoney = 0.0 Then
                    Common.Debug.myMsg("表体[" & frm.colMoney.HeaderText & "]不能为零", "提示")
                    result = False
                    Exit Function
                End If

            Next

            Return result

        End Function

        ''' <summary>
        ''' Checks one header box and returns True when it is filled or not on pnl at all; the Exit
        ''' Function paths return the implicit False.
        ''' </summary>
        Public Function CheckData(ByVal txt As Control.MyTextBox, _
                                  ByVal bCheckType As Boolean) As Boolean
            'checkType为true检查value，反之检查.text

            Dim IsOk = True

            '是否显示
            If frm.pnl.Controls.Contains(txt) = False Then
                ' A box removed by IniControl counts as valid, so switched-off defines are never
                ' required.
                Return True
            End If

            '是检查text还是检查value
            If bCheckType = False Then

                ' Trim makes whitespace-only text count as empty.
                If Trim(txt.Text) = "" Then
                    Common.Debug.myMsg("[" & txt.Caption & "]不能为空", "提示")
                    IsOk = False
                    Exit Function
                End If

            ElseIf bCheckType = True Then

                ' Checks Value rather than Text, so a lookup box showing text but holding no code
                ' still fails.
                If Trim(CStr(txt.Value)) = "" Then
                    Common.Debug.myMsg("[" & txt.Caption & "]不能为空", "提示")
                    IsOk = False
                    Exit Function
                End If

            End If

            Return IsOk
        End Function


#End Region


#Region "合计行"
        ''' <summary>
        ''' Returns the first row whose inventory code is exactly 合计, or Nothing when there is none.
        ''' </summary>
        Private Function getTotalRow(ByVal mdls As OrdersInfoCollection) As OrdersInfo
            For Each m As OrdersInfo In mdls
                If m.B04_cInvCode = "合计" Then
                    Return m
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Removes only the first total row. The loop is left straight after Remove, so it does not
        ''' go on over the changed collection, and any exception is shown through myMsg instead of
        ''' propagating.
        ''' </summary>
        Public Sub RemoveTotalRow(ByVal mdls As OrdersInfoCollection)
            Try
                For Each m As OrdersInfo In mdls
                    If m.B04_cInvCode = "合计" Then
                        mdls.Remove(m)
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub


        ''' <summary>
        ''' Keeps at most one total row: one is appended only when getTotalRow finds none, then its
        ''' money is recomputed.
        ''' </summary>
        Public Sub AddOrComputeTotalRow(ByVal mdls As OrdersInfoCollection)
            Try
                Dim total As OrdersInfo = getTotalRow(mdls)
                If total Is Nothing Then
                    total = New OrdersInfo
                    total.B04_cInvCode = "合计"
                    mdls.Add(total)
                End If

                ' The list becomes a DataTable so DataTable.Compute can sum with a filter. isNull
                ' maps a missing code to '' so rows without a code still count. For example, two
                ' item rows with money 100 and 250.5 give the total row 350.5.
                Dim table As DataTable = Common.ConvertData.toTable(mdls, GetType(OrdersInfo))
                Dim p As OrdersInfo.PropertyName = OrdersInfo.PN
                Dim filter As String = "isNull(" & p.B04_cInvCode & ",'')<>'" & "合计" & "'"

                total.B18_iMoney = Common.ConvertData.todbl(table.Compute("sum(" & p.B18_iMoney & ")", filter))

                ' Only the grid row bound to the total object is refreshed, so the new sum
                ' repaints without rebinding; when this runs before the list is bound, as in
                ' ShowData, no row matches.
                For Each r As DataGridViewRow In frm.dg1.Rows
                    If r.DataBoundItem Is total Then
                        frm.dg1.RefreshRow(r)
                    End If
                Next

            Catch ex As Exception
                ' Errors are shown through myMsg and not rethrown, so the caller carries on.
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub

#End Region


    End Class
End Namespace
