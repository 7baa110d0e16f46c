''' <summary>
''' A dialog that adds or changes one inventory free-item record. The constructor sets the edit
''' mode, which picks the toolbar state and locks the inventory code on change. It then loads the
''' record into the boxes and enables each free box by that inventory's flags. Leaving or zooming
''' the code box repeats the lookup and blanks the code when it is not found or has neither flag.
''' Save needs a code and exactly one free value, then inserts and clears for the next entry, or
''' updates and closes.
''' </summary>
Friend Class InventoryFreeEdit
    Private _EditType As Common.EditType
    Private Property EditType() As Common.EditType
        Get
            Return _EditType
        End Get
        Set(ByVal Value As Common.EditType)
            _EditType = Value

            If Value = Common.EditType.Add Then
                TS.State = Control.MyToolStrip.ToolStripState.Add
            ElseIf Value = Common.EditType.Change Then
                TS.State = Control.MyToolStrip.ToolStripState.Change
                '不能修改
                txtInvCode.Enabled = False
            End If
        End Set
    End Property

    Private Id As Integer
    Private Property Info() As Model.Base.InventoryFree.Info
        Get
            ' Built fresh on each read from the current boxes plus the stored Id, so Save always
            ' sends what is on screen when clicked; the inventory name is not carried.
            Dim vInfo As New Model.Base.InventoryFree.Info
            With vInfo.Nuke
                .A01_Id = Id
                .A02_cInvCode = txtInvCode.Text
                .A06_cFree1 = txtFree1.Text
                .A07_cFree2 = txtFree2.Text
            End With

            Return vInfo
        End Get
        Set(ByVal Info As Model.Base.InventoryFree.Info)
            ' Id has no box of its own, so it is kept here for the getter to put back, letting
            ' UpdateInfo address the same record.
            Id = Info.A01_Id

            txtInvCode.Text = Info.A02_cInvCode
            txtInvName.Text = Info.A03_cInvName
            txtFree1.Text = Info.A06_cFree1
            txtFree2.Text = Info.A07_cFree2

            Dim cInvCode = txtInvCode.Text
            With New BLL.Base.Inventory
                Dim vInfo = .getInventoryInfoCollection.byInvCode(cInvCode)
                ' When the code is not found, both free boxes keep whatever enabled state they
                ' already had.
                If vInfo IsNot Nothing Then
                    txtFree1.Enabled = vInfo.A31_bFree1
                    txtFree2.Enabled = vInfo.A32_bFree2
                End If
            End With
        End Set
    End Property

    Public Sub New(ByVal EditType As Common.EditType, ByVal Info As Model.Base.InventoryFree.Info)
        InitializeComponent()

        ' Mode is set before the record so the code box is already locked in Change mode when the
        ' values arrive.
        Me.EditType = EditType
        Me.Info = Info
    End Sub

    Private Sub IniToolStrip()
        With TS
            .T06_Save.Visible = True
            .T07_Cancel.Visible = True
        End With
    End Sub

    Private Sub txtClear()
        Me.txtFree1.Text = ""
        Me.txtFree2.Text = ""
    End Sub

    Private Sub InventoryFreeEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        Me.txtInvName.Enabled = False
        ChooseForm.Base.Inventory.addHandlers(Me.txtInvCode, ChooseForm.ShowWay.Code, True)
        ChooseForm.Base.Define.addHandlers(Me.txtFree1, Model.Constant.DefineId.Free01)
        ChooseForm.Base.Define.addHandlers(Me.txtFree2, Model.Constant.DefineId.Free02)

        ' Both the end of editing and a pick through the zoom button run the same lookup, so the
        ' name and free boxes refresh either way.
        AddHandler Me.txtInvCode.EndEdit, AddressOf txtInvCode_EndEdit
        AddHandler Me.txtInvCode.ZoomClick, AddressOf txtInvCode_EndEdit
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        Dim ToolStripItemName As String = e.ClickedItem.Name
        If ToolStripItemName = TS.T06_Save.Name Then
            '验证存货不能为空
            If txtInvCode.Text = "" Then
                Global.Common.Debug.myMsg("[" & txtInvCode.Caption & "]不能为空", "提示")
                Exit Sub
            End If

            ' And binds tighter than Or, so this reads as both blank or both filled; for example
            ' Free1 "A" with Free2 "" passes, while "A" with "B" is rejected.
            If Trim(txtFree1.Text) = "" And Trim(txtFree2.Text) = "" Or Trim(txtFree1.Text) <> "" And Trim(txtFree2.Text) <> "" Then
                Global.Common.Debug.myMsg("[" & txtFree1.Caption & "]和[" & txtFree2.Caption & "]其中一个必填", "提示")
                Exit Sub
            End If

            With New BLL.Base.InventoryFree
                If EditType = Common.EditType.Add Then
                    If .InsertInfo(Info) = Global.Common.ExecResult.Success Then
                        ' Only the free boxes are cleared, so the same inventory code stays ready
                        ' for another entry.
                        txtClear()
                        Me.txtInvCode.Focus()
                        Me.TS.State = Control.MyToolStrip.ToolStripState.Add
                    End If
                Else
                    If .UpdateInfo(Info) = Global.Common.ExecResult.Success Then
                        Me.Close()
                    End If
                End If
            End With
        ElseIf ToolStripItemName = TS.T07_Cancel.Name Then
            Me.Close()
        End If
    End Sub

    Private Sub txtInvCode_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim cInvCode As String = Me.txtInvCode.Text
            With New BLL.Base.Inventory
                Dim vInfo = .getInventoryInfoCollection().byInvCode(cInvCode)
                If vInfo IsNot Nothing Then
                    ' An inventory with neither free item enabled is reported and then handled as
                    ' not found, which blanks the code and name.
                    If Not vInfo.A31_bFree1 And Not vInfo.A32_bFree2 Then
                        Global.Common.Debug.myMsg("该存货没有启用自由项1和自由项2", "提示")
                        vInfo = Nothing
                    End If
                End If

                If vInfo IsNot Nothing Then
                    Me.txtInvCode.Text = vInfo.A01_cInvCode
                    Me.txtInvName.Text = vInfo.A03_cInvName
                    Me.txtFree1.Enabled = vInfo.A31_bFree1
                    ' A box whose flag is off is also emptied, so a disabled box cannot pass a
                    ' leftover value into Save.
                    Me.txtFree1.Text = IIf(vInfo.A31_bFree1, Me.txtFree1.Text, "")
                    Me.txtFree2.Enabled = vInfo.A32_bFree2
                    Me.txtFree2.Text = IIf(vInfo.A32_bFree2, Me.txtFree2.Text, "")
                Else
                    Me.txtInvCode.Text = ""
                    Me.txtInvName.Text = ""
                End If
            End With
        Catch ex As Exception
            Global.Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
End Class
