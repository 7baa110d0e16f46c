' Lets the user add or change one unit inside a unit group. Group code and type have no control on
' the form, so the UnitInfo setter keeps them in fields and the getter copies them back into each
' object it builds. Checking the main-unit box forces the rate to 1 and disables it, and a type-0
' unit is always forced to be a main unit. On Save, code, name and a positive rate are checked. In
' add mode, a type-1 unit marked as main is refused if its group already has a main unit. The
' result is then sent to the business layer's insert or update.
Imports Common
Imports View
Imports Model.Base
Friend Class ComputationUnitEdit
    ''' <summary>
    ''' Holds the group code from the unit passed in, so that every saved unit stays in that group.
    ''' </summary>
    Dim ComGrpCode As String
    ''' <summary>
    ''' Holds the type from the unit passed in; the getter writes it back unchanged.
    ''' </summary>
    Dim iType As Integer
    Private _EditType As Common.EditType               '编辑状态
    Private Property EditType() As Common.EditType
        Get
            Return _EditType
        End Get
        Set(ByVal value As Common.EditType)
            _EditType = value
            If value = Common.EditType.Add Then
                Me.TS.State = Control.MyToolStrip.ToolStripState.Add
            ElseIf value = Common.EditType.Change Then
                Me.TS.State = Control.MyToolStrip.ToolStripState.Change
                Me.txtCode.Enabled = False
                Me.chkMainUnit.Enabled = False
            End If
            Me.txtCode.Focus()
        End Set
    End Property
    Private Property UnitInfo() As Model.Base.ComputationUnit.UnitInfo
        Get
            ' Rebuilt from the controls and the two fields on every read.
            Dim _UnitInfo As New Model.Base.ComputationUnit.UnitInfo
            _UnitInfo.Nuke.A01_cComUnitCode = Me.txtCode.Text.Trim
            _UnitInfo.Nuke.A02_cComUnitName = Me.txtName.Text.Trim
            _UnitInfo.Nuke.A03_cComGroupCode = ComGrpCode
            _UnitInfo.A05_iType = iType
            _UnitInfo.Nuke.A06_bMainUnit = Me.chkMainUnit.Checked
            _UnitInfo.Nuke.A07_iChangeRate = ConvertData.todbl(Me.txtRate.Text)
            Return _UnitInfo
        End Get
        Set(ByVal value As Model.Base.ComputationUnit.UnitInfo)
            Me.txtCode.Text = value.A01_cComUnitCode
            Me.txtName.Text = value.A02_cComUnitName
            ' The stored rate is shown first, but for a main unit the checkbox change below
            ' replaces it with 1.
            Me.txtRate.Text = value.A07_iChangeRate
            Me.chkMainUnit.Checked = value.A06_bMainUnit
            ComGrpCode = value.A03_cComGroupCode
            iType = value.A05_iType
            ' For type 0, the unit must be the main unit and the user cannot uncheck it.
            If value.A05_iType = 0 Then
                Me.chkMainUnit.Checked = True
                Me.chkMainUnit.Enabled = False
            End If
        End Set
    End Property
    Public Sub New(ByVal EditType As Common.EditType, ByVal UnitInfo As Model.Base.ComputationUnit.UnitInfo)
        MyBase.New()
        '此方法是Windows窗体设计器所必需的。
        InitializeComponent()
        '在 InitializeComponent() 调用之后添加任何初始化。
        Me.EditType = EditType
        Me.UnitInfo = UnitInfo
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
    Private Sub ComputationUnitEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
    End Sub
    Private Sub TS_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Select Case e.ClickedItem.Name
            Case Me.TS.T06_Save.Name
                If Me.txtCode.Text.Trim = "" Then
                    Debug.myMsg("单位编码不能为空", "提示")
                    Exit Sub
                End If
                If Me.txtName.Text.Trim = "" Then
                    Debug.myMsg("单位名称不能为空", "提示")
                    Exit Sub
                End If
                ' A zero or negative rate is refused. A main unit always passes this check because
                ' its rate is fixed at 1.
                If ConvertData.todbl(Me.txtRate.Text) <= 0 Then
                    Debug.myMsg("换算率必须大于零", "提示")
                    Exit Sub
                End If
                Dim _BLL As New BLL.Base.ComputationUnit
                If EditType = Common.EditType.Add Then
                    ' Only the units of this form's group are considered.
                    Dim UnitInfoCollection As Model.Base.ComputationUnit.UnitInfoCollection = _BLL.getUnitInfoCollection().byComGroupCode(ComGrpCode)
                    ' Example: the group already has a main unit, the box is checked and the type
                    ' is 1, so the save is refused. Type-0 units skip this check.
                    If UnitInfoCollection.byMainUnit(True).Count > 0 And Me.UnitInfo.A06_bMainUnit And Me.UnitInfo.A05_iType = 1 Then
                        Debug.myMsg("该计量单位组只能包含一个主计量单位", "提示")
                        Exit Sub
                    End If
                    ' On success, code and name are cleared, but the rate and main-unit box keep
                    ' their values for the next unit.
                    If _BLL.InsertUnitInfo(Me.UnitInfo) = 0 Then
                        txtClear()
                        Me.txtCode.Focus()
                        Me.TS.State = Control.MyToolStrip.ToolStripState.Add
                    End If
                Else
                    If _BLL.UpdateUnitInfo(Me.UnitInfo) = 0 Then
                        Me.Close()
                    End If
                End If

            Case Me.TS.T07_Cancel.Name
                Me.Close()
        End Select
    End Sub

    Private Sub chkMainUnit_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMainUnit.CheckedChanged
        ' The rate can only be edited for a non-main unit.
        txtRate.Enabled = Not Me.chkMainUnit.Checked
        If Me.chkMainUnit.Checked Then
            ' A main unit converts to itself, so its rate is set to 1 (converted to the text "1").
            Me.txtRate.Text = 1
        End If
    End Sub
End Class
