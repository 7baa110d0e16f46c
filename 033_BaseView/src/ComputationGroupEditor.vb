' Lets the user add or change one unit group. The constructor sets the edit mode, which locks
' fields in change mode, and then shows the given group in the controls. On Save, the code and
' name are checked, and the GroupInfo getter builds a new group object from the controls. That
' object goes to the business layer's insert or update. In add mode, a second group of type 0 is
' refused. A successful insert clears the fields so another group can be entered, and a successful
' update closes the form.
Imports System.Windows.Forms
Imports Common
Imports View
Imports Model.Base
Friend Class ComputationGroupEditor
    '编辑状态
    Private _EditType As Common.EditType
    Private Property EditType() As Common.EditType
        Get
            Return _EditType
        End Get
        Set(ByVal value As Common.EditType)
            _EditType = value
            ' Add mode leaves code and type editable, while change mode locks both so the existing
            ' record's key and conversion kind stay fixed.
            If value = Common.EditType.Add Then
                Me.TS.State = Control.MyToolStrip.ToolStripState.Add
            ElseIf value = Common.EditType.Change Then
                Me.TS.State = Control.MyToolStrip.ToolStripState.Change
                Me.txtCode.Enabled = False
                Me.cboType.Enabled = False
            End If
            Me.txtCode.Focus()
        End Set
    End Property
    Private Property GroupInfo() As Model.Base.ComputationUnit.GroupInfo
        Get
            ' Each read builds a fresh object from the current control values, so every use of
            ' Me.GroupInfo reflects what is on screen at that moment.
            Dim _GroupInfo As New Model.Base.ComputationUnit.GroupInfo
            _GroupInfo.A01_cComGroupCode = Me.txtCode.Text.Trim
            _GroupInfo.A02_cComGroupName = Me.txtName.Text.Trim
            ' Type is 0 only when the combo text is exactly "无换算". Any other text, including
            ' empty, gives 1.
            _GroupInfo.A03_iType = IIf(Me.cboType.Text = "无换算", 0, 1)
            Return _GroupInfo
        End Get
        Set(ByVal value As Model.Base.ComputationUnit.GroupInfo)
            Me.txtCode.Text = value.A01_cComGroupCode
            Me.txtName.Text = value.A02_cComGroupName
            If value.A03_iType = 0 Then
                Me.cboType.Text = "无换算"
            Else
                Me.cboType.Text = "固定换算"
            End If
        End Set
    End Property
    Public Sub New(ByVal EditType As Common.EditType, ByVal GroupInfo As Model.Base.ComputationUnit.GroupInfo)
        MyBase.New()
        '此方法是Windows窗体设计器所必需的。
        InitializeComponent()
        '在 InitializeComponent() 调用之后添加任何初始化。
        Me.EditType = EditType
        Me.GroupInfo = GroupInfo
    End Sub
    '初始化按钮
    Private Sub IniToolStrip()
        Me.TS.T06_Save.Visible = True
        Me.TS.T07_Cancel.Visible = True
    End Sub
    '清空文本
    Private Sub txtClear()
        Me.txtCode.Text = ""
        Me.txtName.Text = ""
    End Sub
    Private Sub ComputationGroupEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
    End Sub
    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case Me.TS.T06_Save.Name
                If Me.txtCode.Text.Trim = "" Then
                    Debug.myMsg("组编码不能为空", "提示")
                    Exit Sub
                End If
                If Me.txtName.Text.Trim = "" Then
                    Debug.myMsg("组名称不能为空", "提示")
                    Exit Sub
                End If
                Dim _BLL As New BLL.Base.ComputationUnit
                If EditType = Common.EditType.Add Then
                    Dim GroupInfoCollection As Model.Base.ComputationUnit.GroupInfoCollection = _BLL.getGroupInfoCollection()
                    ' And evaluates both sides. For example, if one type-0 group already exists
                    ' and the combo shows "无换算", the save is refused, while any number of type-1
                    ' groups may be added.
                    If GroupInfoCollection.byType(0).Count >= 1 And Me.GroupInfo.A03_iType = "0" Then
                        Debug.myMsg("只能存在一个无换算率单位组", "提示")
                        Exit Sub
                    End If
                    ' A return of 0 counts as success. Only code and name are cleared, so the
                    ' chosen type carries over to the next entry.
                    If _BLL.InsertGroupInfo(Me.GroupInfo) = 0 Then
                        txtClear()
                        Me.txtCode.Focus()
                        Me.TS.State = Control.MyToolStrip.ToolStripState.Add
                    End If
                Else
                    ' Any non-zero result leaves the form open with the user's edits intact.
                    If _BLL.UpdateGroupInfo(Me.GroupInfo) = 0 Then
                        Me.Close()
                    End If
                End If
            Case Me.TS.T07_Cancel.Name
                Me.Close()
        End Select
    End Sub
End Class
