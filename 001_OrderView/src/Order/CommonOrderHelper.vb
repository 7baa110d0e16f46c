' Configures the CommonOrder form for every voucher type and moves data between the form and an
' AnOrderInfo model. It shows or hides toolbar buttons by voucher type and user rights, and
' removes panel controls and grid columns by per-type flags and custom-define settings. It
' validates input, checks or un-checks a voucher inside one database transaction, and maintains a
' "合计" total row in the bound OrdersInfoCollection. IniControl has to run before the validation
' methods, because CheckData and the batch and warehouse checks look at which controls and columns
' are still present. The helper keeps no state of its own besides the form reference.
Imports System.Data.Common

Imports Common
Imports Model.Constant
Imports Model.Order.CommonOrder
Imports OrderProperty.CommonOrder
Imports DAL.Order.CommonOrder
Imports BLL.Order.CommonOrder
Imports Control
Imports OrderTemplate.Model
Imports AutoCreateOrder
Imports Variable

Namespace Order
    ''' <summary>
    ''' Every member reads or writes the controls of the form passed to New, so a helper instance
    ''' serves only that one form.
    ''' </summary>
    Friend Class CommonOrderHelper

        ''' <summary>
        ''' Set once by the constructor and never reassigned; all control access in this class goes
        ''' through it.
        ''' </summary>
        Private frm As CommonOrder
        Public Sub New(ByVal frm As CommonOrder)
            Me.frm = frm
        End Sub


        ''' <summary>
        ''' Hides buttons the logged-in user has no right to, and never shows any, so it only
        ''' narrows what IniToolStrip made visible. Each right is checked under two keys in the form
        ''' "&lt;module name&gt;-&lt;order name&gt;": one built from the voucher type's own module,
        ''' and one built from the module of ModuleId.A01_采购管理 with the same order name. A right
        ''' granted under either key is enough to keep the button.
        ''' </summary>
        Private Sub IniToolStrip_byPower()
            With frm.TS
                Dim strVT$ = VouchType.ModuleId(frm.VouchType)
                Dim strMN$ = ModuleId.toModuleName(strVT)
                Dim strOrderName$ = VouchType.getOrderName(frm.VouchType)
                Dim s As String = strMN & "-" & strOrderName
                ' The second key always uses the A01_采购管理 module name, whatever module the voucher
                ' type belongs to.
                Dim s1 As String = ModuleId.toModuleName(ModuleId.A01_采购管理) & "-" & strOrderName
                ' VB's Or evaluates both CanEdit calls. The whole editing group is hidden only
                ' when neither key grants the edit right, and navigation, print, export, refresh
                ' and exit stay visible.
                If Not (User.User.Create.CanEdit(User.LoginInfo.UserName, s) Or User.User.Create.CanEdit(User.LoginInfo.UserName, s1)) Then
                    .T03_Add.Visible = False
                    .T04_Change.Visible = False
                    .T05_Delete.Visible = False
                    .T06_Save.Visible = False
                    .T07_Cancel.Visible = False
                    .T14_AddRow.Visible = False
                    .T15_InsertRow.Visible = False
                    .T16_DeleteRow.Visible = False
                End If
                ' The check right is tested independently of the edit right, so a user may be able
                ' to check a voucher without being able to edit it.
                If Not (User.User.Create.CanCheck(User.LoginInfo.UserName, s) Or User.User.Create.CanCheck(User.LoginInfo.UserName, s1)) Then
                    .T17_Check.Visible = False
                End If
                ' The close right is also separate. It only hides T19_Close, which IniToolStrip
                ' made visible for some voucher types.
                If Not (User.User.Create.CanClose(User.LoginInfo.UserName, s) Or User.User.Create.CanClose(User.LoginInfo.UserName, s1)) Then
                    .T19_Close.Visible = False
                End If
            End With
        End Sub

        ''' <summary>
        ''' Sets the default visible buttons first and then adjusts them per voucher type.
        ''' T19_Close, TDefine1 and TDefine2 are not switched on in the common block, so only the
        ''' cases below make them visible, and each case also sets the caption of the define button.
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


                ' Voucher types that are not listed keep the common button set as it is.
                Select Case frm.VouchType

                    Case VouchType.A01_采购订单
                        .T19_Close.Visible = True
                        .TDefine1.Visible = True
                        .TDefine1.Text = "参照物料需求"

                    Case VouchType.A03_销售订单
                        .T19_Close.Visible = True

                    Case VouchType.A02_采购发票
                        .TDefine1.Visible = True
                        .TDefine1.Text = "参照入库单"

                    Case VouchType.A04_发货单
                        .T19_Close.Visible = True
                        .TDefine1.Visible = True
                        .TDefine1.Text = "参照订单"

                    Case VouchType.A05_销售发票
                        .TDefine1.Visible = True
                        .TDefine1.Text = "参照发货单"

                    Case VouchType.A06_采购入库单
                        .T19_Close.Visible = True
                        .TDefine1.Visible = True
                        .TDefine1.Text = "参照订单"

                    Case VouchType.A07_产成品入库单
                        .TDefine1.Visible = True
                        .TDefine1.Text = "参照订单"

                    Case VouchType.A10_材料出库单
                        .TDefine1.Visible = True
                        .TDefine1.Text = "引用产品结构"
                        .TDefine2.Visible = True
                        .TDefine2.Text = "参照物料清单"

                    ' A14_组装单 and A15_拆卸单 share one define button with the same caption.
                    Case VouchType.A14_组装单, VouchType.A15_拆卸单
                        .TDefine1.Visible = True
                        .TDefine1.Text = "引用产品结构"

                    ' A16_形态转换单 hides the add, insert and delete row buttons, so its rows cannot
                    ' be added or removed from the toolbar.
                    Case VouchType.A16_形态转换单
                        .T14_AddRow.Visible = False
                        .T15_InsertRow.Visible = False
                        .T16_DeleteRow.Visible = False

                    Case VouchType.A24_生产订单
                        .T19_Close.Visible = True
                        .TDefine1.Visible = True
                        .TDefine1.Text = "参照销售订单"

                    ' A27_物料清单 hides every add, change, save and row-editing button. Check stays
                    ' visible unless the permission step hides it, and Close is never turned on
                    ' for this type.
                    Case VouchType.A27_物料清单
                        .T03_Add.Visible = False
                        .T04_Change.Visible = False
                        .T05_Delete.Visible = False
                        .T06_Save.Visible = False
                        .T07_Cancel.Visible = False
                        .T14_AddRow.Visible = False
                        .T15_InsertRow.Visible = False
                        .T16_DeleteRow.Visible = False

                End Select

                ' Called last so the permission rules override the per-type settings. For example,
                ' A01_采购订单 makes T19_Close visible above, and a user without the close right then
                ' has it hidden here.
                IniToolStrip_byPower()
            End With
        End Sub

        ''' <summary>
        ''' Prepares the grid for binding. It renames each designer column to its header text, turns
        ''' off automatic column generation, and binds each column to an OrdersInfo property name
        ''' taken from OrdersInfo.PN().
        ''' </summary>
        Private Sub IniDataGridViewColumn()
            With frm
                .dg1.Text = "表格控件"
                '1显示列名
                For Each col As DataGridViewColumn In .dg1.Columns
                    ' After this loop a column's Name equals its header text. IniControl repeats
                    ' the loop after changing headers, so Name keeps tracking the caption that is
                    ' shown.
                    col.Name = col.HeaderText
                Next
                ' With automatic generation off, binding an OrdersInfoCollection adds no columns
                ' of its own; only the designer columns bound below display data.
                .dg1.AutoGenerateColumns = False
                '把列名绑定到属性名
                With OrdersInfo.PN()
                    frm.colRowType.DataPropertyName = .B02_cRowType
                    frm.colWhName.DataPropertyName = .B04_cWhName
                    frm.colInvCode.DataPropertyName = .B05_cInvCode
                    frm.colInvAddCode.DataPropertyName = .B06_cInvAddCode
                    frm.colInvName.DataPropertyName = .B07_cInvName
                    frm.colInvStd.DataPropertyName = .B08_cInvStd
                    frm.colInvCCode.DataPropertyName = .B09_cInvCCode
                    frm.colInvCName.DataPropertyName = .B10_cInvCName
                    frm.colInvDef1.DataPropertyName = .B11_cDef1_Inv
                    frm.colInvDef2.DataPropertyName = .B12_cDef2_Inv
                    frm.colInvDef3.DataPropertyName = .B13_cDef3_Inv
                    frm.colInvFree1.DataPropertyName = .B14_cFree1
                    frm.colInvFree2.DataPropertyName = .B15_cFree2
                    frm.colBatch.DataPropertyName = .B16_cBatch
                    frm.colMainComUnit.DataPropertyName = .B18_cComUnitName
                    frm.colAssComUnit.DataPropertyName = .B20_cAssComUnitName
                    frm.colChangeRate.DataPropertyName = .B21_iChangeRate
                    frm.colQuantity.DataPropertyName = .B22_iQuantity
                    frm.colNum.DataPropertyName = .B23_iNum
                    frm.colPrice.DataPropertyName = .B24_iPrice
                    frm.colMoney.DataPropertyName = .B25_iMoney
                    frm.colTaxRate.DataPropertyName = .B26_iTaxRate
                    frm.colTax.DataPropertyName = .B27_iTax
                    frm.colTaxPrice.DataPropertyName = .B28_iTaxPrice
                    frm.colTaxMoney.DataPropertyName = .B29_iTaxMoney
                    frm.colPlanDate.DataPropertyName = .B30_dPlanDate
                    frm.colCheckQuantity.DataPropertyName = .B31_iCheckQuantity
                    frm.colCheckNum.DataPropertyName = .B32_iCheckNum
                    frm.colIOQuantity.DataPropertyName = .B33_iIOQuantity
                    frm.colIONum.DataPropertyName = .B34_iIONum

                    ' These five columns bind to the row-level define properties (the _D names),
                    ' which are separate from the inventory define columns colInvDef1 to
                    ' colInvDef3 above.
                    frm.colDef1.DataPropertyName = .B36_cDef1_D
                    frm.colDef2.DataPropertyName = .B37_cDef2_D
                    frm.colDef3.DataPropertyName = .B38_cDef3_D
                    frm.colDef4.DataPropertyName = .B39_cDef4_D
                    frm.colDef5.DataPropertyName = .B40_cDef5_D

                    frm.colUsedQuantity.DataPropertyName = .B41_iUsedQuantity '已引用数量
                    frm.colUsedNum.DataPropertyName = .B42_iUsedNum
                    ' The used and unused columns are removed together in IniControl when the
                    ' voucher type's detail flags do not include iUsedQuantity.
                    frm.colUnusedQuantity.DataPropertyName = .B43_iUnusedQuantity
                    frm.colUnusedNum.DataPropertyName = .B44_iUnusedNum
                End With

            End With
        End Sub

        ''' <summary>控制根据不同的VOUCHTYPE控件的状态</summary>
        Public Sub IniControl()
            ' The order of steps matters. First the toolbar and column bindings are set, then
            ' panel controls and grid columns are removed by the voucher's property flags, then
            ' the per-type captions are set, and finally unused custom defines are removed.
            ' Nothing here adds a control back, so anything removed by an earlier step stays
            ' removed, and validation later treats removed items as not required.
            With frm

                Dim vt$ = .VouchType
                ' The form caption becomes the order name of the voucher type.
                .Text = VouchType.getOrderName(vt)

                IniToolStrip()
                IniDataGridViewColumn()

                '隐藏各个VOUCHTYPE公有字段
                With .pnl
                    ' These three boxes leave the panel but are still used as value holders:
                    ' ClearData and ShowData write their Text, CurrentOrder reads it, and
                    ' CheckData never validates them because they are no longer in pnl.
                    .Controls.Remove(frm.txtId)
                    .Controls.Remove(frm.txtRdFlag)
                    .Controls.Remove(frm.txtVouchType)
                End With

                ' The per-type property object supplies three parts: header flags, detail-row
                ' flags and the captions that differ by voucher type.
                Dim prop As OrderProperty.CommonOrder.OrderProperty = OrderProperty.CommonOrder.Order.getOrderProperty(vt)
                Dim OrderMain As OrderMainProperty = prop.OrderMainProperty
                Dim OrderDetail As OrderDetailProperty = prop.OrderDetailProperty
                Dim propName As OrderProperty.CommonOrder.PropertyName = prop.PropertyName

                ' Each header flag that is False removes its linked panel controls. Removal also
                ' means CheckData(txt, …) passes those controls without checking them.
                With OrderMain

                    If Not .bRed Then
                        frm.pnl.Controls.Remove(frm.txtRed)
                    End If

                    ' The accounter and account-date boxes are kept or removed together, and the
                    ' same holds for the closer and close-date pair below.
                    If Not .cAccounter Then
                        frm.pnl.Controls.Remove(frm.txtAccounter)
                        frm.pnl.Controls.Remove(frm.txtAccountDate)
                    End If

                    If Not .cCloser Then
                        frm.pnl.Controls.Remove(frm.txtCloser)
                        frm.pnl.Controls.Remove(frm.txtCloseDate)
                    End If

                    ' Removing the customer name also removes its three define boxes. The define
                    ' step further down only removes controls, so these boxes stay hidden even
                    ' when Cus01 to Cus03 are in use.
                    If Not .cCusCode Then
                        frm.pnl.Controls.Remove(frm.txtCusDef1)
                        frm.pnl.Controls.Remove(frm.txtCusDef2)
                        frm.pnl.Controls.Remove(frm.txtCusDef3)
                        frm.pnl.Controls.Remove(frm.txtCusName)
                    End If

                    If Not .cIRdCode Then
                        frm.pnl.Controls.Remove(frm.txtIRdName)
                    End If

                    If Not .cORdCode Then
                        frm.pnl.Controls.Remove(frm.txtORdName)
                    End If

                    If Not .cPTCode Then
                        frm.pnl.Controls.Remove(frm.txtPTName)
                    End If

                    ' The source and business-code boxes follow the single cSource flag.
                    If Not .cSource Then
                        frm.pnl.Controls.Remove(frm.txtSource)
                        frm.pnl.Controls.Remove(frm.txtBusCode)
                    End If

                    If Not .cSTCode Then
                        frm.pnl.Controls.Remove(frm.txtSTName)
                    End If

                    ' The vendor flag removes the vendor name and its three define boxes, on the
                    ' same rule as the customer block.
                    If Not .cVenCode Then
                        frm.pnl.Controls.Remove(frm.txtVenDef1)
                        frm.pnl.Controls.Remove(frm.txtVenDef2)
                        frm.pnl.Controls.Remove(frm.txtVenDef3)
                        frm.pnl.Controls.Remove(frm.txtVenName)
                    End If

                    If Not .cWhCode Then
                        frm.pnl.Controls.Remove(frm.txtWhName)
                    End If

                    If Not .cWhCode2 Then
                        frm.pnl.Controls.Remove(frm.txtWhName2)
                    End If

                    ' The four balance boxes depend on one flag. ShowData fills the balances only
                    ' for A04_发货单.
                    If Not .iReceiveMoney Then
                        frm.pnl.Controls.Remove(frm.txtPreBalance)
                        frm.pnl.Controls.Remove(frm.txtOrderMoney)
                        frm.pnl.Controls.Remove(frm.txtReceiveMoney)
                        frm.pnl.Controls.Remove(frm.txtBalance)
                    End If
                End With


                ' Each detail flag that is False removes grid columns. CheckData tests
                ' dg1.Columns.Contains, so removing colWhName or colBatch here also drops the
                ' required-value check for that column.
                With OrderDetail

                    If Not .cBatch Then
                        frm.dg1.Columns.Remove(frm.colBatch)
                    End If

                    If Not .cRowType Then
                        frm.dg1.Columns.Remove(frm.colRowType)
                    End If

                    If Not .cWhCode Then
                        frm.dg1.Columns.Remove(frm.colWhName)
                    End If

                    If Not .dPlanDate Then
                        frm.dg1.Columns.Remove(frm.colPlanDate)
                    End If

                    ' Check quantity and check number are removed as a pair, as are the IO
                    ' quantity and number below.
                    If Not .iCheckQuantity Then
                        frm.dg1.Columns.Remove(frm.colCheckQuantity)
                        frm.dg1.Columns.Remove(frm.colCheckNum)
                    End If

                    If Not .iIOQuantity Then
                        frm.dg1.Columns.Remove(frm.colIOQuantity)
                        frm.dg1.Columns.Remove(frm.colIONum)
                    End If

                    ' Removing the price and money columns does not stop CheckData from rejecting
                    ' a negative B24_iPrice on the model.
                    If Not .iPrice Then
                        frm.dg1.Columns.Remove(frm.colPrice)
                        frm.dg1.Columns.Remove(frm.colMoney)
                    End If

                    ' The tax rate, tax, tax price and tax money columns always go together.
                    If Not .iTaxRate Then
                        frm.dg1.Columns.Remove(frm.colTaxRate)
                        frm.dg1.Columns.Remove(frm.colTax)
                        frm.dg1.Columns.Remove(frm.colTaxPrice)
                        frm.dg1.Columns.Remove(frm.colTaxMoney)
                    End If

                    ' These four removals pair with the four bindings at the end of
                    ' IniDataGridViewColumn.
                    If Not .iUsedQuantity Then
                        frm.dg1.Columns.Remove(frm.colUsedQuantity)
                        frm.dg1.Columns.Remove(frm.colUsedNum)
                        frm.dg1.Columns.Remove(frm.colUnusedQuantity)
                        frm.dg1.Columns.Remove(frm.colUnusedNum)
                    End If

                End With

                ' The stock, minimum and maximum boxes are removed only for the listed voucher
                ' types. ClearData blanks them, but no method in this class fills them.
                Select Case vt
                    Case VouchType.A01_采购订单, VouchType.A02_采购发票, VouchType.A03_销售订单, VouchType.A05_销售发票, VouchType.A24_生产订单, VouchType.A27_物料清单
                        frm.pnl.Controls.Remove(frm.txtStock)
                        frm.pnl.Controls.Remove(frm.txtMinStock)
                        frm.pnl.Controls.Remove(frm.txtMaxStock)
                End Select

                '特殊格式的抬头和表头
                .txtWhName.Caption = propName.A02_cWhName
                ' Setting Name along with HeaderText keeps both equal, which is the same rule the
                ' renaming loops apply to every column.
                .txtWhName2.Caption = propName.A04_cWhName2
                .colPlanDate.HeaderText = propName.B03_dPlanDate
                .colPlanDate.Name = propName.B03_dPlanDate
                .colUsedQuantity.HeaderText = propName.B04_iUsedQuantity
                .colUsedQuantity.Name = propName.B04_iUsedQuantity
                .colUsedNum.HeaderText = propName.B05_iUsedNum
                .colUsedNum.Name = propName.B05_iUsedNum
                .colUnusedQuantity.HeaderText = propName.B06_iUnusedQuantity
                .colUnusedQuantity.Name = propName.B06_iUnusedQuantity
                .colUnusedNum.HeaderText = propName.B07_iUnusedNum
                .colUnusedNum.Name = propName.B07_iUnusedNum

                ' The header label is changed only when the order name is not empty; otherwise it
                ' keeps its designer text.
                Dim strName$ = VouchType.getOrderName(vt)
                If strName <> "" Then .lblDefHeader.Text = strName

                '自定义项
                Dim def As New BLL.Other.Define
                ' Each caption is read from BLL.Other.Define for one DefineId. AddHandlers
                ' attaches pickers with the same DefineIds, so each caption and its choices refer
                ' to the same define.
                .txtCusDef1.Caption = def.DefineByName(DefineId.Cus01, Nothing)
                .txtCusDef2.Caption = def.DefineByName(DefineId.Cus02, Nothing)
                .txtCusDef3.Caption = def.DefineByName(DefineId.Cus03, Nothing)

                .txtVenDef1.Caption = def.DefineByName(DefineId.Ven01, Nothing)
                .txtVenDef2.Caption = def.DefineByName(DefineId.Ven02, Nothing)
                .txtVenDef3.Caption = def.DefineByName(DefineId.Ven03, Nothing)

                .txtDef1.Caption = def.DefineByName(DefineId.M01, Nothing)
                .txtDef2.Caption = def.DefineByName(DefineId.M02, Nothing)
                .txtDef3.Caption = def.DefineByName(DefineId.M03, Nothing)
                .txtDef4.Caption = def.DefineByName(DefineId.M04, Nothing)
                .txtDef5.Caption = def.DefineByName(DefineId.M05, Nothing)

                ' The inventory define, free-item and row define columns take their header texts
                ' from the same source as the panel captions.
                .colInvDef1.HeaderText = def.DefineByName(DefineId.Inv01, Nothing)
                .colInvDef2.HeaderText = def.DefineByName(DefineId.Inv02, Nothing)
                .colInvDef3.HeaderText = def.DefineByName(DefineId.Inv03, Nothing)
                .colInvFree1.HeaderText = def.DefineByName(DefineId.Free01, Nothing)
                .colInvFree2.HeaderText = def.DefineByName(DefineId.Free02, Nothing)
                .colDef1.HeaderText = def.DefineByName(DefineId.D01, Nothing)
                .colDef2.HeaderText = def.DefineByName(DefineId.D02, Nothing)
                .colDef3.HeaderText = def.DefineByName(DefineId.D03, Nothing)
                .colDef4.HeaderText = def.DefineByName(DefineId.D04, Nothing)
                .colDef5.HeaderText = def.DefineByName(DefineId.D05, Nothing)

                ' Renames the columns again so each Name matches the header text just set,
                ' including the define headers above.
                For Each col As DataGridViewColumn In .dg1.Columns
                    col.Name = col.HeaderText
                Next

                ' A define that is not in use removes its panel box. Removing a box that an
                ' earlier flag already removed changes nothing, and a removed box is skipped by
                ' CheckData(txt, …).
                If Not def.isUse(DefineId.Cus01) Then
                    .pnl.Controls.Remove(.txtCusDef1)
                End If
                If Not def.isUse(DefineId.Cus02) Then
                    .pnl.Controls.Remove(.txtCusDef2)
                End If
                If Not def.isUse(DefineId.Cus03) Then
                    .pnl.Controls.Remove(.txtCusDef3)
                End If

                If Not def.isUse(DefineId.Ven01) Then
                    .pnl.Controls.Remove(.txtVenDef1)
                End If
                If Not def.isUse(DefineId.Ven02) Then
                    .pnl.Controls.Remove(.txtVenDef2)
                End If
                If Not def.isUse(DefineId.Ven03) Then
                    .pnl.Controls.Remove(.txtVenDef3)
                End If

                If Not def.isUse(DefineId.M01) Then
                    .pnl.Controls.Remove(.txtDef1)
                End If
                If Not def.isUse(DefineId.M02) Then
                    .pnl.Controls.Remove(.txtDef2)
                End If
                If Not def.isUse(DefineId.M03) Then
                    .pnl.Controls.Remove(.txtDef3)
                End If
                If Not def.isUse(DefineId.M04) Then
                    .pnl.Controls.Remove(.txtDef4)
                End If
                If Not def.isUse(DefineId.M05) Then
                    .pnl.Controls.Remove(.txtDef5)
                End If

                ' Unused inventory defines, free items and row defines remove their grid columns
                ' on the same rule.
                If Not def.isUse(DefineId.Inv01) Then
                    .dg1.Columns.Remove(.colInvDef1)
                End If
                If Not def.isUse(DefineId.Inv02) Then
                    .dg1.Columns.Remove(.colInvDef2)
                End If
                If Not def.isUse(DefineId.Inv03) Then
                    .dg1.Columns.Remove(.colInvDef3)
                End If
                If Not def.isUse(DefineId.Free01) Then
                    .dg1.Columns.Remove(.colInvFree1)
                End If
                If Not def.isUse(DefineId.Free02) Then
                    .dg1.Columns.Remove(.colInvFree2)
                End If

                If Not def.isUse(DefineId.D01) Then
                    .dg1.Columns.Remove(.colDef1)
                End If
                If Not def.isUse(DefineId.D02) Then
                    .dg1.Columns.Remove(.colDef2)
                End If
                If Not def.isUse(DefineId.D03) Then
                    .dg1.Columns.Remove(.colDef3)
                End If
                If Not def.isUse(DefineId.D04) Then
                    .dg1.Columns.Remove(.colDef4)
                End If
                If Not def.isUse(DefineId.D05) Then
                    .dg1.Columns.Remove(.colDef5)
                End If


            End With


        End Sub

        ''' <summary>
        ''' Resets the form to an empty voucher of its own type and binds a fresh collection of
        ''' blank detail rows.
        ''' </summary>
        Public Sub ClearData()

            With frm

                .txtId.Text = ""
                .txtCode.Text = ""
                ' The voucher-type box is filled even for a new voucher, so CurrentOrder saves the
                ' form's type.
                .txtVouchType.Text = .VouchType
                ' Text holds the displayed "否" and Value holds "0". CurrentOrder and the
                ' quantity-sign check in CheckData read Value, not Text.
                .txtRed.Text = "否"
                .txtRed.Value = "0"

                ' A06_采购入库单, A07_产成品入库单 and A08_其它入库单 get "1"; every other type gets "0".
                ' CurrentOrder turns "1" into A05_bRdFlag = True.
                Select Case .VouchType
                    Case VouchType.A06_采购入库单, VouchType.A07_产成品入库单, VouchType.A08_其它入库单
                        .txtRdFlag.Text = "1"
                    Case Else
                        .txtRdFlag.Text = "0"
                End Select

                ' Lookup boxes clear both Text (the displayed name) and Value (the code).
                ' CurrentOrder saves only the Value codes.
                .txtSource.Text = ""
                .txtBusCode.Text = ""
                .txtDate.Text = ""
                .txtWhName.Text = ""
                .txtWhName.Value = ""
                .txtWhName2.Text = ""
                .txtWhName2.Value = ""

                .txtCusName.Text = ""
                .txtCusName.Value = ""

                .txtCusDef1.Text = ""
                .txtCusDef2.Text = ""
                .txtCusDef3.Text = ""

                .txtVenName.Text = ""
                .txtVenName.Value = ""

                .txtVenDef1.Text = ""
                .txtVenDef2.Text = ""
                .txtVenDef3.Text = ""

                .txtSTName.Text = ""
                .txtSTName.Value = ""
                .txtPTName.Text = ""
                .txtPTName.Value = ""
                .txtDepName.Text = ""
                .txtDepName.Value = ""
                .txtPsnName.Text = ""
                .txtPsnName.Value = ""
                .txtORdName.Text = ""
                .txtORdName.Value = ""
                .txtIRdName.Text = ""
                .txtIRdName.Value = ""
                .txtMemo.Text = ""

                .txtDef1.Text = ""
                .txtDef2.Text = ""
                .txtDef3.Text = ""
                .txtDef4.Text = ""
                .txtDef5.Text = ""

                .txtMaker.Text = ""
                .txtChecker.Text = ""
                .txtCheckDate.Text = ""
                .txtCloser.Text = ""
                .txtCloseDate.Text = ""
                .txtAccounter.Text = ""
                .txtAccountDate.Text = ""

                .txtStock.Text = ""
                .txtMinStock.Text = ""
                .txtMaxStock.Text = ""

                .txtPreBalance.Text = ""
                .txtOrderMoney.Text = ""
                .txtReceiveMoney.Text = ""
                .txtBalance.Text = ""

                ' Five blank rows give room for entry. DeleteEmptyRow drops rows without an
                ' inventory code, so unused blanks never reach validation or saving. No total row
                ' is added here, unlike in ShowData.
                Dim ds As New Model.Order.CommonOrder.OrdersInfoCollection
                For i As Integer = 1 To 5
                    ds.Add(New Model.Order.CommonOrder.OrdersInfo)
                Next

                ' New rows get the same AutoCompute setting that ShowData gives to loaded rows.
                For Each mdl In ds
                    mdl.AutoCompute = True
                Next

                ' CurrentOrder and CheckData cast DataSource back with DirectCast, so the grid
                ' must stay bound to an OrdersInfoCollection.
                .dg1.DataSource = ds

            End With


        End Sub

        ''' <summary>
        ''' Opens the form for entry. bAdd = True is the add case, where the code, red flag,
        ''' warehouses, customer and vendor become editable; with False those stay disabled and only
        ''' the other fields open. txtCode gets focus before its Enabled state is set.
        ''' </summary>
        Public Sub eblTrue(ByVal bAdd As Boolean)

            frm.txtCode.Focus()

            frm.txtCode.Enabled = bAdd

            frm.txtRed.Enabled = bAdd
            ' The date, types, department, person, in/out categories, memo and defines are enabled
            ' whatever the value of bAdd.
            frm.txtDate.Enabled = True
            frm.txtWhName.Enabled = bAdd
            frm.txtWhName2.Enabled = bAdd
            frm.txtCusName.Enabled = bAdd
            frm.txtVenName.Enabled = bAdd
            frm.txtSTName.Enabled = True
            frm.txtPTName.Enabled = True
            frm.txtDepName.Enabled = True
            frm.txtPsnName.Enabled = True
            frm.txtORdName.Enabled = True
            frm.txtIRdName.Enabled = True
            frm.txtMemo.Enabled = True

            frm.txtDef1.Enabled = True
            frm.txtDef2.Enabled = True
            frm.txtDef3.Enabled = True
            frm.txtDef4.Enabled = True
            frm.txtDef5.Enabled = True

            ' Received money is the only balance box that becomes editable; the other three stay
            ' as eblFalse left them.
            frm.txtReceiveMoney.Enabled = True

            ' The grid-wide flag is cleared first and the per-column locks are applied after it.
            ' The inventory description, inventory defines, main unit, change rate and the
            ' used/unused columns stay locked, while code, quantity, price and similar columns
            ' stay editable.
            frm.dg1.ReadOnly = False
            frm.colRowType.ReadOnly = True
            frm.colInvAddCode.ReadOnly = True
            frm.colInvName.ReadOnly = True
            frm.colInvStd.ReadOnly = True
            frm.colInvCCode.ReadOnly = True
            frm.colInvCName.ReadOnly = True

            frm.colInvDef1.ReadOnly = True
            frm.colInvDef2.ReadOnly = True
            frm.colInvDef3.ReadOnly = True

            frm.colMainComUnit.ReadOnly = True
            frm.colChangeRate.ReadOnly = True

            frm.colUsedQuantity.ReadOnly = True
            frm.colUsedNum.ReadOnly = True
            frm.colUnusedQuantity.ReadOnly = True
            frm.colUnusedNum.ReadOnly = True
            ' For A13_盘点单 the quantity and number columns are locked too, and CheckData skips its
            ' quantity-sign rule for that type.
            If frm.VouchType = VouchType.A13_盘点单 Then
                frm.colQuantity.ReadOnly = True
                frm.colNum.ReadOnly = True
            End If

        End Sub

        ''' <summary>
        ''' Locks every header control, including the off-panel ones, and the whole grid. It
        ''' disables more controls than eblTrue enables: source, business code, the customer and
        ''' vendor define boxes, the maker, checker, closer and accounter fields, the stock boxes
        ''' and three balance boxes stay disabled after eblTrue.
        ''' </summary>
        Public Sub eblFalse()

            frm.txtId.Enabled = False
            frm.txtCode.Enabled = False
            frm.txtVouchType.Enabled = False
            frm.txtRed.Enabled = False
            frm.txtRdFlag.Enabled = False
            frm.txtSource.Enabled = False
            frm.txtBusCode.Enabled = False
            frm.txtDate.Enabled = False
            frm.txtWhName.Enabled = False
            frm.txtWhName2.Enabled = False
            frm.txtCusName.Enabled = False
            frm.txtCusDef1.Enabled = False
            frm.txtCusDef2.Enabled = False
            frm.txtCusDef3.Enabled = False
            frm.txtVenName.Enabled = False
            frm.txtVenDef1.Enabled = False
            frm.txtVenDef2.Enabled = False
            frm.txtVenDef3.Enabled = False
            frm.txtSTName.Enabled = False
            frm.txtPTName.Enabled = False
            frm.txtDepName.Enabled = False
            frm.txtPsnName.Enabled = False
            frm.txtORdName.Enabled = False
            frm.txtIRdName.Enabled = False
            frm.txtMemo.Enabled = False

            frm.txtDef1.Enabled = False
            frm.txtDef2.Enabled = False
            frm.txtDef3.Enabled = False
            frm.txtDef4.Enabled = False
            frm.txtDef5.Enabled = False

            frm.txtMaker.Enabled = False
            frm.txtChecker.Enabled = False
            frm.txtCheckDate.Enabled = False
            frm.txtCloser.Enabled = False
            frm.txtCloseDate.Enabled = False
            frm.txtAccounter.Enabled = False
            frm.txtAccountDate.Enabled = False

            frm.txtStock.Enabled = False
            frm.txtMinStock.Enabled = False
            frm.txtMaxStock.Enabled = False

            frm.txtPreBalance.Enabled = False
            frm.txtOrderMoney.Enabled = False
            frm.txtReceiveMoney.Enabled = False
            frm.txtBalance.Enabled = False

            ' A grid-wide ReadOnly of True makes every cell read-only, whatever the column flags
            ' set in eblTrue.
            frm.dg1.ReadOnly = True

        End Sub

        ''' <summary>
        ''' Attaches ChooseForm pickers to header boxes and grid columns. Every picker uses
        ''' ShowWay.Name except the inventory-code column, which uses ShowWay.Code. Handlers are
        ''' attached even to controls that IniControl removed.
        ''' </summary>
        Public Sub AddHandlers()

            With frm
                ChooseForm.Other.TrueFalse.addHandlers(.txtRed, ChooseForm.ShowWay.Name)

                ChooseForm.Base.BaseRecord.addHandlers(.txtWhName, ChooseForm.ShowWay.Name, BaseRecordType.A01_仓库档案)
                ChooseForm.Base.BaseRecord.addHandlers(.txtWhName2, ChooseForm.ShowWay.Name, BaseRecordType.A01_仓库档案)

                ' The customer and vendor boxes use the same picker and differ only in the first
                ' Boolean argument.
                ChooseForm.Base.CustomerVendor.addHandlers(.txtCusName, ChooseForm.ShowWay.Name, False, True)
                ChooseForm.Base.CustomerVendor.addHandlers(.txtVenName, ChooseForm.ShowWay.Name, True, True)

                ChooseForm.Base.BaseRecord.addHandlers(.txtSTName, ChooseForm.ShowWay.Name, BaseRecordType.A03_销售类型)
                ChooseForm.Base.BaseRecord.addHandlers(.txtPTName, ChooseForm.ShowWay.Name, BaseRecordType.A02_采购类型)

                ChooseForm.Base.GradeBase.addHandlers(.txtDepName, ChooseForm.ShowWay.Name, GradeBaseType.A01_部门档案, False)
                ChooseForm.Base.Person.addHandlers(.txtPsnName, ChooseForm.ShowWay.Name, True)

                ChooseForm.Base.GradeBase.addHandlers(.txtORdName, ChooseForm.ShowWay.Name, GradeBaseType.A09_出库类别, False)
                ChooseForm.Base.GradeBase.addHandlers(.txtIRdName, ChooseForm.ShowWay.Name, GradeBaseType.A08_入库类别, False)

                ChooseForm.Base.Memo.addHandlers(.txtMemo)

                ' The define pickers use the same DefineIds whose captions IniControl sets, so
                ' each box lists choices for its own define.
                ChooseForm.Base.Define.addHandlers(.txtDef1, DefineId.M01)
                ChooseForm.Base.Define.addHandlers(.txtDef2, DefineId.M02)
                ChooseForm.Base.Define.addHandlers(.txtDef3, DefineId.M03)
                ChooseForm.Base.Define.addHandlers(.txtDef4, DefineId.M04)
                ChooseForm.Base.Define.addHandlers(.txtDef5, DefineId.M05)


                ' Grid columns get pickers too: warehouse, inventory code, free items, batch and
                ' the five row defines.
                ChooseForm.Base.BaseRecord.addHandlers(.colWhName, ChooseForm.ShowWay.Name, BaseRecordType.A01_仓库档案)

                ChooseForm.Base.Inventory.addHandlers(.colInvCode, ChooseForm.ShowWay.Code, True)
                ChooseForm.Base.Define.addHandlers(.colInvFree1, DefineId.Free01)
                ChooseForm.Base.Define.addHandlers(.colInvFree2, DefineId.Free02)
                ChooseForm.Other.Batch.addHandlers(.colBatch)
                ChooseForm.Base.Define.addHandlers(.colDef1, DefineId.D01)
                ChooseForm.Base.Define.addHandlers(.colDef2, DefineId.D02)
                ChooseForm.Base.Define.addHandlers(.colDef3, DefineId.D03)
                ChooseForm.Base.Define.addHandlers(.colDef4, DefineId.D04)
                ChooseForm.Base.Define.addHandlers(.colDef5, DefineId.D05)

            End With
        End Sub


        ''' <summary>
        ''' Fills the form from a loaded voucher. Lookup boxes get the name in Text and the code in
        ''' Value, unset dates show blank, and the template and the check/close button captions
        ''' follow the voucher's state. The detail rows are then prepared, given a total row and
        ''' bound to the grid.
        ''' </summary>
        Public Sub ShowData(ByVal mdl As AnOrderInfo)

            With frm

                .txtId.Text = mdl.OrderInfo.A01_ID
                .txtCode.Text = mdl.OrderInfo.A02_cCode
                .txtVouchType.Text = mdl.OrderInfo.A03_cVouchType
                ' The red flag becomes "是" or "否" for display, with Value "1" or "0", matching the
                ' pair that ClearData sets.
                .txtRed.Text = IIf(mdl.OrderInfo.A04_bRed, "是", "否")
                .txtRed.Value = IIf(mdl.OrderInfo.A04_bRed, "1", "0")
                .txtRdFlag.Text = IIf(mdl.OrderInfo.A05_bRdFlag, "1", "0")
                .txtSource.Text = mdl.OrderInfo.A06_cSource
                .txtBusCode.Text = mdl.OrderInfo.A07_cBusCode
                ' Comparing a Date with Nothing tests for the type's default value, so a date that
                ' was never set is shown as an empty box.
                .txtDate.Text = IIf(mdl.OrderInfo.A08_dDate = Nothing, "", mdl.OrderInfo.A08_dDate)

                .txtWhName.Text = mdl.OrderInfo.A10_cWhName
                .txtWhName.Value = mdl.OrderInfo.A09_cWhCode
                .txtWhName2.Text = mdl.OrderInfo.A12_cWhName2
                .txtWhName2.Value = mdl.OrderInfo.A11_cWhCode2

                .txtCusName.Text = mdl.OrderInfo.A14_cCusName
                .txtCusName.Value = mdl.OrderInfo.A13_cCusCode
                .txtCusDef1.Text = mdl.OrderInfo.A18_cDef1_Cus
                .txtCusDef2.Text = mdl.OrderInfo.A19_cDef2_Cus
                .txtCusDef3.Text = mdl.OrderInfo.A20_cDef3_Cus

                .txtVenName.Text = mdl.OrderInfo.A22_cVenName
                .txtVenName.Value = mdl.OrderInfo.A21_cVenCode
                .txtVenDef1.Text = mdl.OrderInfo.A26_cDef1_Ven
                .txtVenDef2.Text = mdl.OrderInfo.A27_cDef2_Ven
                .txtVenDef3.Text = mdl.OrderInfo.A28_cDef3_Ven

                .txtSTName.Text = mdl.OrderInfo.A30_cSTName
                .txtSTName.Value = mdl.OrderInfo.A29_cSTCode
                .txtPTName.Text = mdl.OrderInfo.A32_cPTName
                .txtPTName.Value = mdl.OrderInfo.A31_cPTCode
                .txtDepName.Text = mdl.OrderInfo.A34_cDepName
                .txtDepName.Value = mdl.OrderInfo.A33_cDepCode
                .txtPsnName.Text = mdl.OrderInfo.A36_cPsnName
                .txtPsnName.Value = mdl.OrderInfo.A35_cPsnCode
                .txtORdName.Text = mdl.OrderInfo.A38_cORdName
                .txtORdName.Value = mdl.OrderInfo.A37_cORdCode
                .txtIRdName.Text = mdl.OrderInfo.A40_cIRdName
                .txtIRdName.Value = mdl.OrderInfo.A39_cIRdCode

                .txtMemo.Text = mdl.OrderInfo.A41_cMemo

                .txtDef1.Text = mdl.OrderInfo.A50_cDef1_M
                .txtDef2.Text = mdl.OrderInfo.A51_cDef2_M
                .txtDef3.Text = mdl.OrderInfo.A52_cDef3_M
                .txtDef4.Text = mdl.OrderInfo.A53_cDef4_M
                .txtDef5.Text = mdl.OrderInfo.A54_cDef5_M

                .txtMaker.Text = mdl.OrderInfo.A42_cMaker
                .txtChecker.Text = mdl.OrderInfo.A43_cChecker
                .txtCheckDate.Text = IIf(mdl.OrderInfo.A44_dCheckDate = Nothing, "", mdl.OrderInfo.A44_dCheckDate)
                .txtCloser.Text = mdl.OrderInfo.A45_cCloser
                .txtCloseDate.Text = IIf(mdl.OrderInfo.A46_dCloseDate = Nothing, "", mdl.OrderInfo.A46_dCloseDate)
                .txtAccounter.Text = mdl.OrderInfo.A47_cAccounter
                .txtAccountDate.Text = IIf(mdl.OrderInfo.A48_dAccountDate = Nothing, "", mdl.OrderInfo.A48_dAccountDate)

                .txtReceiveMoney.Text = mdl.OrderInfo.A61_iReceiveMoney
                ' Balances are computed only for A04_发货单. The customer's previous balance is read
                ' without a transaction, and then balance = previous + order money − received
                ' money, calculated from the formatted text in the boxes. For example, 100 + 250 −
                ' 50 gives 300.
                If .VouchType = VouchType.A04_发货单 Then
                    Dim prebalance As Double = DAL.Base.CustomerVendor.CustomerVendor.Create.Balance(False, mdl.OrderInfo.Nuke.A13_cCusCode, CType(Nothing, DbCommand))
                    .txtPreBalance.Text = ConvertData.FormatNumber(prebalance, 4, "")
                    .txtOrderMoney.Text = ConvertData.FormatNumber(mdl.OrderInfo.A58_iMoney, 4, "")
                    .txtBalance.Text = ConvertData.FormatNumber(ToDbl(.txtPreBalance.Text) + ToDbl(.txtOrderMoney.Text) - ToDbl(.txtReceiveMoney.Text), 4, "")
                End If

                ' Selects the template whose A01_TemplateId matches the voucher's A49_TemplateId.
                ' If none matches, the current selection stays as it is; the loop does not stop
                ' early, so the last match wins.
                Dim cboTemluateDatasource As TemplateInfoCollection = .cboTemplate.DataSource
                For Each template In cboTemluateDatasource
                    If template.A01_TemplateId = mdl.OrderInfo.A49_TemplateId Then
                        .cboTemplate.SelectedItem = template
                    End If
                Next

                ' The check button caption becomes "弃审" when the voucher is checked and "审核" when
                ' it is not. The close button switches between "打开" and "关闭" the same way.
                .TS.T17_Check.Text = IIf(mdl.OrderInfo.A55_bChecked, "弃审", "审核")
                .TS.T19_Close.Text = IIf(mdl.OrderInfo.A56_bClosed, "打开", "关闭")

            End With

            ' Loaded rows get AutoCompute set before the totals are computed.
            For Each mdlDetail In mdl.OrdersInfos
                mdlDetail.AutoCompute = True
            Next

            ' Adds the total row, or reuses a "合计" row already in the collection. At this point
            ' the grid is still bound to the previous source, so the refresh loop finds no row;
            ' the binding below then shows the new sums.
            AddOrComputeTotalRow(mdl.OrdersInfos)

            frm.dg1.DataSource = mdl.OrdersInfos


        End Sub

        ''' <summary>
        ''' Builds an AnOrderInfo from the form. Header values are written through mdlMain.Nuke, and
        ''' lookup boxes contribute only their Value codes, not their names. Detail rows come from
        ''' the grid without blanks or the total row, each row gets the header ID, and A58_iMoney is
        ''' set from the detail total.
        ''' </summary>
        Public Function CurrentOrder() As AnOrderInfo

            Dim mdl As New AnOrderInfo

            Dim mdlMain As New OrderInfo
            mdl.OrderInfo = mdlMain
            With frm
                ' ClearData leaves txtId empty for a new voucher; the text goes through ToDbl and
                ' then CInt.
                mdlMain.Nuke.A01_ID = CInt(ToDbl(.txtId.Text))
                mdlMain.Nuke.A02_cCode = tostr(.txtCode.Text, True)
                mdlMain.Nuke.A03_cVouchType = tostr(.txtVouchType.Text, True)
                ' Reads the red flag from Value, not from the displayed "是"/"否" text.
                mdlMain.Nuke.A04_bRed = IIf(.txtRed.Value = 1, True, False)
                mdlMain.Nuke.A05_bRdFlag = IIf(.txtRdFlag.Text = "1", True, False)
                mdlMain.Nuke.A06_cSource = tostr(.txtSource.Text, True)
                mdlMain.Nuke.A07_cBusCode = tostr(.txtBusCode.Text, True)
                ' An empty box gives Nothing; any other text is converted to the date property by
                ' VB's implicit conversion.
                mdlMain.Nuke.A08_dDate = IIf(.txtDate.Text = "", Nothing, .txtDate.Text)
                mdlMain.Nuke.A09_cWhCode = tostr(.txtWhName.Value, True)
                mdlMain.Nuke.A11_cWhCode2 = tostr(.txtWhName2.Value, True)
                mdlMain.Nuke.A13_cCusCode = tostr(.txtCusName.Value, True)
                mdlMain.Nuke.A21_cVenCode = tostr(.txtVenName.Value, True)
                mdlMain.Nuke.A29_cSTCode = tostr(.txtSTName.Value, True)
                mdlMain.Nuke.A31_cPTCode = tostr(.txtPTName.Value, True)
                mdlMain.Nuke.A33_cDepCode = tostr(.txtDepName.Value, True)
                mdlMain.Nuke.A35_cPsnCode = tostr(.txtPsnName.Value, True)
                mdlMain.Nuke.A37_cORdCode = tostr(.txtORdName.Value, True)
                mdlMain.Nuke.A39_cIRdCode = tostr(.txtIRdName.Value, True)
                mdlMain.Nuke.A41_cMemo = tostr(.txtMemo.Text, True)
                mdlMain.Nuke.A42_cMaker = tostr(.txtMaker.Text, True)
                mdlMain.Nuke.A43_cChecker = tostr(.txtChecker.Text, True)
                mdlMain.Nuke.A44_dCheckDate = IIf(.txtCheckDate.Text = "", Nothing, .txtCheckDate.Text)
                mdlMain.Nuke.A45_cCloser = tostr(.txtCloser.Text, True)
                mdlMain.Nuke.A46_dCloseDate = IIf(.txtCloseDate.Text = "", Nothing, .txtCloseDate.Text)
                mdlMain.Nuke.A47_cAccounter = tostr(.txtAccounter.Text, True)
                mdlMain.Nuke.A48_dAccountDate = IIf(.txtAccountDate.Text = "", Nothing, .txtAccountDate.Text)
                ' The template ID comes from the combo box's SelectedValue, not from the item that
                ' ShowData selected.
                mdlMain.Nuke.A49_TemplateId = CInt(ToDbl(.cboTemplate.SelectedValue))
                mdlMain.Nuke.A50_cDef1_M = tostr(.txtDef1.Text, True)
                mdlMain.Nuke.A51_cDef2_M = tostr(.txtDef2.Text, True)
                mdlMain.Nuke.A52_cDef3_M = tostr(.txtDef3.Text, True)
                mdlMain.Nuke.A53_cDef4_M = tostr(.txtDef4.Text, True)
                mdlMain.Nuke.A54_cDef5_M = tostr(.txtDef5.Text, True)
                mdlMain.Nuke.A61_iReceiveMoney = ToDbl(.txtReceiveMoney.Text)

                ' DirectCast only succeeds when the grid is bound to an OrdersInfoCollection,
                ' which is what ClearData and ShowData bind.
                mdl.OrdersInfos = DirectCast(.dg1.DataSource, OrdersInfoCollection)
                ' DeleteEmptyRow builds a new collection. The grid's own collection keeps its
                ' blank rows and the total row; only the returned model drops them.
                mdl.OrdersInfos = DeleteEmptyRow(mdl.OrdersInfos)
                ' Each detail row gets the header ID, because mdl.OrderInfo is mdlMain.
                For Each mdlsInfo In mdl.OrdersInfos
                    mdlsInfo.A01_ID = mdl.OrderInfo.A01_ID
                Next

                ' The total is taken after DeleteEmptyRow, so the "合计" row is not in the
                ' collection that Total_byTaxMoney is called on.
                mdlMain.Nuke.A58_iMoney = mdl.OrdersInfos.Total_byTaxMoney

            End With

            Return mdl

        End Function

        ''' <summary>删除空行和合计行</summary>
        Public Function DeleteEmptyRow(ByVal mdls As OrdersInfoCollection) As OrdersInfoCollection
            ' A row is kept only when its inventory code, passed through tostr, is neither empty
            ' nor "合计", and the order of rows is preserved. For example, rows A, blank, B, 合计 give
            ' A, B.
            Dim mdlsNew As New OrdersInfoCollection
            For Each mdl In mdls
                If tostr(mdl.B05_cInvCode, True) <> "" And tostr(mdl.B05_cInvCode, True) <> "合计" Then
                    mdlsNew.Add(mdl)
                End If
            Next
            Return mdlsNew
        End Function

        Public Function CheckData() As Boolean

            ' Every failure branch leaves through Exit Function, which returns the function's
            ' implicit result of False. bPass is only returned at the end, where it is still True.
            Dim bPass As Boolean = True

            ' The code and date boxes are checked by Text (False); the warehouse, customer and
            ' vendor boxes below are checked by their Value codes (True).
            If Not CheckData(frm.txtCode, False) Then
                bPass = False
                Exit Function
            End If


            If Not CheckData(frm.txtDate, False) Then
                bPass = False
                Exit Function
            End If

            ' A box that IniControl removed passes, so the required fields follow the voucher
            ' type. Checking stops at the first empty field.
            If Not CheckData(frm.txtWhName, True) Then
                bPass = False
                Exit Function
            End If

            If Not CheckData(frm.txtWhName2, True) Then
                bPass = False
                Exit Function
            End If


            If Not CheckData(frm.txtCusName, True) Then
                bPass = False
                Exit Function
            End If


            If Not CheckData(frm.txtVenName, True) Then
                bPass = False
                Exit Function
            End If


            ' For A12_调拨单 the two warehouse codes must differ after trimming. For example, "01"
            ' and " 01 " count as equal and are rejected.
            If frm.VouchType = VouchType.A12_调拨单 Then
                If Trim(frm.txtWhName.Value) = Trim(frm.txtWhName2.Value) Then
                    myMsg("[" & frm.txtWhName.Caption & "]和[" & frm.txtWhName2.Caption & "]不能相同", "提示")
                    bPass = False
                    Exit Function
                End If
            End If

            ' Validation runs on a filtered copy, so blanks and the total row are ignored, while
            ' the grid keeps them.
            Dim mdls As OrdersInfoCollection = DirectCast(frm.dg1.DataSource, OrdersInfoCollection)
            mdls = DeleteEmptyRow(mdls) '删除空行
            ' A voucher with no rows is rejected. A14, A15 and A16 also reject exactly one row, so
            ' they need at least two.
            If mdls.Count = 0 Then
                myMsg("表体没有数据", "提示")
                bPass = False
                Exit Function
            ElseIf mdls.Count = 1 And (frm.VouchType = VouchType.A14_组装单 Or frm.VouchType = VouchType.A15_拆卸单 Or frm.VouchType = VouchType.A16_形态转换单) Then
                myMsg("表体没有合法数据", "提示")
                bPass = False
                Exit Function
            End If

            ' The inventory list is loaded once before the loop and each row's code is looked up
            ' in it.
            Dim bllINV As New BLL.Base.Inventory
            Dim dsINV As Model.Base.Inventory.InventoryInfoCollection = bllINV.getInventoryInfoCollection
            For Each mdlo As OrdersInfo In mdls

                ' A warehouse code is required on a row only while colWhName is still in the grid.
                If mdlo.Nuke.B03_cWhCode = "" And frm.dg1.Columns.Contains(frm.colWhName) Then
                    myMsg("表体[" & frm.colWhName.HeaderText & "]不能为空", "提示")
                    bPass = False
                    Exit Function
                End If

                Dim mdlI As Model.Base.Inventory.InventoryInfo = dsINV.byInvCode(mdlo.B05_cInvCode)
                ' Codes not found in the inventory list skip the batch rule but still go through
                ' the remaining checks.
                If mdlI IsNot Nothing Then

                    ' Batch-managed inventory needs a batch only while the batch column is shown,
                    ' but inventory that is not batch-managed must have an empty batch whether or
                    ' not the column is shown.
                    If mdlI.A28_bBatch And mdlo.B16_cBatch = "" And frm.dg1.Columns.Contains(frm.colBatch) Then
                        myMsg("存货[" & mdlo.B05_cInvCode & "]的[" & frm.colBatch.HeaderText & "]不能为空", "提示")
                        bPass = False
                        Exit Function
                    ElseIf Not mdlI.A28_bBatch And mdlo.B16_cBatch <> "" Then
                        myMsg("存货[" & mdlo.B05_cInvCode & "]的[" & frm.colBatch.HeaderText & "]必须为空", "提示")
                        bPass = False
                        Exit Function
                    End If

                End If


                ' Every row needs the auxiliary unit code, whatever the voucher type.
                If mdlo.Nuke.B19_cAssComUnitCode = "" Then
                    myMsg("表体[" & frm.colAssComUnit.HeaderText & "]不能为空", "提示")
                    bPass = False
                    Exit Function
                End If

                ' The quantity sign follows the red flag's Value: "0" requires a quantity above
                ' zero and "1" requires one below zero. With red "1" and quantity 5, the row is
                ' rejected. Any other Value skips the rule, and A13_盘点单 is exempt.
                If Not (frm.VouchType = VouchType.A13_盘点单) Then
                    If frm.txtRed.Value = "0" And mdlo.Nuke.B22_iQuantity <= 0 Then
                        myMsg("表体[" & frm.colQuantity.HeaderText & "]必须大于零", "提示")
                        bPass = False
                        Exit Function
                    ElseIf frm.txtRed.Value = "1" And mdlo.Nuke.B22_iQuantity >= 0 Then
                        myMsg("表体[" & frm.colQuantity.HeaderText & "]必须小于零", "提示")
                        bPass = False
                        Exit Function
                    End If
                End If

                ' A negative price is rejected for every type, even where the price column was
                ' removed.
                If mdlo.Nuke.B24_iPrice < 0 Then
                    myMsg("表体[" & frm.colPrice.HeaderText & "]不能小于零", "提示")
                    bPass = False
                    Exit Function
                End If

            Next

            Return bPass

        End Function

        ''' <summary>
        ''' Checks one header box. A box that is no longer a child of pnl passes. Otherwise
        ''' bCheckType False requires non-blank Text and True requires non-blank Value, and a
        ''' failure shows the box's Caption in the message.
        ''' </summary>
        Public Function CheckData(ByVal txt As MyTextBox, ByVal bCheckType As Boolean) As Boolean

            Dim bPass As Boolean = True
            With frm

                ' Contains looks only at pnl's direct children, so this is the test that lets
                ' IniControl's removals switch off required checks.
                If Not .pnl.Controls.Contains(txt) Then
                    bPass = True
                Else

                    If bCheckType = False Then

                        If Trim(txt.Text) = "" Then
                            myMsg("[" & txt.Caption & "]不能为空", "提示")
                            bPass = False
                        End If

                    ElseIf bCheckType Then

                        If Trim(txt.Value) = "" Then
                            myMsg("[" & txt.Caption & "]不能为空", "提示")
                            bPass = False
                        End If

                    End If

                End If
            End With
            Return bPass


        End Function

        ''' <summary>
        ''' Marks a voucher as checked and creates its follow-up documents inside one transaction.
        ''' The order is loaded by type and code, stamped with the checker, date and checked flag,
        ''' and saved. The type-specific CreateOrder calls then run with the same command, and
        ''' everything commits together or rolls back on any exception.
        ''' </summary>
        Public Function Check(ByVal cVouchType As String, ByVal cOrderCode As String, ByVal cChecker As String, ByVal dCheckDate As Date) As ExecResult
            Dim tran As DbTransaction = Nothing
            ' This one command carries the connection and transaction into every DAL and
            ' CreateOrder call, so all the writes share the same transaction.
            Dim cmd As DbCommand = DataBase.DBProviderFactory.CreateCommand
            cmd.Connection = Conn
            Try
                Conn.Open()
                tran = Conn.BeginTransaction
                cmd.Transaction = tran

                Dim bllOrder As New BLL.Order.CommonOrder
                Dim mdlOrder As OrderInfo = DAL.Order.CommonOrder.Order.Create.Query(cVouchType, cOrderCode, cmd)
                ' A voucher that is not found raises an exception, which goes to the Catch: the
                ' message is shown and the transaction is rolled back.
                If mdlOrder Is Nothing Then
                    Throw New Exception("该单据不存在")
                End If

                mdlOrder.Nuke.A43_cChecker = cChecker
                mdlOrder.Nuke.A44_dCheckDate = dCheckDate
                mdlOrder.Nuke.A55_bChecked = True
                DAL.Order.CommonOrder.Order.Create.Update(mdlOrder, cmd)

                ' A06 asks before creating the purchase invoice. A04 always runs CreateFrom发货单 and
                ' then asks about the sales invoice. A12 to A16 always create their follow-ups,
                ' and A24 does so only when SCOption.AutoCreateWL returns True. Other types are
                ' only updated.
                Select Case cVouchType
                    Case VouchType.A06_采购入库单
                        ' The question is shown while the transaction is still open. Answering no
                        ' still commits the check.
                        If Speer("审核成功，是否生成采购发票?", "提示") = vbYes Then
                            CreateOrder.Create采购发票From采购入库单(cOrderCode, dCheckDate, cChecker, cmd)
                        End If
                    Case VouchType.A04_发货单
                        CreateOrder.CreateFrom发货单(cOrderCode, dCheckDate, cChecker, cmd)
                        If Speer("审核成功，是否生成销售发票?", "提示") = vbYes Then
                            CreateOrder.Create销售发票From发货单(cOrderCode, dCheckDate, cChecker, cmd)
                        End If
                    Case VouchType.A12_调拨单
                        CreateOrder.CreateForm调拨单(cOrderCode, dCheckDate, cChecker, cmd)
                    Case VouchType.A13_盘点单
                        CreateOrder.CreateForm盘点单(cOrderCode, dCheckDate, cChecker, cmd)
                    Case VouchType.A14_组装单
                        CreateOrder.CreateForm组装单(cOrderCode, dCheckDate, cChecker, cmd)
                    Case VouchType.A15_拆卸单
                        CreateOrder.CreateForm拆卸单(cOrderCode, dCheckDate, cChecker, cmd)
                    Case VouchType.A16_形态转换单
                        CreateOrder.CreateForm形态转换单(cOrderCode, dCheckDate, cChecker, cmd)
                    Case VouchType.A24_生产订单
                        If SCOption.AutoCreateWL(cmd) Then
                            CreateOrder.CreateFrom生产订单(cOrderCode, dCheckDate, cChecker, cmd)
                        End If
                End Select
                ' The commit comes after all follow-ups, so a failure in any of them also undoes
                ' the check itself.
                tran.Commit()
            Catch ex As Exception
                myMsg(ex.Message, "提示")
                ' tran is still Nothing when Open or BeginTransaction failed, and in that case
                ' there is nothing to roll back.
                If tran IsNot Nothing Then tran.Rollback()
                Return ExecResult.Failure
            Finally
                ' The connection is closed on every path, including the failure return.
                Conn.Close()
            End Try

        End Function

        ''' <summary>
        ''' Reverses Check in one transaction. It clears the checker and check date, resets the
        ''' checked flag, and deletes follow-ups for A04, A12 to A16 and A24. A24 deletion runs
        ''' whatever the SCOption setting that Check consulted, and A06 and the invoices created
        ''' after a prompt are not touched here.
        ''' </summary>
        Public Function CancelCheck(ByVal cVouchType As String, ByVal cOrderCode As String) As ExecResult
            Dim tran As DbTransaction = Nothing
            Dim cmd As DbCommand = DataBase.DBProviderFactory.CreateCommand
            cmd.Connection = Conn
            Try
                Conn.Open()
                tran = Conn.BeginTransaction
                cmd.Transaction = tran

                Dim bllOrder As New BLL.Order.CommonOrder
                ' The voucher is loaded on the transactional command, so the read and the update
                ' use the same transaction.
                Dim mdlOrder As OrderInfo = DAL.Order.CommonOrder.Order.Create.Query(cVouchType, cOrderCode, cmd)
                If mdlOrder Is Nothing Then
                    Throw New Exception("该单不存在")
                End If

                mdlOrder.Nuke.A43_cChecker = ""
                mdlOrder.Nuke.A44_dCheckDate = Nothing
                mdlOrder.Nuke.A55_bChecked = False
                DAL.Order.CommonOrder.Order.Create.Update(mdlOrder, cmd)

                Select Case cVouchType
                    Case VouchType.A04_发货单
                        CreateOrder.DeleteForm发货单(cOrderCode, cmd)
                    Case VouchType.A12_调拨单
                        CreateOrder.DeleteForm调拨单(cOrderCode, cmd)
                    Case VouchType.A13_盘点单
                        CreateOrder.DeleteForm盘点单(cOrderCode, cmd)
                    Case VouchType.A14_组装单
                        CreateOrder.DeleteForm组装单(cOrderCode, cmd)
                    Case VouchType.A15_拆卸单
                        CreateOrder.DeleteForm拆卸单(cOrderCode, cmd)
                    Case VouchType.A16_形态转换单
                        CreateOrder.DeleteForm形态转换单(cOrderCode, cmd)
                    Case VouchType.A24_生产订单
                        CreateOrder.DeleteForm生产订单(cOrderCode, cmd)
                End Select
                ' The commit follows the deletions; an exception in any of them restores the
                ' checked state through the rollback.
                tran.Commit()
            Catch ex As Exception
                myMsg(ex.Message, "提示")
                If tran IsNot Nothing Then tran.Rollback()
                Return ExecResult.Failure
            Finally
                ' The connection is closed on every path, as in Check.
                Conn.Close()
            End Try

        End Function

        ''' <summary>
        ''' Compares the inventory code exactly, without the tostr step that DeleteEmptyRow applies.
        ''' </summary>
        Public Function isTotalRow(ByVal mdl As OrdersInfo) As Boolean

            If mdl.B05_cInvCode = "合计" Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Returns the first row whose code is exactly "合计", or Nothing when the collection has
        ''' none.
        ''' </summary>
        Private Function getTotalRow(ByVal mdls As OrdersInfoCollection) As OrdersInfo
            For Each mdl In mdls
                If mdl.B05_cInvCode = "合计" Then
                    Return mdl
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Removes only the first total row. Exit Sub follows the Remove at once, so the For Each
        ''' never steps on after the collection has changed. Errors are shown as a message instead
        ''' of being raised.
        ''' </summary>
        Public Sub RemoveTotalRow(ByVal mdls As OrdersInfoCollection)
            Try
                For Each mdl In mdls
                    If mdl.B05_cInvCode = "合计" Then
                        mdls.Remove(mdl)
                        Exit Sub
                    End If
                Next
            Catch ex As Exception
                myMsg(ex.Message, "提示")
            End Try
        End Sub

        ''' <summary>
        ''' Finds or appends the "合计" row and fills it with the sums of the other rows. The
        ''' collection is turned into a DataTable, each additive column is summed with a filter that
        ''' excludes the total row, and the grid row bound to the total is redrawn. Price and tax
        ''' rate are not summed.
        ''' </summary>
        Public Sub AddOrComputeTotalRow(ByVal mdls As OrdersInfoCollection)
            Try
                Dim mdlTotal As OrdersInfo = getTotalRow(mdls)
                If mdlTotal Is Nothing Then
                    mdlTotal = New OrdersInfo
                    mdlTotal.B05_cInvCode = "合计"
                    mdls.Add(mdlTotal)
                End If

                ' The table also contains the total row. The filter keeps its old values out of
                ' the sums: with quantities 2 and 3 and an old total of 5, the new total is 5, not
                ' 10.
                Dim dt As DataTable = toTable(mdls, GetType(OrdersInfo))
                Dim pn As OrdersInfo.PropertyName = OrdersInfo.PN
                ' isNull turns a null inventory code into '', so blank rows pass the filter and
                ' their values are included in the sums.
                Dim expre As String = "isNull(" & pn.B05_cInvCode & ",'')<>'合计'"

                ' Compute returns DBNull when no row passes the filter; each result goes through
                ' ToDbl before it is stored.
                mdlTotal.B22_iQuantity = ToDbl(dt.Compute("sum(" & pn.B22_iQuantity & ")", expre))
                mdlTotal.B23_iNum = ToDbl(dt.Compute("sum(" & pn.B23_iNum & ")", expre))
                mdlTotal.B25_iMoney = ToDbl(dt.Compute("sum(" & pn.B25_iMoney & ")", expre))
                mdlTotal.B27_iTax = ToDbl(dt.Compute("sum(" & pn.B27_iTax & ")", expre))
                mdlTotal.B29_iTaxMoney = ToDbl(dt.Compute("sum(" & pn.B29_iTaxMoney & ")", expre))
                mdlTotal.B31_iCheckQuantity = ToDbl(dt.Compute("sum(" & pn.B31_iCheckQuantity & ")", expre))
                mdlTotal.B32_iCheckNum = ToDbl(dt.Compute("sum(" & pn.B32_iCheckNum & ")", expre))
                mdlTotal.B33_iIOQuantity = ToDbl(dt.Compute("sum(" & pn.B33_iIOQuantity & ")", expre))
                mdlTotal.B34_iIONum = ToDbl(dt.Compute("sum(" & pn.B34_iIONum & ")", expre))
                mdlTotal.B41_iUsedQuantity = ToDbl(dt.Compute("sum(" & pn.B41_iUsedQuantity & ")", expre))
                mdlTotal.B42_iUsedNum = ToDbl(dt.Compute("sum(" & pn.B42_iUsedNum & ")", expre))
                mdlTotal.B43_iUnusedQuantity = ToDbl(dt.Compute("sum(" & pn.B43_iUnusedQuantity & ")", expre))
                mdlTotal.B44_iUnusedNum = ToDbl(dt.Compute("sum(" & pn.B44_iUnusedNum & ")", expre))

                ' Only the grid row bound to this total object is redrawn. When the collection is
                ' not yet bound, as in ShowData, no row matches.
                For Each row As DataGridViewRow In frm.dg1.Rows
                    If row.DataBoundItem Is mdlTotal Then
                        frm.dg1.RefreshRow(row)
                    End If
                Next

            Catch ex As Exception
                ' Errors are shown as a message and not raised, so callers continue with whatever
                ' totals were already written.
                myMsg(ex.Message, "提示")
            End Try
        End Sub

    End Class

End Namespace
