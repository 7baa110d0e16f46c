''' <summary>
''' Edits one person record, either as a new entry or as a change to an existing one. The
''' constructor sets the edit mode, which sets TS.State and in change mode locks the code box, and
''' then fills the controls from the given record. On save, the inputs are checked in order, read
''' back into a new record through the PersonInfo getter and passed to Insert or Update on
''' BLL.Base.Person. Add mode keeps the form open for the next entry, while change mode closes it on
''' success.
''' </summary>
Friend Class PersonEditor
    Sub New(ByVal EditType As Common.EditType, ByVal PersonInfo As Model.Base.Person.Info)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.EditType = EditType
        Me.PersonInfo = PersonInfo

    End Sub
    Private _EditType As Common.EditType
    Private Property EditType() As Common.EditType
        Get
            Return _EditType
        End Get
        Set(ByVal value As Common.EditType)
            _EditType = value
            If value = Common.EditType.Add Then
                TS.State = Control.MyToolStrip.ToolStripState.Add
            ElseIf value = Common.EditType.Change Then
                TS.State = Control.MyToolStrip.ToolStripState.Change
                ' In change mode the code box is disabled, so the record's code stays as it was
                ' loaded.
                txtCode.Enabled = False
            End If
        End Set
    End Property
    Private Property PersonInfo() As Model.Base.Person.Info
        Get
            ' Each read builds a new record from the current control values, taking department and
            ' wage type from each box's Value (the code set by the setter or chooser) rather than
            ' its shown name.
            PersonInfo = New Model.Base.Person.Info
            PersonInfo.Nuke.A01_cPsnCode = txtCode.Text
            PersonInfo.Nuke.A02_cPsnName = txtName.Text
            PersonInfo.Nuke.A03_cDepCode = txtDepName.Value
            PersonInfo.Nuke.A05_cWTCode = txtWTName.Value
            PersonInfo.Nuke.A07_cSex = cboSex.Text
            PersonInfo.Nuke.A08_cProperty = txtProperty.Text
            PersonInfo.Nuke.A09_cPhone = txtPhone.Text
            ' An empty date box maps to Nothing, and CDate(Nothing) gives the default Date rather
            ' than an empty value. Save checks both boxes with IsDate before reading this.
            PersonInfo.Nuke.A10_dStartDate = CDate(IIf(txtStartDate.Text.Trim = "", Nothing, txtStartDate.Text.Trim))
            PersonInfo.Nuke.A11_dEndDate = CDate(IIf(txtEndDate.Text.Trim = "", Nothing, txtEndDate.Text.Trim))
        End Get
        Set(ByVal value As Model.Base.Person.Info)
            txtCode.Text = value.A01_cPsnCode
            txtName.Text = value.A02_cPsnName
            txtDepName.Text = value.A04_cDepName
            txtDepName.Value = value.A03_cDepCode
            txtWTName.Text = value.A06_cWTName
            txtWTName.Value = value.A05_cWTCode
            ' An empty value or '男' shows '男', and any other value, such as '女' or unknown text,
            ' shows '女'.
            If value.A07_cSex = "男" Or value.A07_cSex = "" Then
                cboSex.Text = "男"
            Else
                cboSex.Text = "女"
            End If
            txtProperty.Text = value.A08_cProperty
            txtPhone.Text = value.A09_cPhone
            ' A start date left at Nothing falls back to the login date, so a new record opens
            ' with that date filled in, while a missing end date shows an empty box.
            txtStartDate.Text = CStr(IIf(value.A10_dStartDate = Nothing, User.LoginInfo.LoginDate, value.A10_dStartDate))
            txtEndDate.Text = CStr(IIf(value.A11_dEndDate = Nothing, "", value.A11_dEndDate))
        End Set
    End Property
    Private Sub IniToolStrip()
        Me.TS.T06_Save.Visible = True
        Me.TS.T07_Cancel.Visible = True
    End Sub
    ''' <summary>
    ''' Department, wage type, sex and start date are left unchanged, so a run of new entries can
    ''' reuse them.
    ''' </summary>
    Private Sub txtClear()
        Me.txtCode.Text = ""
        Me.txtName.Text = ""
        Me.txtProperty.Text = ""
        Me.txtPhone.Text = ""
        Me.txtEndDate.Text = ""
    End Sub
    Private Sub opt_Person_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        ' The choosers attached here are what fill the Value of the department and wage type boxes
        ' that Save checks and the getter reads.
        ChooseForm.Base.GradeBase.addHandlers(Me.txtDepName, ChooseForm.ShowWay.Name, Model.Constant.GradeBaseType.A01_部门档案, False)
        ChooseForm.Base.BaseRecord.addHandlers(Me.txtWTName, ChooseForm.ShowWay.Name, Model.Constant.BaseRecordType.A04_工资类别)
    End Sub
    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Dim StrClick As String = e.ClickedItem.Name
        If StrClick = TS.T06_Save.Name Then
            ' The checks run in this order, and the first one that fails shows its message and
            ' stops the save with the input left in place.
            If txtCode.Text.Trim = "" Then
                Global.Common.Debug.myMsg("职员编码不能为空", "提示")
                Exit Sub
            End If
            If txtName.Text.Trim = "" Then
                Global.Common.Debug.myMsg("姓名不能为空", "提示")
                Exit Sub
            End If
            If txtDepName.Value = "" Then
                Global.Common.Debug.myMsg("部门不能为空", "提示")
                Exit Sub
            End If
            If txtStartDate.Text.Trim = "" Then
                Global.Common.Debug.myMsg("启用日期不能为空", "提示")
                Exit Sub
            End If
            If Not IsDate(txtStartDate.Text.Trim) OrElse (txtEndDate.Text.Trim <> "" AndAlso Not IsDate(txtEndDate.Text.Trim)) Then
                Global.Common.Debug.myMsg("日期格式不正确", "提示")
                Exit Sub
            End If
            Dim Bll As New BLL.Base.Person
            If EditType = Common.EditType.Add Then
                ' After a successful insert the form stays open with cleared fields for the next
                ' entry, and on any other result the input stays for correction.
                If Bll.Insert(PersonInfo) = Global.Common.ExecResult.Success Then
                    txtClear()
                    txtCode.Focus()
                    TS.State = Control.MyToolStrip.ToolStripState.Add
                End If
            Else
                ' The form closes only when the update returns Success.
                If Bll.Update(PersonInfo) = Global.Common.ExecResult.Success Then
                    Close()
                End If
            End If
        ElseIf StrClick = TS.T07_Cancel.Name Then
            Close()
        End If
    End Sub

End Class
