' Drives one finance voucher form: it lays out the header and toolbar when the form opens, binds
' picker dialogs, moves data between an OrderInfo model and the text boxes, switches editing on
' and off, and checks input before saving. IniControl has to run first, because it removes from
' frm.pnl every box the voucher type or the defined-field settings do not use. CheckData later
' skips any box that is no longer in that panel, so those removals decide which fields are
' required. ShowData puts names in Text and codes in Value, and CurrentOrder reads the codes back
' from Value. The voucher type in frm.VouchType picks the captions, the picker bindings and the
' extra checks.
Imports System.Data.Common
Imports Model.Constant
Imports OrderProperty.CaiWuOrder
Imports OrderTemplate.BLL
Imports OrderTemplate.Model

Namespace Order
''' <summary>
''' Keeps no state but the form reference, so every method reads or writes the controls of that one
''' form.
''' </summary>
Class CaiWuOrderHelper
    Private frm As CaiWuOrder
    Sub New(ByVal frm As CaiWuOrder)
        Me.frm = frm

    End Sub

#Region "控件初始化"

#Region "按权限初始化工具栏"
    ''' <summary>
    ''' Only hides buttons and never shows any, so it relies on IniToolStrip having made the
    ''' standard buttons visible first.
    ''' </summary>
    Private Sub IniToolStrip_byPower()

        Dim ts As Control.MyToolStrip = frm.TS

        Dim ModuleId = VouchType.ModuleId(Me.frm.VouchType)
        Dim ModuleName = Model.Constant.ModuleId.toModuleName(ModuleId)
        Dim OrderName = VouchType.getOrderName(frm.VouchType)
        ' The permission key is the module name and the voucher name joined by a hyphen. The same
        ' voucher name is also tried under the receivables and payables modules below.
        Dim nodeText = ModuleName & "-" & OrderName

        Dim nodeText_A04 = Model.Constant.ModuleId.toModuleName(Model.Constant.ModuleId.A04_应收管理) & "-" & OrderName
        Dim nodeText_A05 = Model.Constant.ModuleId.toModuleName(Model.Constant.ModuleId.A05_应付管理) & "-" & OrderName


        ' Because of the And chain, the buttons stay visible if any one of the three keys grants
        ' editing. VB's And does not short-circuit, so all three CanEdit calls always run.
        If Not User.User.Create.CanEdit(User.LoginInfo.UserName, nodeText) And Not User.User.Create.CanEdit(User.LoginInfo.UserName, nodeText_A04) And Not User.User.Create.CanEdit(User.LoginInfo.UserName, nodeText_A05) Then
            ts.T03_Add.Visible = False
            ts.T04_Change.Visible = False
            ts.T05_Delete.Visible = False
            ts.T06_Save.Visible = False
            ts.T07_Cancel.Visible = False

            ' The row buttons are hidden here too, even though IniToolStrip never sets them
            ' visible.
            ts.T14_AddRow.Visible = False
            ts.T15_InsertRow.Visible = False
            ts.T16_DeleteRow.Visible = False

        End If

        If Not User.User.Create.CanCheck(User.LoginInfo.UserName, nodeText) And Not User.User.Create.CanCheck(User.LoginInfo.UserName, nodeText_A04) And Not User.User.Create.CanCheck(User.LoginInfo.UserName, nodeText_A05) Then
            ts.T17_Check.Visible = False
        End If

    End Sub
#End Region

    ''' <summary>
    ''' The order matters: it shows the fixed set of buttons and then lets the permission pass hide
    ''' some. Doing it the other way round would bring hidden buttons back. T13, T14 to T16, T18 and
    ''' T19 are not touched in this method.
    ''' </summary>
    Private Sub IniToolStrip()
        Dim ts As Control.MyToolStrip = frm.TS
        ts.T01_PrintPreview.Visible = True
        ts.T02_Export.Visible = True
        ts.T03_Add.Visible = True
        ts.T04_Change.Visible = True
        ts.T05_Delete.Visible = True
        ts.T06_Save.Visible = True
        ts.T07_Cancel.Visible = True
        ts.T08_First.Visible = True
        ts.T09_Previous.Visible = True
        ts.T10_Next.Visible = True
        ts.T11_Last.Visible = True
        ts.T12_Place.Visible = True
        ts.T17_Check.Visible = True
        ts.T20_Refresh.Visible = True
        ts.T21_Exit.Visible = True

        IniToolStrip_byPower()
    End Sub


    ''' <summary>
    ''' Removed boxes are still fields of frm, so ClearData, ShowData, eblTrue and eblFalse keep
    ''' setting them without error. Only CheckData treats them as absent.
    ''' </summary>
    Public Sub IniControl()

        Dim OrderId = frm.VouchType
        frm.Text = VouchType.getOrderName(OrderId)

        '初始化工具栏
        IniToolStrip()

        '移除单据类型文本框
        frm.pnl.Controls.Remove(frm.txtVouchType)

        '获取单据属性
        Dim p = OrderProperty.CaiWuOrder.Order.getOrderProperty(OrderId)

        ' Each property flag that is False drops its group of boxes from the panel.
        If Not p.bRed Then
            frm.pnl.Controls.Remove(frm.txtRed)
        End If

        ' The customer flag also drops the three customer defined fields. They may be removed
        ' again further down if their definition is unused, and removing a control that is not in
        ' the collection does nothing.
        If Not p.cCusCode Then
            frm.pnl.Controls.Remove(frm.txtCusDef1)
            frm.pnl.Controls.Remove(frm.txtCusDef2)
            frm.pnl.Controls.Remove(frm.txtCusDef3)
            frm.pnl.Controls.Remove(frm.txtCusName)
        End If

        If Not p.cKeMuCode Then
            frm.pnl.Controls.Remove(frm.txtKeMuName)

        End If

        If Not p.cKeMuCode2 Then
            frm.pnl.Controls.Remove(frm.txtKeMuName2)
        End If

        If Not p.cSSCode Then
            frm.pnl.Controls.Remove(frm.txtSSName)
        End If

        If Not p.cVenCode Then
            frm.pnl.Controls.Remove(frm.txtVenDef1)
            frm.pnl.Controls.Remove(frm.txtVenDef2)
            frm.pnl.Controls.Remove(frm.txtVenDef3)
            frm.pnl.Controls.Remove(frm.txtVenName)

        End If

        ' The account captions come from the voucher type, so the same two boxes carry different
        ' labels per type. CheckData's messages show these captions.
        Dim pn = OrderProperty.CaiWuOrder.Order.getOrderPropertyName(OrderId)
        frm.txtKeMuName.Caption = pn.A02_cKeMuName
        frm.txtKeMuName2.Caption = pn.A04_cKeMuName2

        Dim lblDef As String = VouchType.getOrderName(OrderId)
        ' If the voucher type has no name, the header label keeps its designer text.
        If lblDef <> "" Then
            frm.lblDefHeader.Text = lblDef

        End If

        ' Captions are set before the unused-field removals, so every defined box gets its caption
        ' whether or not it stays on the panel.
        Dim d As New BLL.Other.Define
        frm.txtCusDef1.Caption = d.DefineByName(DefineId.Cus01, Nothing)
        frm.txtCusDef2.Caption = d.DefineByName(DefineId.Cus02, Nothing)
        frm.txtCusDef3.Caption = d.DefineByName(DefineId.Cus03, Nothing)
        frm.txtVenDef1.Caption = d.DefineByName(DefineId.Ven01, Nothing)
        frm.txtVenDef2.Caption = d.DefineByName(DefineId.Ven02, Nothing)
        frm.txtVenDef3.Caption = d.DefineByName(DefineId.Ven03, Nothing)
        frm.txtDef1.Caption = d.DefineByName(DefineId.M01, Nothing)
        frm.txtDef2.Caption = d.DefineByName(DefineId.M02, Nothing)
        frm.txtDef3.Caption = d.DefineByName(DefineId.M03, Nothing)
        frm.txtDef4.Caption = d.DefineByName(DefineId.M04, Nothing)
        frm.txtDef5.Caption = d.DefineByName(DefineId.M05, Nothing)

        If Not d.isUse(DefineId.Cus01) Then
            frm.pnl.Controls.Remove(frm.txtCusDef1)
        End If
        If Not d.isUse(DefineId.Cus02) Then
            frm.pnl.Controls.Remove(frm.txtCusDef2)
        End If
        If Not d.isUse(DefineId.Cus03) Then
            frm.pnl.Controls.Remove(frm.txtCusDef3)
        End If

        If Not d.isUse(DefineId.Ven01) Then
            frm.pnl.Controls.Remove(frm.txtVenDef1)
        End If
        If Not d.isUse(DefineId.Ven02) Then
            frm.pnl.Controls.Remove(frm.txtVenDef2)
        End If
        If Not d.isUse(DefineId.Ven03) Then
            frm.pnl.Controls.Remove(frm.txtVenDef3)
        End If


        If Not d.isUse(DefineId.M01) Then
            frm.pnl.Controls.Remove(frm.txtDef1)
        End If
        If Not d.isUse(DefineId.M02) Then
            frm.pnl.Controls.Remove(frm.txtDef2)
        End If
        If Not d.isUse(DefineId.M03) Then
            frm.pnl.Controls.Remove(frm.txtDef3)
        End If
        If Not d.isUse(DefineId.M04) Then
            frm.pnl.Controls.Remove(frm.txtDef4)
        End If
        If Not d.isUse(DefineId.M05) Then
            frm.pnl.Controls.Remove(frm.txtDef5)
        End If

    End Sub

#End Region

#Region "清除数据"
    ''' <summary>
    ''' Resets the form for a new voucher. The template combo and the caption of the check button
    ''' are left as they are.
    ''' </summary>
    Public Sub ClearData()

        frm.txtCode.Text = ""

        ' The hidden type box is filled with the voucher type itself, so CurrentOrder still
        ' returns a non-empty type even though the box was removed.
        frm.txtVouchType.Text = frm.VouchType '单据类型为此单据的名字
        ' The text "否" and the value "0" form the non-red pair that ShowData also writes. This
        ' pair makes CheckData require a positive amount.
        frm.txtRed.Text = "否"
        frm.txtRed.Value = "0"
        frm.txtDate.Text = ""

        frm.txtCusName.Text = ""
        frm.txtCusName.Value = ""
        frm.txtCusDef1.Text = ""
        frm.txtCusDef2.Text = ""
        frm.txtCusDef3.Text = ""

        frm.txtVenName.Text = ""
        frm.txtVenName.Value = ""
        frm.txtVenDef1.Text = ""
        frm.txtVenDef2.Text = ""
        frm.txtVenDef3.Text = ""

        frm.txtDepName.Text = ""
        frm.txtDepName.Value = ""
        frm.txtPsnName.Text = ""
        frm.txtPsnName.Value = ""

        frm.txtKeMuName.Text = ""
        frm.txtKeMuName.Value = ""

        frm.txtKeMuName2.Text = ""
        frm.txtKeMuName2.Value = ""

        frm.txtSSName.Text = ""
        frm.txtSSName.Value = ""

        frm.txtMoney.Text = ""
        frm.txtMemo.Text = ""

        frm.txtDef1.Text = ""
        frm.txtDef2.Text = ""
        frm.txtDef3.Text = ""
        frm.txtDef4.Text = ""
        frm.txtDef5.Text = ""

        frm.txtMaker.Text = ""
        frm.txtChecker.Text = ""
        frm.txtCheckDate.Text = ""
        frm.txtPZCode.Text = ""

    End Sub
#End Region

#Region "可以编辑"
    ''' <summary>
    ''' The code and red flag can be edited only when bAdd is True, so an existing voucher keeps its
    ''' number and red status. The defined partner fields, maker, checker and check date are not
    ''' re-enabled, so they stay as eblFalse left them.
    ''' </summary>
    Public Sub eblTrue(ByVal bAdd As Boolean)

        frm.txtCode.Focus()
        frm.txtCode.Enabled = bAdd
        frm.txtRed.Enabled = bAdd

        frm.txtDate.Enabled = True
        frm.txtCusName.Enabled = True

        frm.txtVenName.Enabled = True

        frm.txtDepName.Enabled = True
        frm.txtPsnName.Enabled = True

        frm.txtKeMuName.Enabled = True
        frm.txtKeMuName2.Enabled = True

        frm.txtSSName.Enabled = True

        frm.txtMoney.Enabled = True
        frm.txtMemo.Enabled = True

        frm.txtDef1.Enabled = True
        frm.txtDef2.Enabled = True
        frm.txtDef3.Enabled = True
        frm.txtDef4.Enabled = True
        frm.txtDef5.Enabled = True

    End Sub
#End Region

#Region "不可编辑"
    ''' <summary>
    ''' Locks every header box, including the ones eblTrue never unlocks.
    ''' </summary>
    Public Sub eblFalse()
        frm.txtCode.Enabled = False
        frm.txtVouchType.Enabled = False    '不可编辑，不是暂不可编辑
        frm.txtRed.Enabled = False

        frm.txtDate.Enabled = False
        frm.txtCusName.Enabled = False
        frm.txtCusDef1.Enabled = False
        frm.txtCusDef2.Enabled = False
        frm.txtCusDef3.Enabled = False

        frm.txtVenName.Enabled = False
        frm.txtVenDef1.Enabled = False
        frm.txtVenDef2.Enabled = False
        frm.txtVenDef3.Enabled = False

        frm.txtDepName.Enabled = False
        frm.txtPsnName.Enabled = False

        frm.txtKeMuName.Enabled = False
        frm.txtKeMuName2.Enabled = False

        frm.txtSSName.Enabled = False

        frm.txtMoney.Enabled = False
        frm.txtMemo.Enabled = False

        frm.txtDef1.Enabled = False
        frm.txtDef2.Enabled = False
        frm.txtDef3.Enabled = False
        frm.txtDef4.Enabled = False
        frm.txtDef5.Enabled = False

        frm.txtMaker.Enabled = False
        frm.txtChecker.Enabled = False
        frm.txtCheckDate.Enabled = False

    End Sub
#End Region

#Region "绑定选择窗体"
    ''' <summary>
    ''' Binds a picker to each lookup box. The pickers fill Value with a code, which CurrentOrder
    ''' and CheckData read.
    ''' </summary>
    Public Sub AddHandlers()

        ChooseForm.Other.TrueFalse.addHandlers(frm.txtRed, ChooseForm.ShowWay.Name)

        ' Customer and vendor use the same picker; only the third argument differs between the two
        ' bindings.
        ChooseForm.Base.CustomerVendor.addHandlers(frm.txtCusName, ChooseForm.ShowWay.Name, False, True)

        ChooseForm.Base.CustomerVendor.addHandlers(frm.txtVenName, ChooseForm.ShowWay.Name, True, True)

        ChooseForm.Base.GradeBase.addHandlers(frm.txtDepName, ChooseForm.ShowWay.Name, GradeBaseType.A01_部门档案, False)
        ChooseForm.Base.Person.addHandlers(frm.txtPsnName, ChooseForm.ShowWay.Name, True)

        ' The account boxes get pickers by type. A17 and A18 bind the chart of accounts to the
        ' first box. A19 and A20 bind cash-bank to the first box. A21 and A22 bind cash-bank to
        ' the first box and accounts to the second. A23 binds cash-bank to both. Any other type
        ' gets no picker on them.
        Select Case frm.VouchType
            Case VouchType.A17_其它应收单, VouchType.A18_其它应付单
                ChooseForm.Base.GradeBase.addHandlers(frm.txtKeMuName, ChooseForm.ShowWay.Name, GradeBaseType.A05_科目档案, False)
            Case VouchType.A19_收款单, VouchType.A20_付款单
                ChooseForm.Base.CashBank.addHandlers(frm.txtKeMuName, ChooseForm.ShowWay.Name, False)
            Case VouchType.A21_其它收款单, VouchType.A22_其它付款单
                ChooseForm.Base.CashBank.addHandlers(frm.txtKeMuName, ChooseForm.ShowWay.Name, False)
                ChooseForm.Base.GradeBase.addHandlers(frm.txtKeMuName2, ChooseForm.ShowWay.Name, GradeBaseType.A05_科目档案, False)
            Case VouchType.A23_现金银行转帐单
                ChooseForm.Base.CashBank.addHandlers(frm.txtKeMuName, ChooseForm.ShowWay.Name, False)
                ChooseForm.Base.CashBank.addHandlers(frm.txtKeMuName2, ChooseForm.ShowWay.Name, False)

        End Select

        ChooseForm.Base.GradeBase.addHandlers(frm.txtSSName, ChooseForm.ShowWay.Name, GradeBaseType.A06_结算方式, False)

        ChooseForm.Base.Memo.addHandlers(frm.txtMemo)

        ChooseForm.Base.Define.addHandlers(frm.txtDef1, DefineId.M01)
        ChooseForm.Base.Define.addHandlers(frm.txtDef2, DefineId.M02)
        ChooseForm.Base.Define.addHandlers(frm.txtDef3, DefineId.M03)
        ChooseForm.Base.Define.addHandlers(frm.txtDef4, DefineId.M04)
        ChooseForm.Base.Define.addHandlers(frm.txtDef5, DefineId.M05)
    End Sub
#End Region

#Region "显示数据"
    ''' <summary>
    ''' Each lookup gets its name in Text and its code in Value, the same split the pickers produce.
    ''' </summary>
    Public Sub ShowData(ByVal mdl As Model.Order.CaiWuOrder.OrderInfo)
        frm.txtCode.Text = mdl.A01_cCode
        frm.txtVouchType.Text = mdl.A02_cVouchType
        ' "是" goes with "1" and "否" with "0", matching the pair ClearData sets.
        frm.txtRed.Text = IIf(mdl.A03_bRed, "是", "否")
        frm.txtRed.Value = IIf(mdl.A03_bRed, "1", "0")
        ' An unset date (Nothing) is shown as empty text; any other date is converted to text.
        frm.txtDate.Text = IIf(mdl.A04_dDate = Nothing, "", mdl.A04_dDate)

        frm.txtCusName.Text = mdl.A10_cCusName
        frm.txtCusName.Value = mdl.A09_cCusCode
        frm.txtCusDef1.Text = mdl.A14_cDef1_Cus
        frm.txtCusDef2.Text = mdl.A15_cDef2_Cus
        frm.txtCusDef3.Text = mdl.A16_cDef3_Cus

        frm.txtVenName.Text = mdl.A18_cVenName
        frm.txtVenName.Value = mdl.A17_cVenCode
        frm.txtVenDef1.Text = mdl.A22_cDef1_Ven
        frm.txtVenDef2.Text = mdl.A23_cDef2_Ven
        frm.txtVenDef3.Text = mdl.A24_cDef3_Ven

        frm.txtDepName.Text = mdl.A06_cDepName
        frm.txtDepName.Value = mdl.A05_cDepCode
        frm.txtPsnName.Text = mdl.A08_cPsnName
        frm.txtPsnName.Value = mdl.A07_cPsnCode

        frm.txtKeMuName.Text = mdl.A26_cKeMuName
        frm.txtKeMuName.Value = mdl.A25_cKeMuCode

        frm.txtKeMuName2.Text = mdl.A28_cKeMuName2
        frm.txtKeMuName2.Value = mdl.A27_cKeMuCode2

        frm.txtSSName.Text = mdl.A30_cSSName
        frm.txtSSName.Value = mdl.A29_cSSCode

        frm.txtMoney.Text = mdl.A31_iMoney
        frm.txtMemo.Text = mdl.A32_cMemo

        frm.txtDef1.Text = mdl.A37_cDef1_M
        frm.txtDef2.Text = mdl.A38_cDef2_M
        frm.txtDef3.Text = mdl.A39_cDef3_M
        frm.txtDef4.Text = mdl.A40_cDef4_M
        frm.txtDef5.Text = mdl.A41_cDef5_M

        frm.txtMaker.Text = mdl.A33_cMaker
        frm.txtChecker.Text = mdl.A34_cChecker
        frm.txtCheckDate.Text = IIf(mdl.A35_dCheckDate = Nothing, "", mdl.A35_dCheckDate)

        'txtPZCode为隐藏字段，不用绑定显示文本
        frm.txtPZCode.Text = mdl.A45_cPZCode

        'cboTemplate
        Dim ds As TemplateInfoCollection = frm.cboTemplate.DataSource
        ' Scans every template and selects the one whose id matches. If none matches, the current
        ' selection stays; if several match, the last one wins.
        For Each d In ds
            If d.A01_TemplateId = mdl.A36_TemplateId Then
                frm.cboTemplate.SelectedItem = d
            End If
        Next


        ' The check button doubles as un-check. It reads "弃审" (cancel approval) when the voucher
        ' is checked and "审核" (approve) when it is not.
        frm.TS.T17_Check.Text = IIf(mdl.A42_bChecked, "弃审", "审核")

    End Sub
#End Region

#Region "当前单据内容"
    ''' <summary>
    ''' Builds a new model from the form through mdl.Nuke. Only codes are read for lookups, not
    ''' names. The partner defined fields and the checked flag are not set here.
    ''' </summary>
    Public Function CurrentOrder() As Model.Order.CaiWuOrder.OrderInfo

        Dim mdl As New Model.Order.CaiWuOrder.OrderInfo

        mdl.Nuke.A01_cCode = Common.ConvertData.tostr(frm.txtCode.Text, True)
        mdl.Nuke.A02_cVouchType = Common.ConvertData.tostr(frm.txtVouchType.Text, True)    '此单据中单据类型不可为空
        ' A Value of "1", as written by ClearData, ShowData and the picker binding, compares equal
        ' to 1.0. The red flag is True only in that case.
        mdl.Nuke.A03_bRed = IIf(frm.txtRed.Value = 1.0, True, False)

        ' Empty text becomes Nothing. Any other text is converted implicitly to the date field, so
        ' it has to parse as a date.
        mdl.Nuke.A04_dDate = IIf(frm.txtDate.Text = "", Nothing, frm.txtDate.Text)

        mdl.Nuke.A05_cDepCode = Common.ConvertData.tostr(frm.txtDepName.Value, True)
        mdl.Nuke.A07_cPsnCode = Common.ConvertData.tostr(frm.txtPsnName.Value, True)
        mdl.Nuke.A09_cCusCode = Common.ConvertData.tostr(frm.txtCusName.Value, True)
        mdl.Nuke.A17_cVenCode = Common.ConvertData.tostr(frm.txtVenName.Value, True)
        mdl.Nuke.A25_cKeMuCode = Common.ConvertData.tostr(frm.txtKeMuName.Value, True)
        mdl.Nuke.A27_cKeMuCode2 = Common.ConvertData.tostr(frm.txtKeMuName2.Value, True)
        mdl.Nuke.A29_cSSCode = Common.ConvertData.tostr(frm.txtSSName.Value, True)

        mdl.Nuke.A31_iMoney = Common.ConvertData.todbl(frm.txtMoney.Text)
        mdl.Nuke.A32_cMemo = Common.ConvertData.tostr(frm.txtMemo.Text, True)

        mdl.Nuke.A33_cMaker = Common.ConvertData.tostr(frm.txtMaker.Text, True)
        mdl.Nuke.A34_cChecker = Common.ConvertData.tostr(frm.txtChecker.Text, True)
        mdl.Nuke.A35_dCheckDate = IIf(frm.txtCheckDate.Text = "", Nothing, frm.txtCheckDate.Text)

        ' The selected template id goes through Double and then CInt to become an Integer.
        mdl.Nuke.A36_TemplateId = CInt(Common.ConvertData.todbl(frm.cboTemplate.SelectedValue))

        mdl.Nuke.A37_cDef1_M = Common.ConvertData.tostr(frm.txtDef1.Text, True)
        mdl.Nuke.A38_cDef2_M = Common.ConvertData.tostr(frm.txtDef2.Text, True)
        mdl.Nuke.A39_cDef3_M = Common.ConvertData.tostr(frm.txtDef3.Text, True)
        mdl.Nuke.A40_cDef4_M = Common.ConvertData.tostr(frm.txtDef4.Text, True)
        mdl.Nuke.A41_cDef5_M = Common.ConvertData.tostr(frm.txtDef5.Text, True)

        mdl.Nuke.A45_cPZCode = Common.ConvertData.tostr(frm.txtPZCode.Text, True)

        Return mdl
    End Function
#End Region


#Region "检查数据是否正确"
    ''' <summary>
    ''' Stops at the first failed field, so the user sees one message at a time. Code and date are
    ''' checked by Text; partners and accounts are checked by Value, so a typed name that was never
    ''' picked does not pass.
    ''' </summary>
    Public Function CheckData() As Boolean

        Dim b As Boolean = True

        If Not CheckData(frm.txtCode, False) Then
            b = False
            Return b
        End If

        If Not CheckData(frm.txtDate, False) Then
            b = False
            Return b
        End If


        If Not CheckData(frm.txtCusName, True) Then
            b = False
            Return b
        End If

        If Not CheckData(frm.txtVenName, True) Then
            b = False
            Return b
        End If

        ' A19 to A22 require the first account box, and A23 requires both. A17, A18 and the other
        ' types require neither.
        Select Case frm.VouchType
            Case VouchType.A19_收款单, VouchType.A20_付款单, VouchType.A21_其它收款单, VouchType.A22_其它付款单
                If Not CheckData(frm.txtKeMuName, True) Then
                    b = False
                    Return b
                End If
            Case VouchType.A23_现金银行转帐单
                If Not CheckData(frm.txtKeMuName, True) Then
                    b = False
                    Return b
                End If
                If Not CheckData(frm.txtKeMuName2, True) Then
                    b = False
                    Return b
                End If
        End Select

        If frm.VouchType = VouchType.A21_其它收款单 Or frm.VouchType = VouchType.A22_其它付款单 _
            Or frm.VouchType = VouchType.A23_现金银行转帐单 Then
            ' Both sides are trimmed, so "1001 " and "1001" count as the same. For A21 and A22 the
            ' second box is not required, and an empty second box differs from a filled first box,
            ' so it passes.
            If Trim(frm.txtKeMuName.Value) = Trim(frm.txtKeMuName2.Value) Then
                Common.Debug.myMsg("[" & frm.txtKeMuName.Caption & "]和[" & frm.txtKeMuName2.Caption & "]不能相同", "提示")
                b = False
                Return b
            End If

        End If



        ' A non-red voucher needs an amount above zero, and a red one needs an amount below zero.
        ' For example, red with 100 fails and red with -100 passes. This check sets b and falls
        ' through to the final Return instead of returning early. If Value is neither "0" nor "1",
        ' no sign check runs.
        If frm.txtRed.Value = "0" And Common.ConvertData.todbl(frm.txtMoney.Text) <= 0 Then
            Common.Debug.myMsg("[" & frm.txtMoney.Caption & "]必须大于零", "提示")
            b = False
        ElseIf frm.txtRed.Value = "1" And Common.ConvertData.todbl(frm.txtMoney.Text) >= 0 Then
            Common.Debug.myMsg("[" & frm.txtMoney.Caption & "]必须小于零", "提示")
            b = False
        Else

        End If

        Return b
    End Function

    ''' <summary>
    ''' A box that IniControl removed counts as valid, so its field is optional for this voucher
    ''' type. bCheckType False tests the typed Text, and True tests the picked Value. An empty
    ''' result shows the box caption in a message and returns False.
    ''' </summary>
    Private Function CheckData(ByVal txt As Control.MyTextBox, ByVal bCheckType As Boolean) As Boolean

        Dim b As Boolean = True

        If frm.pnl.Controls.Contains(txt) = False Then
            b = True
            Return b
        End If

        If bCheckType = False Then  '检查true或者检查false
            If Trim(txt.Text) = "" Then
                Common.Debug.myMsg("[" & txt.Caption & "]不能为空", "提示")
                b = False
            Else

            End If
        ElseIf bCheckType = True Then
            If Trim(txt.Value) = "" Then
                Common.Debug.myMsg("[" & txt.Caption & "]不能为空", "提示")
                b = False
            Else

            End If
        Else

        End If

        Return b

    End Function

#End Region


End Class
End Namespace
