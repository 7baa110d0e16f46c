' A dialog for choosing a product structure and a quantity, which it turns into order rows. On
' load it attaches the picker to txtInvName and sets the captions of the two free-item labels.
' Picking a product fills the name and free fields from the structure list, then locks the product
' box. OK passes only once a product is set and the quantity's sign matches bRed. OrderDetail
' reloads the structure each time it is read and builds a kit row plus one row per component; the
' voucher type decides which rows are kept and which fields are cleared.
Imports Common.ConvertData
Imports Model
Imports Common
Imports BLL
Imports ChooseForm.Base
Imports ChooseForm
Namespace Order
Friend Class ChooseProductStructure
    ''' <summary>
    ''' OrderDetail uses the voucher type twice. It keeps the kit row only for assembly or
    ''' disassembly vouchers, and it clears row type and warehouse for material-issue vouchers.
    ''' </summary>
    Private cVouchType As String

    ''' <summary>
    ''' When True, btnOK accepts only a quantity below zero; otherwise it accepts only a quantity
    ''' above zero.
    ''' </summary>
    Private bRed As Boolean
    Public Sub New(ByVal cVouchType As String, ByVal bRed As Boolean)
        Me.cVouchType = cVouchType
        Me.bRed = bRed
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Loads the structure by the numeric id in txtInvName.Value, not by the displayed name. Each
    ''' read makes a new BLL call.
    ''' </summary>
    Private ReadOnly Property AnPSInfo() As Model.Base.ProductStructure.AnPSInfo
        Get
            Dim ProductStructure As New BLL.Base.ProductStructure
            Dim cPSCode As Integer = CInt(todbl(Me.txtInvName.Value))
            Dim AnPSInfoValue As Model.Base.ProductStructure.AnPSInfo = ProductStructure.getAnPSInfo(cPSCode)
            Return AnPSInfoValue
        End Get
    End Property
    ''' <summary>
    ''' Each read builds a new collection from the current textbox values, so reading it twice gives
    ''' two separate sets of row objects.
    ''' </summary>
    Public ReadOnly Property OrderDetail() As Model.Order.CommonOrder.OrdersInfoCollection
        Get
            Dim AnPSInfo As Model.Base.ProductStructure.AnPSInfo = Me.AnPSInfo
            Dim iQuantity As Double = todbl(txtQuantity.Text)
            Dim Inventory As New BLL.Base.Inventory
            Dim InventoryInfoCollection As Model.Base.Inventory.InventoryInfoCollection = Inventory.getInventoryInfoCollection()
            Dim OrdersInfoCollection As New Model.Order.CommonOrder.OrdersInfoCollection
            ' If the structure has no header, no kit row is built, but the component rows below
            ' are still produced.
            If Not IsNothing(AnPSInfo.PSInfo) Then
                Dim PSInfo As Model.Base.ProductStructure.PSInfo = AnPSInfo.PSInfo
                Dim OrdersInfo As New Model.Order.CommonOrder.OrdersInfo

                OrdersInfo.AutoCompute = True

                OrdersInfo.B02_cRowType = "套件"

                OrdersInfo.B05_cInvCode = PSInfo.A02_cPSPCode
                OrdersInfo.B06_cInvAddCode = PSInfo.A03_cPSPAddCode
                OrdersInfo.B07_cInvName = PSInfo.A04_cPSPName
                OrdersInfo.B08_cInvStd = PSInfo.A05_cPSPStd
                OrdersInfo.B09_cInvCCode = PSInfo.A06_cPSPCCode
                OrdersInfo.B10_cInvCName = PSInfo.A07_cPSPCName
                OrdersInfo.B11_cDef1_Inv = PSInfo.A08_cPSPDef1_Inv
                OrdersInfo.B12_cDef2_Inv = PSInfo.A09_cPSPDef2_Inv
                OrdersInfo.B13_cDef3_Inv = PSInfo.A10_cPSPDef3_Inv
                OrdersInfo.B14_cFree1 = PSInfo.A11_cPSPFree1
                OrdersInfo.B15_cFree2 = PSInfo.A12_cPSPFree2
                OrdersInfo.B17_cComUnitCode = PSInfo.A13_cPSPComUnitCode
                OrdersInfo.B18_cComUnitName = PSInfo.A14_cPSPComUnitName
                ' The assistant unit and change rate are filled only when the inventory list has
                ' this code; otherwise those fields keep their defaults.
                Dim InventoryInfo As Model.Base.Inventory.InventoryInfo = InventoryInfoCollection.byInvCode(PSInfo.A02_cPSPCode)
                If Not IsNothing(InventoryInfo) Then
                    OrdersInfo.B19_cAssComUnitCode = InventoryInfo.A18_cSTComUnitCode
                    OrdersInfo.B20_cAssComUnitName = InventoryInfo.A19_cSTComUnitName
                    OrdersInfo.B21_iChangeRate = InventoryInfo.A20_iSTComUnitRate
                End If
                OrdersInfo.B22_iQuantity = iQuantity


                ' The kit row is always built but is added only for assembly or disassembly
                ' vouchers, so every other voucher type gets component rows only.
                If cVouchType = Model.Constant.VouchType.A14_组装单 Or cVouchType = Model.Constant.VouchType.A15_拆卸单 Then

                    OrdersInfoCollection.Add(OrdersInfo)
                End If
            End If

            If Not IsNothing(AnPSInfo.PSsInfos) Then
                For Each PSsInfo As Model.Base.ProductStructure.PSsInfo In AnPSInfo.PSsInfos
                    Dim OrdersInfo As New Model.Order.CommonOrder.OrdersInfo
                    OrdersInfo.AutoCompute = True
                    OrdersInfo.B02_cRowType = "散件"
                    ' Component rows take their warehouse from the structure line; the kit row
                    ' sets none.
                    OrdersInfo.B03_cWhCode = PSsInfo.B15_cWhCode
                    OrdersInfo.B04_cWhName = PSsInfo.B16_cWhName
                    OrdersInfo.B05_cInvCode = PSsInfo.B02_cPSCode
                    OrdersInfo.B06_cInvAddCode = PSsInfo.B03_cPSAddCode
                    OrdersInfo.B07_cInvName = PSsInfo.B04_cPSName
                    OrdersInfo.B08_cInvStd = PSsInfo.B05_cPSStd
                    OrdersInfo.B09_cInvCCode = PSsInfo.B06_cPSCCode
                    OrdersInfo.B10_cInvCName = PSsInfo.B07_cPSCName
                    OrdersInfo.B11_cDef1_Inv = PSsInfo.B08_cPSDef1_Inv
                    OrdersInfo.B12_cDef2_Inv = PSsInfo.B09_cPSDef2_Inv
                    OrdersInfo.B13_cDef3_Inv = PSsInfo.B10_cPSDef3_Inv
                    OrdersInfo.B14_cFree1 = PSsInfo.B11_cPSFree1
                    OrdersInfo.B15_cFree2 = PSsInfo.B12_cPSFree2
                    OrdersInfo.B17_cComUnitCode = PSsInfo.B13_cPSComUnitCode
                    OrdersInfo.B18_cComUnitName = PSsInfo.B14_cPSComUnitName
                    Dim InventoryInfo As Model.Base.Inventory.InventoryInfo = InventoryInfoCollection.byInvCode(PSsInfo.B02_cPSCode)
                    If Not IsNothing(InventoryInfo) Then
                        OrdersInfo.B19_cAssComUnitCode = InventoryInfo.A18_cSTComUnitCode
                        OrdersInfo.B20_cAssComUnitName = InventoryInfo.A19_cSTComUnitName
                        OrdersInfo.B21_iChangeRate = InventoryInfo.A20_iSTComUnitRate
                    End If
                    ' Component quantity is the kit quantity times the per-kit amount. For
                    ' example, 3 kits with 2 of a part each gives 6, and a negative kit quantity
                    ' gives a negative part quantity.
                    OrdersInfo.B22_iQuantity = iQuantity * PSsInfo.B17_iPSQuantity
                    OrdersInfoCollection.Add(OrdersInfo)
                Next
            End If

            ' This runs after all rows are added, so it clears row type and warehouse on every row
            ' in the collection.
            If cVouchType = Model.Constant.VouchType.A10_材料出库单 Then
                For Each OrdersInfo As Model.Order.CommonOrder.OrdersInfo In OrdersInfoCollection
                    OrdersInfo.B02_cRowType = ""
                    OrdersInfo.B03_cWhCode = ""
                    OrdersInfo.B04_cWhName = ""
                Next
            End If
            Return OrdersInfoCollection
        End Get
    End Property
    Private Sub ShowDefineByName()
        Me.ShowDefineByName(Me.lblFree1, Model.Constant.DefineId.Free01)
        Me.ShowDefineByName(Me.lblFree2, Model.Constant.DefineId.Free02)
    End Sub
    ''' <summary>
    ''' Shows the configured name for the define when it is in use, and the not-enabled text
    ''' otherwise.
    ''' </summary>
    Private Sub ShowDefineByName(ByVal lbl As Label, ByVal DefineId As String)
        Dim Define As New BLL.Other.Define
        lbl.Text = CStr(IIf(Define.isUse(DefineId), _
                       Define.DefineByName(DefineId, Nothing), _
                       "未启用"))
    End Sub
    Private Sub ChooseProductStructure_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The shared picker handlers are attached first, and this form's own ZoomClick and EndEdit
        ' handlers are added after them.
        ChooseForm.Base.ProductStructure.addHandlers(txtInvName, ChooseForm.ShowWay.Name)

        AddHandler txtInvName.ZoomClick, AddressOf txtInvName_ZoomClick
        AddHandler txtInvName.EndEdit, AddressOf txtInvName_EndEdit

        Me.ShowDefineByName()
    End Sub
    ''' <summary>
    ''' Value holds the structure's serial id. A match copies the name and free fields and disables
    ''' the box so the product cannot be changed later; no match clears the three boxes. Any
    ''' exception is shown as a message instead of being raised.
    ''' </summary>
    Private Sub txtInvName_ZoomClick(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim Textbox As Control.MyTextBox = CType(sender, Control.MyTextBox)
            Dim iSerial As Integer = CType(todbl(Textbox.Value), Integer)
            Dim ProductStructure As New BLL.Base.ProductStructure
            Dim PSInfo As Model.Base.ProductStructure.PSInfo = ProductStructure.getPSInfoCollection.byId(iSerial)
            If Not IsNothing(PSInfo) Then
                Me.txtInvName.Text = PSInfo.A04_cPSPName
                Me.txtFree1.Text = PSInfo.A11_cPSPFree1
                Me.txtFree2.Text = PSInfo.A12_cPSPFree2
                Me.txtInvName.Enabled = False
            Else
                Me.txtInvName.Text = ""
                Me.txtFree1.Text = ""
                Me.txtFree2.Text = ""
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Same lookup as ZoomClick, run when editing the box ends. A change to one handler should be
    ''' made in the other too.
    ''' </summary>
    Private Sub txtInvName_EndEdit(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim Textbox As Control.MyTextBox = CType(sender, Control.MyTextBox)
            Dim iSerial As Integer = CType(todbl(Textbox.Value), Integer)
            Dim ProductStructure As New BLL.Base.ProductStructure
            Dim PSInfo As Model.Base.ProductStructure.PSInfo = ProductStructure.getPSInfoCollection.byId(iSerial)
            If Not IsNothing(PSInfo) Then
                Me.txtInvName.Text = PSInfo.A04_cPSPName
                Me.txtFree1.Text = PSInfo.A11_cPSPFree1
                Me.txtFree2.Text = PSInfo.A12_cPSPFree2
                Me.txtInvName.Enabled = False
            Else
                Me.txtInvName.Text = ""
                Me.txtFree1.Text = ""
                Me.txtFree2.Text = ""
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A Value of zero means no product has been picked.
        If todbl(txtInvName.Value) = 0 Then
            myMsg("请录入产品", "提示")
        ElseIf Not bRed And todbl(Me.txtQuantity.Text) <= 0 Then
            myMsg("数量必须大于零", "提示")
        ElseIf bRed And todbl(Me.txtQuantity.Text) >= 0 Then
            myMsg("数量必须小于零", "提示")
        Else
            ' OK is the only path that sets DialogResult. OrderDetail is meant to be read only
            ' after this succeeds.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without setting DialogResult, so a ShowDialog caller gets Cancel and should not
        ' use OrderDetail.
        Me.Close()
    End Sub
End Class
End Namespace
