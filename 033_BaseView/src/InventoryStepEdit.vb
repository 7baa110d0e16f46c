' Edits one product process step in add or change mode, which the constructor sets once. The mode
' setter sets the toolbar state and, in change mode, locks the step code. The InventoryStepInfo
' property copies data both ways between an info object and the text boxes. Save checks the
' required fields, then sends an info object rebuilt from the boxes to the business layer's insert
' or update. After an insert the form stays open for the next entry, and after an update it
' closes. Ending an edit or zooming on the product code box looks up the product name.
Imports BLL.Base
Imports Model.Base.Step
Imports Model.Base
Imports Common
Imports BLL
Imports Model

Friend Class InventoryStepEdit
    ''' <summary>
    ''' EditType is assigned before InventoryStepInfo, and both are assigned after
    ''' InitializeComponent, because their setters write to toolbar and text box controls.
    ''' </summary>
    Sub New(ByVal EditType As Common.EditType, ByVal InventoryStepInfo As InventoryStepInfo)

        ' 调用设计器生成的代码。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.EditType = EditType
        Me.InventoryStepInfo = InventoryStepInfo
    End Sub
    Private Property EditType() As Common.EditType
        Get
            Return _EditType
        End Get
        Set(ByVal value As Common.EditType)
            ' A mode other than Add or Change is stored but leaves the toolbar and code box as
            ' they are.
            _EditType = value
            If value = EditType.Add Then
                TS.State = Control.MyToolStrip.ToolStripState.Add
            ElseIf value = EditType.Change Then
                TS.State = Control.MyToolStrip.ToolStripState.Change
                txtCode.Enabled = False
            End If
        End Set
    End Property
    Private _EditType As Common.EditType

    Private Property InventoryStepInfo() As InventoryStepInfo
        Get
            ' Each read builds a new object from the current box contents, so later edits are what
            ' gets saved; the product name is shown but not copied back.
            Dim _InventoryStepInfo As New InventoryStepInfo
            _InventoryStepInfo.A01_cStepCode = txtCode.Text
            _InventoryStepInfo.A02_cStepName = txtName.Text
            _InventoryStepInfo.A03_cInvCode = txtInvCode.Text
            _InventoryStepInfo.A07_iPrice = todbl(txtPrice.Text)
            Return _InventoryStepInfo
        End Get
        Set(ByVal value As InventoryStepInfo)
            txtCode.Text = value.A01_cStepCode
            txtName.Text = value.A02_cStepName
            txtInvCode.Text = value.A03_cInvCode
            txtInvName.Text = value.A04_cInvName
            txtPrice.Text = value.A07_iPrice

        End Set
    End Property

    Private Sub IniToolStrip()
        TS.T06_Save.Visible = True
        TS.T07_Cancel.Visible = True
    End Sub
    ''' <summary>
    ''' Product code and name are kept, so after an insert the next step can be entered for the same
    ''' product.
    ''' </summary>
    Private Sub txtClear()
        txtCode.Text = ""
        txtName.Text = ""
        txtPrice.Text = "0"
    End Sub
    Private Sub frmStepEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        txtInvName.Enabled = False
        ChooseForm.Base.Inventory.addHandlers(txtInvCode, ChooseForm.ShowWay.Code, True)
        AddHandler txtInvCode.EndEdit, AddressOf txtInvCode_EndEdit
        AddHandler txtInvCode.ZoomClick, AddressOf txtInvCode_EndEdit
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case TS.T06_Save.Name
                '数据验证
                If txtCode.Text.Trim = "" Then myMsg("工序编码不能为空", "提示") : Exit Sub
                If txtName.Text.Trim = "" Then myMsg("工序名称不能为空", "提示") : Exit Sub
                If txtInvCode.Text = "" Then myMsg("产品编码不能为空", "提示") : Exit Sub

                Dim stepBll As New BLL.Base.InventoryStep()
                ' A failed insert or update exits without clearing or closing, so the user's input
                ' stays on screen.
                If EditType = Common.EditType.Add Then
                    If stepBll.InsertInventoryStepInfo(InventoryStepInfo) <> Global.Common.ExecResult.Success Then Exit Sub
                    txtClear()
                    txtCode.Focus()
                    TS.State = Control.MyToolStrip.ToolStripState.Add
                Else
                    If stepBll.UpdateInventoryStepInfo(InventoryStepInfo) <> Global.Common.ExecResult.Success Then Exit Sub
                    Me.Close()
                End If


            Case TS.T07_Cancel.Name
                Me.Close()

        End Select

    End Sub


    ''' <summary>
    ''' EndEdit and ZoomClick both run this; an unknown code blanks the product name instead of
    ''' leaving a stale one.
    ''' </summary>
    Private Sub txtInvCode_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim iCode As String
            iCode = txtInvCode.Text
            Dim invBll As New BLL.Base.Inventory()
            Dim info As Model.Base.Inventory.InventoryInfo
            info = invBll.getInventoryInfoCollection.byInvCode(iCode)
            If IsNothing(info) = False Then
                txtInvName.Text = info.A03_cInvName
            Else
                txtInvName.Text = ""
            End If


        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
