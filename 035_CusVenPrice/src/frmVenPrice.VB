Imports Model.Base.CustomerVendor
Imports PropertyName.PropertyName
Imports Common.Debug
Imports ChooseForm
Imports Common



Class frmVenPrice
    Private Sub IniToolStrip()
        With TS
            .T20_Refresh.Visible = True
            .T21_Exit.Visible = True
            .TDefine1.Visible = True
            .TDefine1.Text = "设置表格一"
            .TDefine2.Visible = True
            .TDefine2.Text = "设置表格二"
            .TDefine3.Visible = True
            .TDefine3.Text = "保存格式"

            .TDefine4.Visible = True
            .TDefine4.Text = "复制"
            .TDefine5.Visible = True
            .TDefine5.Text = "增行"
            .TDefine6.Visible = True
            .TDefine6.Text = "插行"
            .TDefine7.Visible = True
            .TDefine7.Text = "删行"

        End With
    End Sub

    Private Sub IniDataGridViewColumn_dg1()
        With dg1
            .Columns.Clear()
            .ReadOnly = True
            .AllowUserToAddRows = False
            .DataSource = ConvertData.toTable(GetType(Model.Base.CustomerVendor.Info))
            .AutoGenerateColumns = False

            Dim p1 = Info.PN()
            .Columns.Remove(p1.A01_Id)
            .Columns.Remove(p1.A02_bType)
            .Columns.Remove(p1.A17_iCreLine)
            .Columns.Remove(p1.A18_iBalance)

            Dim p4 = Info.PM()
            ChangeDataGridViewColumnName(.Columns, p1, p4)
            ChangeDataGridViewColumnHeader(.Columns, p4, p4)

            .Columns(p4.A19_cDef1_DW).Name = "供应商自定义项1"
            .Columns(p4.A20_cDef2_DW).Name = "供应商自定义项2"
            .Columns(p4.A21_cDef3_DW).Name = "供应商自定义项3"

            Define.Define.ChangeDataGridViewColumnByDefine(dg1)

            Dim s As String = Me.GetType.ToString
            DataGridSetting.DataGridSetting.Create.SettingDataGridView(s, "dg1", dg1)
        End With
    End Sub

    Private Sub IniDataGridViewColumn_dg2()
        With dg2

            For Each d As DataGridViewColumn In .Columns
                d.ReadOnly = True
            Next

            colInvCode.ReadOnly = False
            colPrice.ReadOnly = False


            .AllowUserToAddRows = False
            .AutoGenerateColumns = False

            Dim pn = Model.Base.CustomerVendor.PriceInfo.PN
            colInvCode.DataPropertyName = pn.A16_cInvCode
            colInvAddCode.DataPropertyName = pn.A17_cInvAddCode
            colInvName.DataPropertyName = pn.A18_cInvName
            colInvStd.DataPropertyName = pn.A19_cInvStd
            colInvCCode.DataPropertyName = pn.A20_cInvCCode
            colInvCName.DataPropertyName = pn.A21_cInvCName
            colDef1.DataPropertyName = pn.A22_cDef1_Inv
            colDef2.DataPropertyName = pn.A23_cDef2_Inv
            colDef3.DataPropertyName = pn.A24_cDef3_Inv
            colUnitCode.DataPropertyName = pn.A25_cComUnitCode
            colUnitName.DataPropertyName = pn.A26_cComUnitName
            colPrice.DataPropertyName = pn.A27_iPrice

            .ChangeColumnNameAsHeader()

            Define.Define.ChangeDataGridViewColumnByDefine(dg2)

            Dim s As String = Me.GetType.ToString
            DataGridSetting.DataGridSetting.Create.SettingDataGridView(s, "dg2", dg2)
        End With
    End Sub

    Private Sub IniDataGridViewColumn()
        IniDataGridViewColumn_dg1()
        IniDataGridViewColumn_dg2()
    End Sub

    Private Sub AddHandlers()
        Base.Inventory.addHandlers(colInvCode, ChooseForm.ShowWay.Code, True)
        AddHandler colInvCode.EndEdit, AddressOf colInvCode_EndEdit
    End Sub

    Private Sub RefreshData()
        Try
            Dim B As New BLL.Base.CustomerVendor
            Dim col = DataPower.Power.Create.getVendor(User.LoginInfo.UserName)
            dg1.DataSource = col
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Sub

    Private Sub frmVenPrice_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        AddHandlers()
        IniToolStrip()
        IniDataGridViewColumn()
        RefreshData()
    End Sub

    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        dg2.EndEdit()

        Select Case e.ClickedItem.Name
            Case TS.TDefine1.Name
                dg1.SettingColumns()
            Case TS.TDefine2.Name
                dg2.SettingColumns()
            Case TS.TDefine3.Name
                Dim s As String = Me.GetType.ToString
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(s, "dg1", dg1)
                DataGridSetting.DataGridSetting.Create.SaveDataGridViewSetting(s, "dg2", dg2)
            Case TS.TDefine4.Name
                Dim frm As New frmCopy(2)
                frm.ShowDialog()
                RefreshData()
            Case TS.TDefine5.Name
                If dg1.CurrentRow Is Nothing Then
                    '不做数据处理
                Else
                    Dim info As Model.Base.CustomerVendor.Info = dg1.CurrentRow.DataBoundItem
                    Dim col As Model.Base.CustomerVendor.PriceInfoCollection = dg2.DataSource
                    Dim new_ As New Model.Base.CustomerVendor.PriceInfo
                    new_.Nuke.A10_cVenCode = info.A03_cDWCode
                    col.Add(new_)
                    dg2.RebindDataSource()
                End If
            Case TS.TDefine6.Name
                If dg1.CurrentRow Is Nothing Then
                    '不做数据处理
                Else
                    If dg2.CurrentRow Is Nothing Then
                        '不做数据处理
                    Else
                        Dim info As Model.Base.CustomerVendor.Info = dg1.CurrentRow.DataBoundItem
                        Dim col As Model.Base.CustomerVendor.PriceInfoCollection = dg2.DataSource
                        Dim new_ As New Model.Base.CustomerVendor.PriceInfo
                        new_.Nuke.A10_cVenCode = info.A03_cDWCode
                        col.Insert(dg2.CurrentRow.Index, new_)
                        dg2.RebindDataSource()
                    End If
                End If
            Case TS.TDefine7.Name
                If dg2.CurrentRow Is Nothing Then
                    '不做数据处理
                Else
                    If Speer("确认要删除该行存货价格吗?") = MsgBoxResult.No Then
                    Else
                        Try
                            Dim col As Model.Base.CustomerVendor.PriceInfoCollection = dg2.DataSource
                            Dim p As Model.Base.CustomerVendor.PriceInfo = dg2.CurrentRow.DataBoundItem
                            Dim b As New BLL.Base.CustomerVendor
                            If b.DeleteVenPrice(p.Nuke.A10_cVenCode, p.Nuke.A16_cInvCode) = Common.ExecResult.Success Then
                                col.Remove(p)
                                dg2.RebindDataSource()
                            End If
                        Catch ex As Exception
                            myMsg(ex.Message)
                        End Try
                    End If
                End If
            Case TS.T20_Refresh.Name
                RefreshData()
            Case TS.T21_Exit.Name
                Me.Close()

        End Select
    End Sub

    Private c As Info

    Private Sub dg1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dg1.CurrentCellChanged
        Try
            If dg1.CurrentRow Is Nothing Then Exit Sub

            If c IsNot dg1.CurrentRow.DataBoundItem Then
                c = dg1.CurrentRow.DataBoundItem
                Dim b As New BLL.Base.CustomerVendor

                Dim col As PriceInfoCollection = b.getVenPrices
                col = col.byVen(c.A03_cDWCode)
                Common.ListHelper.Sort(col, PriceInfo.PN.A16_cInvCode)

                If col.Count = 0 Then
                    Dim a As New PriceInfo
                    a.Nuke.A10_cVenCode = c.A03_cDWCode
                    col.Add(a)
                End If
                dg2.DataSource = col
            End If
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        dg2.EndEdit()
        Variable.Logic.CloseTabByMsg(Me.Tag)
    End Sub

    Private Sub dg2_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dg2.CellBeginEdit
        Dim col As DataGridViewColumn = dg2.Columns(e.ColumnIndex)

        If col Is colInvCode Then
            Dim p As PriceInfo = dg2.CurrentRow.DataBoundItem

            Dim b As New BLL.Base.CustomerVendor

            If b.getVenPrices.byVen(p.A10_cVenCode).byInv(p.A16_cInvCode) Is Nothing Then
            Else
                '表示当前行的价格已经存在
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub dg2_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg2.CellEndEdit
        Dim col As DataGridViewColumn = dg2.Columns(e.ColumnIndex)

        If col Is colInvCode Then

        Else
            UpdateCurrentRow()
        End If
    End Sub

    Private Sub UpdateCurrentRow()
        Dim p As PriceInfo = dg2.CurrentRow.DataBoundItem

        If Trim(p.A16_cInvCode) = "" Then
        Else
            Dim b As New BLL.Base.CustomerVendor
            Dim p1 As PriceInfo = b.getVenPrices(p.A10_cVenCode).byInv(p.A16_cInvCode)

            If p1 Is Nothing Then
                b.InsertPriceInfo(p)
            Else
                p1.Nuke.A16_cInvCode = p.Nuke.A16_cInvCode
                p1.Nuke.A27_iPrice = p.Nuke.A27_iPrice
                b.UpdatePriceInfo(p1)
            End If
        End If
    End Sub

    Private Sub colInvCode_EndEdit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim i As DataGridViewRow = dg2.CurrentRow
            Dim p As PriceInfo = i.DataBoundItem

            Dim z As Control.DataGridViewZoomColumn = sender
            Dim InvCode As String = Common.ConvertData.tostr(z.Text, True)

            Dim b As New BLL.Base.Inventory
            Dim col As Model.Base.Inventory.InventoryInfoCollection = b.getInventoryInfoCollection
            Dim p1 As Model.Base.Inventory.InventoryInfo = col.byInvCode(InvCode)

            Dim b1 As New BLL.Base.CustomerVendor
            Dim p2 As PriceInfo = b1.getVenPrices.byVen(p.A10_cVenCode).byInv(p.A16_cInvCode)

            If p2 Is Nothing Then
            Else
                MsgBox("该存货价格信息已经存在")
                p1 = Nothing
            End If

            If p1 Is Nothing Then
                p.A16_cInvCode = ""
                p.A17_cInvAddCode = ""
                p.A18_cInvName = ""
                p.A19_cInvStd = ""
                p.A20_cInvCCode = ""
                p.A21_cInvCName = ""
                p.A22_cDef1_Inv = ""
                p.A23_cDef2_Inv = ""
                p.A24_cDef3_Inv = ""
                p.A25_cComUnitCode = ""
                p.A26_cComUnitName = ""
            Else
                p.A17_cInvAddCode = p1.A02_cInvAddCode
                p.A18_cInvName = p1.A03_cInvName
                p.A19_cInvStd = p1.A04_cInvStd
                p.A20_cInvCCode = p1.A05_cInvCCode
                p.A21_cInvCName = p1.A06_cInvCName
                p.A22_cDef1_Inv = p1.A33_cDef1_Inv
                p.A23_cDef2_Inv = p1.A34_cDef2_Inv
                p.A24_cDef3_Inv = p1.A35_cDef3_Inv
                p.A25_cComUnitCode = p1.A10_cComUnitCode
                p.A26_cComUnitName = p1.A11_cComUnitName
            End If

            If p2 Is Nothing Then UpdateCurrentRow()

            dg2.RefreshRow(dg2.CurrentRow.Index)
        Catch ex As Exception
            myMsg(ex.Message)
        End Try
    End Sub
End Class
