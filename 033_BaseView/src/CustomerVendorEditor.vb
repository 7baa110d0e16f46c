''' <summary>
''' A dialog that edits a single customer or vendor record. The constructor first builds the
''' controls, then sets the edit mode, then the customer/vendor flag, and finally fills the fields
''' from the passed record. On load it configures the toolbar, labels the three custom fields and
''' attaches pickers, and all of these branch on the flag set in the constructor. Save validates the
''' inputs, rebuilds a record from the controls through the CustomerVendorInfo getter, and hands it
''' to the business layer for insert or update. Choosing a salesperson fills in the department.
''' </summary>
Class CustomerVendorEditor
    Sub New(ByVal EditType As Common.EditType, ByVal mdl As Model.Base.CustomerVendor.Info, ByVal bType As Boolean)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.EditType = EditType
        Me.bType = bType

        Me.CustomerVendorInfo = mdl
    End Sub

    Private Property EditType() As Common.EditType
        Get
            Return _EditType
        End Get
        Set(ByVal value As Common.EditType)
            _EditType = value
            ' Add and Change set the matching toolbar state. Change also locks the code field, so
            ' an existing record's code cannot be edited. Any other mode leaves the toolbar and
            ' code field as they are.
            If value = Common.EditType.Add Then
                TS.State = Control.MyToolStrip.ToolStripState.Add
            ElseIf value = Common.EditType.Change Then
                TS.State = Control.MyToolStrip.ToolStripState.Change
                txtCode.Enabled = False
            End If
            ' Department is locked in every mode because it is only filled from the chosen
            ' salesperson in txtPsnName_EndEdit.
            txtDepName.Enabled = False
        End Set
    End Property
    Private _EditType As Common.EditType
    Private Property CustomerVendorInfo() As Model.Base.CustomerVendor.Info
        Set(ByVal value As Model.Base.CustomerVendor.Info)
            ' Id and the opening balance are kept in fields rather than controls, so the getter
            ' can send them back unchanged on save.
            Id = value.A01_Id
            txtCode.Text = value.A03_cDWCode
            txtName.Text = value.A04_cDWName
            txtAbbName.Text = value.A05_cDWAbbName
            txtCName.Text = value.A07_cDWCName
            txtCName.Value = value.A06_cDWCCode
            txtAreaName.Text = value.A09_cAreaName
            txtAreaName.Value = value.A08_cAreaCode
            txtTouchPerson.Text = value.A10_cTouchPerson
            txtPhone.Text = value.A11_cPhone
            txtPostNum.Text = value.A12_cPostNum
            txtAddress.Text = value.A13_cAddress
            txtEMail.Text = value.A14_cEMail
            txtCreLine.Text = value.A17_iCreLine
            iBalance = value.A18_iBalance
            ' A record with no start date shows the login date instead. That makes the required
            ' start-date check on save pass by default for new records.
            txtStartDate.Text = IIf(value.A15_dStartDate = Nothing, User.LoginInfo.LoginDate, value.A15_dStartDate)
            txtEndDate.Text = IIf(value.A16_dEndDate = Nothing, "", value.A16_dEndDate)
            txtDef1.Text = value.A19_cDef1_DW
            txtDef2.Text = value.A20_cDef2_DW
            txtDef3.Text = value.A21_cDef3_DW
            txtPsnName.Text = value.A23_cPsnName
            txtPsnName.Value = value.A22_cPsnCode
            txtDepName.Text = value.A25_cDepName
            txtDepName.Value = value.A24_cDepCode
        End Set
        Get
            ' The getter builds a fresh record each time it is read, writing through its Nuke
            ' member. Text fields are trimmed, and picker fields take the selected Value (the
            ' code) rather than the display text.
            Dim mdl As New Model.Base.CustomerVendor.Info
            mdl.Nuke.A01_Id = Id
            mdl.Nuke.A02_bType = bType
            mdl.Nuke.A03_cDWCode = txtCode.Text.Trim
            mdl.Nuke.A04_cDWName = txtName.Text.Trim
            mdl.Nuke.A05_cDWAbbName = txtAbbName.Text.Trim
            mdl.Nuke.A06_cDWCCode = txtCName.Value
            mdl.Nuke.A08_cAreaCode = txtAreaName.Value
            mdl.Nuke.A10_cTouchPerson = txtTouchPerson.Text.Trim
            mdl.Nuke.A11_cPhone = txtPhone.Text.Trim
            mdl.Nuke.A12_cPostNum = txtPostNum.Text.Trim
            mdl.Nuke.A13_cAddress = txtAddress.Text.Trim
            mdl.Nuke.A14_cEMail = txtEMail.Text.Trim
            ' An empty date box becomes Nothing. Save has already rejected an empty start date, so
            ' in practice only the end date can be Nothing here.
            mdl.Nuke.A15_dStartDate = IIf(txtStartDate.Text = "", Nothing, txtStartDate.Text)
            mdl.Nuke.A16_dEndDate = IIf(txtEndDate.Text = "", Nothing, txtEndDate.Text)
            mdl.Nuke.A17_iCreLine = Global.Common.ConvertData.todbl(txtCreLine.Text)
            mdl.Nuke.A18_iBalance = iBalance
            mdl.Nuke.A19_cDef1_DW = txtDef1.Text.Trim
            mdl.Nuke.A20_cDef2_DW = txtDef2.Text.Trim
            mdl.Nuke.A21_cDef3_DW = txtDef3.Text.Trim
            mdl.Nuke.A22_cPsnCode = txtPsnName.Value
            Return mdl
        End Get
    End Property
    ''' <summary>
    ''' This holds the balance read from the loaded record. No control edits it, so save writes back
    ''' whatever value was loaded.
    ''' </summary>
    Private iBalance As Double '期初
    Private Id As Integer
    Protected Property bType() As Boolean
        Get
            Return _bType
        End Get
        Set(ByVal value As Boolean)
            _bType = value
            ' False means customer and True means vendor. The same flag is sent as A02_bType on
            ' save and selects the customer or vendor definitions and pickers.
            If value = False Then
                Me.Text = "客户档案"
            Else
                Me.Text = "供应商档案"
            End If
        End Set
    End Property
    Private _bType As Boolean
#Region "设定ToolStrip的状态"
    Private Sub IniToolStrip()
        TS.T06_Save.Visible = True
        TS.T07_Cancel.Visible = True
    End Sub
#End Region

#Region "设定自定义项"
    ''' <summary>
    ''' Each custom field uses its own definition id. Customers use Cus01 to Cus03 and vendors use
    ''' Ven01 to Ven03, matching the ids used in AddHandlers.
    ''' </summary>
    Private Sub ShowDefine()
        If bType = False Then '客户
            ShowDefine(lblDef1, txtDef1, Model.Constant.DefineId.Cus01)
            ShowDefine(lblDef2, txtDef2, Model.Constant.DefineId.Cus02)
            ShowDefine(lblDef3, txtDef3, Model.Constant.DefineId.Cus03)
        Else '供应商
            ShowDefine(lblDef1, txtDef1, Model.Constant.DefineId.Ven01)
            ShowDefine(lblDef2, txtDef2, Model.Constant.DefineId.Ven02)
            ShowDefine(lblDef3, txtDef3, Model.Constant.DefineId.Ven03)
        End If

    End Sub
    Private Sub ShowDefine(ByVal lblDef As Label, ByVal txtDef As Control.MyTextBox, ByVal cDefineId As String)
        Dim bll As New BLL.Other.Define
        Dim mdl As Model.Other.Define.SettingInfo
        Dim mdlc As Model.Other.Define.SettingInfoCollection
        ' The whole settings collection is fetched on each call, so labelling the three fields
        ' loads it three times.
        mdlc = bll.getSettingInfoCollection
        mdl = mdlc.byDefineId(cDefineId)
        If Not mdl Is Nothing Then
            lblDef.Text = mdl.A04_cDefineByName
            txtDef.Enabled = mdl.A07_bShow
        Else
            txtDef.Enabled = False
        End If
        ' A field is disabled either when no setting exists for its id or when the setting's
        ' A07_bShow is False. In both cases the label is overwritten so the user sees the field is
        ' not enabled.
        If txtDef.Enabled = False Then
            lblDef.Text = "未启用"
        End If
    End Sub
#End Region

#Region "AddHandlers"
    Private Sub AddHandlers() ' 加入选择器事件
        If bType = False Then
            ' The classification picker offers customer categories or vendor categories depending
            ' on bType. The area picker below is the same for both kinds.
            ChooseForm.Base.GradeBase.addHandlers(txtCName, ChooseForm.ShowWay.Name, Model.Constant.GradeBaseType.A02_客户分类, False)
        ElseIf bType = True Then
            ChooseForm.Base.GradeBase.addHandlers(txtCName, ChooseForm.ShowWay.Name, Model.Constant.GradeBaseType.A03_供应商分类, False)
        End If
        ChooseForm.Base.GradeBase.addHandlers(txtAreaName, ChooseForm.ShowWay.Name, Model.Constant.GradeBaseType.A04_地区分类, False)
        ChooseForm.Base.Person.addHandlers(txtPsnName, ChooseForm.ShowWay.Name, True)

        ' The same handler runs after typing a salesperson and after picking one through the zoom
        ' button, so the department is refreshed either way.
        AddHandler txtPsnName.EndEdit, AddressOf txtPsnName_EndEdit
        AddHandler txtPsnName.ZoomClick, AddressOf txtPsnName_EndEdit
        If bType = False Then
            AddHandlers(txtDef1, Model.Constant.DefineId.Cus01)
            AddHandlers(txtDef2, Model.Constant.DefineId.Cus02)
            AddHandlers(txtDef3, Model.Constant.DefineId.Cus03)
        Else '供应商
            AddHandlers(txtDef1, Model.Constant.DefineId.Ven01)
            AddHandlers(txtDef2, Model.Constant.DefineId.Ven02)
            AddHandlers(txtDef3, Model.Constant.DefineId.Ven03)
        End If

    End Sub

    Private Sub AddHandlers(ByVal txtDef As Control.MyTextBox, ByVal cDefineId As String)

        ChooseForm.Base.Define.addHandlers(txtDef, cDefineId)
    End Sub
#End Region

#Region "清空"
    Private Sub txtClear()
        txtCode.Text = ""
        txtName.Text = ""
        txtAbbName.Text = ""
        txtAreaName.Text = ""
        txtAreaName.Value = ""
        txtTouchPerson.Text = ""
        txtPhone.Text = ""
        txtPostNum.Text = ""
        txtAddress.Text = ""
        txtEMail.Text = ""
        txtCreLine.Text = ""
        txtEndDate.Text = ""
        txtPsnName.Text = ""
        txtPsnName.Value = ""
        txtDepName.Text = ""
        txtDepName.Value = ""
        txtDef1.Text = ""
        txtDef2.Text = ""
        txtDef3.Text = ""
    End Sub
#End Region


    '加载窗体事件
    Private Sub opt_CustomerVendor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' bType is already set by the constructor, so ShowDefine and AddHandlers can branch on it
        ' here.
        IniToolStrip()
        ShowDefine()
        AddHandlers()
    End Sub

    '工具栏
    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Dim cName As String = e.ClickedItem.Name
        If cName = TS.T06_Save.Name Then
            '验证
            If txtCode.Text.Trim = "" Then
                Global.Common.Debug.myMsg("单位编码不能为空", "提示")
                Exit Sub
            End If
            If txtName.Text.Trim = "" Then
                Global.Common.Debug.myMsg("单位名称不能为空", "提示")
                Exit Sub
            End If
            If txtAbbName.Text.Trim = "" Then
                Global.Common.Debug.myMsg("单位简称不能为空", "提示")
                Exit Sub
            End If
            If txtCName.Value = "" Then
                Global.Common.Debug.myMsg("单位分类不能为空", "提示")
                Exit Sub
            End If
            If txtStartDate.Text = "" Then
                Global.Common.Debug.myMsg("启用日期不能为空", "提示")
                Exit Sub
            End If
            If Not IsDate(txtStartDate.Text) OrElse (txtEndDate.Text <> "" AndAlso Not IsDate(txtEndDate.Text)) Then
                Global.Common.Debug.myMsg("日期格式不正确", "提示")
                Exit Sub
            End If
            Dim bll As New BLL.Base.CustomerVendor
            If EditType = Common.EditType.Add Then
                ' A return of 0 is treated as success. The form is then cleared, sent back to the
                ' first tab, focused on the code field and left in Add state so the next record
                ' can be entered. Any other return keeps the entered data on screen.
                If bll.InsertInfo(Me.CustomerVendorInfo) = 0 Then
                    txtClear()
                    TabControl1.SelectedIndex = 0
                    txtCode.Focus()
                    TS.State = Control.MyToolStrip.ToolStripState.Add
                End If
            Else
                ' A successful update closes the dialog. Otherwise it stays open with the edits
                ' intact.
                If bll.UpdateInfo(Me.CustomerVendorInfo) = 0 Then
                    Me.Close()
                End If
            End If
        ElseIf cName = TS.T07_Cancel.Name Then
            Me.Close()
        End If
    End Sub

    Private Sub txtPsnName_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim cPsnCode As String = txtPsnName.Value
            Dim mdl As Model.Base.Person.Info
            Dim mdlc As Model.Base.Person.InfoCollection
            Dim bll As New BLL.Base.Person
            mdlc = bll.getInfoCollection
            ' The code is looked up in the full person collection. If no person matches, including
            ' an empty code, the department is cleared rather than left stale.
            mdl = mdlc.byPsnCode(cPsnCode)
            If Not mdl Is Nothing Then
                txtDepName.Text = mdl.A04_cDepName
                txtDepName.Value = mdl.A03_cDepCode
            Else
                txtDepName.Text = ""
                txtDepName.Value = ""
            End If
        Catch ex As Exception
            Global.Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
