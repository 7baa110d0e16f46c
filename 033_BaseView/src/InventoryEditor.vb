''' <summary>
''' Form for adding or editing a single inventory record. The constructor stores the edit mode and
''' loads the record into the controls through two property setters. Load sets up the toolstrip, the
''' custom-define fields and the lookup choosers. Save checks required fields and dates, then reads
''' `InvInfo` (a fresh snapshot built from the controls) and sends it to insert or update. A
''' successful insert clears the form for the next entry; a successful update closes it. The unit
''' group drives the four unit boxes: changing the group resets and prefills them, focusing one
''' decides which are editable and attaches its chooser, and editing the main unit can copy it into
''' the others.
''' </summary>
Friend Class InventoryEditor
    Public Sub New(ByVal EditType As Common.EditType, ByVal InvInfo As Model.Base.Inventory.InventoryInfo)
        InitializeComponent()
        ' Both property setters write to controls (`TS`, `txtCode` and the rest), so they can only
        ' run after `InitializeComponent` has created them.
        Me.EditType = EditType
        Me.InvInfo = InvInfo
    End Sub
    Private _EditType As Common.EditType
    Private Property EditType() As Common.EditType
        Get
            Return _EditType
        End Get
        Set(ByVal value As Common.EditType)
            _EditType = value
            ' Add and Change each put the toolstrip into the matching state. Change also locks the
            ' code box so the record's key cannot be edited. Any other `EditType` value leaves the
            ' toolstrip as the designer set it.
            If value = Common.EditType.Add Then
                TS.State = Control.MyToolStrip.ToolStripState.Add
            ElseIf value = Common.EditType.Change Then
                TS.State = Control.MyToolStrip.ToolStripState.Change
                txtCode.Enabled = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each read of the getter builds a new `InventoryInfo` from the current control contents, so a
    ''' read always reflects what is on screen. The setter copies a record's fields into the
    ''' controls.
    ''' </summary>
    Private Property InvInfo() As Model.Base.Inventory.InventoryInfo
        Get
            Dim aInfo As New Model.Base.Inventory.InventoryInfo
            aInfo.Nuke.A01_cInvCode = txtCode.Text.Trim()
            aInfo.Nuke.A02_cInvAddCode = txtAddCode.Text.Trim()
            aInfo.Nuke.A03_cInvName = txtName.Text.Trim()
            aInfo.Nuke.A04_cInvStd = txtStd.Text.Trim()

            ' For lookup boxes, `Value` holds the chosen code and `Text` holds the display name.
            ' Only the codes are copied into the record.
            aInfo.Nuke.A05_cInvCCode = txtCName.Value
            aInfo.Nuke.A07_cComGroupCode = txtComGrp.Value
            aInfo.Nuke.A10_cComUnitCode = txtComUnit.Value
            aInfo.Nuke.A12_cPUComUnitCode = txtPUComUnit.Value
            aInfo.Nuke.A15_cSAComUnitCode = txtSAComUnit.Value
            aInfo.Nuke.A18_cSTComUnitCode = txtSTComUnit.Value

            aInfo.Nuke.A21_bService = chkService.Checked
            ' Numeric fields are converted with `ConvertData.todbl` instead of being cast directly
            ' from the text.
            aInfo.Nuke.A22_iCost = Global.Common.ConvertData.todbl(txtCost.Text)
            aInfo.Nuke.A23_iMaxCost = Global.Common.ConvertData.todbl(txtMaxCost.Text)
            aInfo.Nuke.A24_iPrice = Global.Common.ConvertData.todbl(txtPrice.Text)
            aInfo.Nuke.A25_iMinPrice = Global.Common.ConvertData.todbl(txtMinPrice.Text)
            aInfo.Nuke.A26_iTopStock = Global.Common.ConvertData.todbl(txtTopStock.Text)
            aInfo.Nuke.A27_iLowStock = Global.Common.ConvertData.todbl(txtLowerStock.Text)
            aInfo.Nuke.A28_bBatch = chkBatch.Checked
            ' A blank date box is stored as `Nothing`; otherwise the raw text is assigned and
            ' converted by that assignment.
            aInfo.Nuke.A29_dStartDate = IIf(txtStartDate.Text = "", Nothing, txtStartDate.Text)
            aInfo.Nuke.A30_dEndDate = IIf(txtEndDate.Text = "", Nothing, txtEndDate.Text)

            aInfo.Nuke.A31_bFree1 = chkFree1.Checked
            aInfo.Nuke.A32_bFree2 = chkFree2.Checked
            aInfo.Nuke.A33_cDef1_Inv = txtDef1.Text
            aInfo.Nuke.A34_cDef2_Inv = txtDef2.Text
            aInfo.Nuke.A35_cDef3_Inv = txtDef3.Text

            Return aInfo
        End Get
        Set(ByVal value As Model.Base.Inventory.InventoryInfo)
            txtCode.Text = value.A01_cInvCode
            txtAddCode.Text = value.A02_cInvAddCode
            txtName.Text = value.A03_cInvName
            txtStd.Text = value.A04_cInvStd

            ' Each lookup box gets its display name in `Text` and its code in `Value`, so it shows
            ' the name while carrying the code that the getter reads back.
            txtCName.Text = value.A06_cInvCName
            txtCName.Value = value.A05_cInvCCode
            txtComGrp.Text = value.A08_cComGroupName
            txtComGrp.Value = value.A07_cComGroupCode
            txtComUnit.Text = value.A11_cComUnitName
            txtComUnit.Value = value.A10_cComUnitCode
            txtPUComUnit.Text = value.A13_cPUComUnitName
            txtPUComUnit.Value = value.A12_cPUComUnitCode
            txtSAComUnit.Text = value.A16_cSAComUnitName
            txtSAComUnit.Value = value.A15_cSAComUnitCode
            txtSTComUnit.Text = value.A19_cSTComUnitName
            txtSTComUnit.Value = value.A18_cSTComUnitCode

            ' A record with no start date shows the login date instead, which gives new records a
            ' value for the start date that Save requires. A missing end date shows as blank.
            txtStartDate.Text = IIf(value.A29_dStartDate = Nothing, User.LoginInfo.LoginDate, value.A29_dStartDate)
            txtEndDate.Text = IIf(value.A30_dEndDate = Nothing, "", value.A30_dEndDate)
            chkService.Checked = value.A21_bService
            chkBatch.Checked = value.A28_bBatch
            txtDef1.Text = value.A33_cDef1_Inv
            txtDef2.Text = value.A34_cDef2_Inv
            txtDef3.Text = value.A35_cDef3_Inv

            chkFree1.Checked = value.A31_bFree1
            chkFree2.Checked = value.A32_bFree2
            txtCost.Text = value.A22_iCost
            txtMaxCost.Text = value.A23_iMaxCost
            txtPrice.Text = value.A24_iPrice
            txtMinPrice.Text = value.A25_iMinPrice
            txtTopStock.Text = value.A26_iTopStock
            txtLowerStock.Text = value.A27_iLowStock
        End Set
    End Property
#Region "initialise "
    ''' <summary>
    ''' Only the Save and Cancel buttons are made visible, and `TS_ItemClicked` handles only those
    ''' two.
    ''' </summary>
    Private Sub IniToolStrip()
        TS.T06_Save.Visible = True
        TS.T07_Cancel.Visible = True
    End Sub
    ''' <summary>
    ''' Sets up three free-text custom fields and two custom check boxes from the define settings,
    ''' keyed by their `DefineId` constants.
    ''' </summary>
    Private Sub ShowDefine()
        ShowDefine(lblDef1, txtDef1, Model.Constant.DefineId.Inv01)
        ShowDefine(lblDef2, txtDef2, Model.Constant.DefineId.Inv02)
        ShowDefine(lblDef3, txtDef3, Model.Constant.DefineId.Inv03)

        ShowDefine(chkFree1, Model.Constant.DefineId.Free01)
        ShowDefine(chkFree2, Model.Constant.DefineId.Free02)
    End Sub
    ''' <summary>
    ''' Looks up the setting for `cDefineId`. If it exists, its name becomes the label text and
    ''' `A07_bShow` decides whether the box is editable; a missing setting disables the box. Any
    ''' disabled field, including one that is defined but hidden, gets the fixed placeholder label.
    ''' Every call creates a new BLL and fetches the whole settings collection again.
    ''' </summary>
    Private Sub ShowDefine(ByVal lblDef As Label, ByVal txtDef As Control.MyTextBox, ByVal cDefineId As String)
        Dim aBll As New BLL.Other.Define
        Dim aCollection As Model.Other.Define.SettingInfoCollection = aBll.getSettingInfoCollection
        Dim aInfo As Model.Other.Define.SettingInfo = aCollection.byDefineId(cDefineId)
        If Not aInfo Is Nothing Then
            lblDef.Text = aInfo.A04_cDefineByName
            txtDef.Enabled = aInfo.A07_bShow
        Else
            txtDef.Enabled = False
        End If
        If Not txtDef.Enabled Then lblDef.Text = "未启用"
    End Sub
    ''' <summary>
    ''' Same rules as the text-box overload, but a check box has no separate label, so its own
    ''' `Text` carries either the setting name or the placeholder.
    ''' </summary>
    Private Sub ShowDefine(ByVal chkDef As CheckBox, ByVal cDefineId As String)
        Dim aBll As New BLL.Other.Define
        Dim aCollection As Model.Other.Define.SettingInfoCollection = aBll.getSettingInfoCollection
        Dim aInfo As Model.Other.Define.SettingInfo = aCollection.byDefineId(cDefineId)
        If Not aInfo Is Nothing Then
            chkDef.Text = aInfo.A04_cDefineByName
            chkDef.Enabled = aInfo.A07_bShow
        Else
            chkDef.Enabled = False
        End If
        If Not chkDef.Enabled Then chkDef.Text = "未启用"
    End Sub
    ''' <summary>
    ''' The category lookup is limited to the `A07` grade type. The four unit boxes are not wired
    ''' here; they get their chooser later, in `txtComUnit_GotFocus`, once a group is known.
    ''' </summary>
    Private Sub AddHandlers()
        ChooseForm.Base.GradeBase.addHandlers(txtCName, ChooseForm.ShowWay.Name, Model.Constant.GradeBaseType.A07_存货分类, False)
        ChooseForm.Base.ComputationUnit.addComGrpHandlers(txtComGrp, ChooseForm.ShowWay.Name)
        AddHandlers(txtDef1, Model.Constant.DefineId.Inv01)
        AddHandlers(txtDef2, Model.Constant.DefineId.Inv02)
        AddHandlers(txtDef3, Model.Constant.DefineId.Inv03)
    End Sub
    Private Sub AddHandlers(ByVal txtDef As Control.MyTextBox, ByVal cDefineId As String)
        ChooseForm.Base.Define.addHandlers(txtDef, cDefineId)
    End Sub
    ''' <summary>
    ''' Used after a successful insert to get ready for the next record. The category box and the
    ''' start date are not cleared, so they carry over into the next entry.
    ''' </summary>
    Private Sub txtClear()
        txtCode.Text = ""
        txtAddCode.Text = ""
        txtName.Text = ""
        txtStd.Text = ""
        txtComGrp.Text = ""
        txtComGrp.Value = ""
        txtComUnit.Text = ""
        txtComUnit.Value = ""
        txtPUComUnit.Text = ""
        txtPUComUnit.Value = ""
        txtSAComUnit.Text = ""
        txtSAComUnit.Value = ""
        txtSTComUnit.Text = ""
        txtSTComUnit.Value = ""
        txtEndDate.Text = ""
        chkService.Checked = False
        chkBatch.Checked = False
        txtDef1.Text = ""
        txtDef2.Text = ""
        txtDef3.Text = ""
        chkFree1.Checked = False
        chkFree2.Checked = False
        txtCost.Text = ""
        txtMaxCost.Text = ""
        txtPrice.Text = ""
        txtMinPrice.Text = ""
        txtTopStock.Text = ""
        txtLowerStock.Text = ""
    End Sub
    Private Sub SetEnabled()
        ' A failure while creating the inventory BLL is shown as a message instead of interrupting
        ' `Load`.
        Try
            Dim aBll As New BLL.Base.Inventory

        Catch ex As Exception
            Global.Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Sub
#End Region

    Private Sub InventoryEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs once when the form loads: toolstrip buttons, then custom-field labels, then lookup
        ' handlers, then `SetEnabled`.
        IniToolStrip()
        ShowDefine()
        AddHandlers()
        SetEnabled()
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' The clicked item is matched by name against the toolstrip's own Save and Cancel items.
        Dim tsItemName As String = e.ClickedItem.Name
        Select Case tsItemName
            Case TS.T06_Save.Name
                ' Required fields are checked in order. The first empty one shows a message and
                ' stops the save. Lookup boxes are checked by `Value`, so text typed without
                ' choosing an entry counts as empty.
                If txtCode.Text.Trim = "" Then
                    Global.Common.Debug.myMsg("存货编码不能为空", "提示")
                    Exit Sub
                End If
                If txtName.Text.Trim = "" Then
                    Global.Common.Debug.myMsg("存货名称不能为空", "提示")
                    Exit Sub
                End If
                If txtCName.Value = "" Then
                    Global.Common.Debug.myMsg("存货分类不能为空", "提示")
                    Exit Sub
                End If
                If txtComGrp.Value = "" Then
                    Global.Common.Debug.myMsg("单位组不能为空", "提示")
                    Exit Sub
                End If
                If txtComUnit.Value = "" Then
                    Global.Common.Debug.myMsg("主单位不能为空", "提示")
                    Exit Sub
                End If
                If txtPUComUnit.Value = "" Then
                    Global.Common.Debug.myMsg("采购单位不能为空", "提示")
                    Exit Sub
                End If
                If txtSAComUnit.Value = "" Then
                    Global.Common.Debug.myMsg("销售单位不能为空", "提示")
                    Exit Sub
                End If
                If txtSTComUnit.Value = "" Then
                    Global.Common.Debug.myMsg("库存单位不能为空", "提示")
                    Exit Sub
                End If
                If txtStartDate.Text = "" Then
                    Global.Common.Debug.myMsg("启用日期不能为空", "提示")
                    Exit Sub
                End If
                ' The start date must parse as a date; the end date may be blank but must parse if
                ' filled. For example, a blank end date passes, while "abc" fails.
                If Not IsDate(txtStartDate.Text) OrElse (txtEndDate.Text <> "" AndAlso Not IsDate(txtEndDate.Text)) Then
                    Global.Common.Debug.myMsg("日期格式不正确", "提示")
                    Exit Sub
                End If
                Dim aBll As New BLL.Base.Inventory
                If EditType = Common.EditType.Add Then
                    ' Reading `InvInfo` here takes the snapshot. On success the form clears,
                    ' returns to the first tab, focuses the code box and resets the toolstrip to
                    ' Add. On any other result the user's input stays in place.
                    If aBll.InsertInventoryInfo(InvInfo) = Global.Common.ExecResult.Success Then
                        txtClear()
                        TabControl1.SelectedIndex = 0
                        txtCode.Focus()
                        TS.State = Control.MyToolStrip.ToolStripState.Add
                    End If
                Else
                    ' In Change mode, a successful update closes the form. Otherwise the form
                    ' stays open with its edits.
                    If aBll.UpdateInventoryInfo(InvInfo) = Global.Common.ExecResult.Success Then
                        Me.Close()
                    End If
                End If
            Case TS.T07_Cancel.Name
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Shared by all four unit boxes. A unit group must be chosen first; if it is missing, focus is
    ''' sent back to the group box with a message.
    ''' </summary>
    Private Sub txtComUnit_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtComUnit.GotFocus, txtPUComUnit.GotFocus, txtSTComUnit.GotFocus, txtSAComUnit.GotFocus
        Dim aTxt As Control.MyTextBox = sender
        Dim cComGroupCode As String = txtComGrp.Value
        If cComGroupCode = "" Then
            txtComGrp.Focus()
            Global.Common.Debug.myMsg("请选录入单位组", "提示")
            Exit Sub
        End If
        Dim aBll As New BLL.Base.ComputationUnit
        Dim aCollection As Model.Base.ComputationUnit.GroupInfoCollection = aBll.getGroupInfoCollection
        ' If the group code is not found, the boxes keep their current enabled state and no
        ' chooser is attached.
        Dim GrpInfo As Model.Base.ComputationUnit.GroupInfo = aCollection.byComGroupCode(cComGroupCode)
        If Not GrpInfo Is Nothing Then
            ' A group with `A03_iType` 1 lets the purchase, sales and stock units be chosen
            ' separately. Any other type disables them, and `txtComUnit_EndEdit` then fills them
            ' from the main unit.
            txtPUComUnit.Enabled = GrpInfo.A03_iType = 1
            txtSAComUnit.Enabled = GrpInfo.A03_iType = 1
            txtSTComUnit.Enabled = GrpInfo.A03_iType = 1
            ' Attaches a chooser for the focused box, limited to the group's units. The last
            ' argument is `True` only for the main unit box.
            ChooseForm.Base.ComputationUnit.addComUnitHandlers(aTxt, ChooseForm.ShowWay.Name, cComGroupCode, aTxt Is txtComUnit)
            ' Removing before adding keeps exactly one `EndEdit` handler attached, even though
            ' this runs on every focus.
            RemoveHandler txtComUnit.EndEdit, AddressOf txtComUnit_EndEdit
            AddHandler txtComUnit.EndEdit, AddressOf txtComUnit_EndEdit
        End If
    End Sub
    Private Sub txtComUnit_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim aTxt As Control.MyTextBox = sender
        ' Only edits to the main unit matter here; the other boxes are ignored.
        If aTxt IsNot txtComUnit Then Exit Sub
        Try
            Dim cComUnitCode As String = aTxt.Value
            Dim aBll As New BLL.Base.ComputationUnit
            ' Looks up the entered code. If it is found, the main box is rewritten with the unit's
            ' canonical name and code. While the secondary boxes are disabled, the same unit is
            ' copied into all three.
            Dim obj As Model.Base.ComputationUnit.UnitInfo = aBll.getUnitInfoCollection.byComUnitCode(cComUnitCode)
            If Not obj Is Nothing Then
                txtComUnit.Text = obj.A02_cComUnitName
                txtComUnit.Value = obj.A01_cComUnitCode
                If Not txtPUComUnit.Enabled Then '单一单位,自动带出单位
                    txtPUComUnit.Text = obj.A02_cComUnitName
                    txtPUComUnit.Value = obj.A01_cComUnitCode
                    txtSAComUnit.Text = obj.A02_cComUnitName
                    txtSAComUnit.Value = obj.A01_cComUnitCode
                    txtSTComUnit.Text = obj.A02_cComUnitName
                    txtSTComUnit.Value = obj.A01_cComUnitCode
                End If
            Else
                ' If the code is not found, the main box is cleared, along with the three
                ' secondary boxes when they are disabled, so the record never keeps a code that
                ' does not exist.
                txtComUnit.Text = ""
                txtComUnit.Value = ""
                If Not txtPUComUnit.Enabled Then '清空单一单位
                    txtPUComUnit.Text = ""
                    txtPUComUnit.Value = ""
                    txtSAComUnit.Text = ""
                    txtSAComUnit.Value = ""
                    txtSTComUnit.Text = ""
                    txtSTComUnit.Value = ""
                End If
            End If
        Catch ex As Exception
            Global.Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Changing the group always empties all four unit boxes first, so no unit from the previous
    ''' group is left behind.
    ''' </summary>
    Private Sub txtComGrp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtComGrp.ValueChanged
        txtComUnit.Text = ""
        txtComUnit.Value = ""
        txtPUComUnit.Text = ""
        txtPUComUnit.Value = ""
        txtSAComUnit.Text = ""
        txtSAComUnit.Value = ""
        txtSTComUnit.Text = ""
        txtSTComUnit.Value = ""
        Try
            Dim aBll As New BLL.Base.ComputationUnit
            If txtComGrp.Value <> "" Then
                ' Prefills from the group's units: the main unit goes into the main box. The
                ' secondary boxes take a unit that is main with type 0, or non-main with type 1.
                ' Later matches overwrite earlier ones. For example, units A (main, type 0) give A
                ' everywhere, while A (main, type 1), B and C (non-main, type 1) give A for the
                ' main box and C for the other three.
                Dim aCollection As Model.Base.ComputationUnit.UnitInfoCollection = aBll.getUnitInfoCollection.byComGroupCode(txtComGrp.Value)
                For Each aInfo As Model.Base.ComputationUnit.UnitInfo In aCollection
                    If aInfo.A06_bMainUnit Then
                        txtComUnit.Text = aInfo.A02_cComUnitName
                        txtComUnit.Value = aInfo.A01_cComUnitCode
                    End If
                    If (aInfo.A05_iType = 0 And aInfo.A06_bMainUnit) Or (aInfo.A05_iType = 1 And Not aInfo.A06_bMainUnit) Then
                        txtPUComUnit.Text = aInfo.A02_cComUnitName
                        txtPUComUnit.Value = aInfo.A01_cComUnitCode
                        txtSAComUnit.Text = aInfo.A02_cComUnitName
                        txtSAComUnit.Value = aInfo.A01_cComUnitCode
                        txtSTComUnit.Text = aInfo.A02_cComUnitName
                        txtSTComUnit.Value = aInfo.A01_cComUnitCode
                    End If
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
