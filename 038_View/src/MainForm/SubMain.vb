' Starts the program and routes shared callbacks from the query, toolbar and chooser components
' back into the main form's process. Main registers three event handlers before the message loop
' starts, so that any filter request, toolbar click or base-record selection raised while the app
' runs reaches this class. DoFilter turns a query form's columns into a database filter string,
' and myItemClicked writes an operation record for each toolbar click. DoBaseClick maps a chosen
' item to the matching maintenance form, checks the user's browse permission by title, and then
' shows that form modally.
Namespace MainForm
Friend Class SubMain

    ''' <summary>
    ''' Created once when the class is first used and passed to Application.Run, so it lives for the
    ''' whole message loop.
    ''' </summary>
    Private Shared frmMain As New frmMain

    ''' <summary>
    ''' Entry point: it must finish the provider registration and event wiring before
    ''' Application.Run, because the handlers cannot receive events raised before they are attached.
    ''' </summary>
    Public Shared Sub Main()
        ' Jet and SQL Server do not run here: app.config names the stand-in provider (stubs/DataStandIn)
        ' under their invariant names, and this puts those entries in place before the first connection.
        DataStandIn.StandInFactory.Register()

        ' Any exception that escapes the wiring or the message loop is shown in a message box, and
        ' then Main returns, which ends the program.
        Try
            '账簿查询窗口的过滤方法
            AddHandler AccountBook.frmAccountBook.DoFilter, AddressOf DoFilter
            '自定义工具栏按钮事件
            AddHandler Control.MyToolStrip.myItemClick, AddressOf myItemClicked
            '选择基础档案回调的事件（选入返回值）
            AddHandler ChooseForm.Choose.DoBaseClick, AddressOf DoBaseClick

            ' Blocks until the main form closes, and all the handlers below run on this UI thread
            ' during that time.
            Application.Run(frmMain)

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Sub
    '账簿查询窗口的过虑方法
    Private Shared Sub DoFilter(ByVal cFrmId As String, ByVal dtCols As DataTable, ByRef Filter As String)
        ' Filter is ByRef, so this overwrites the caller's filter text with the string built from
        ' the form id and its column table, instead of appending to it.
        Filter = QueryForm.Query.FilterString_forDataBase(cFrmId, dtCols)
    End Sub
    '记录点击工具按钮
    Private Shared Sub myItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        ' The cast assumes the event was raised by a MyToolStrip. The log text uses the owning
        ' window's title and the button text, so clicking [保存] on a window titled 凭证 records
        ' "在窗口[凭证]上点击工具按钮[保存]".
        Dim myStrip As Control.MyToolStrip = CType(sender, Control.MyToolStrip)
        '记录操作
        OperateRecord.Record.Create(Nothing).Insert(My.Computer.Name, User.LoginInfo.UserName, "在窗口[" & myStrip.FindForm.Text & "]上点击工具按钮[" & e.ClickedItem.Text & "]")

    End Sub
    'DoBaseClick 在选择帮助窗口选择完基础档案后，回调函数，选入返回值
    Private Shared Sub DoBaseClick(ByVal BaseId As String)
        Dim aForm As Form
        Dim myTitle As String
        ' Each code item and its matching name item (for example A01 and A02) open the same form,
        ' and the title set here is also the permission key checked below.
        Select Case BaseId

            '基础档案
            Case ChooseForm.ChooseForms.A01_部门编码, ChooseForm.ChooseForms.A02_部门名称
                myTitle = "基础档案-部门档案"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A01部门档案)
            Case ChooseForm.ChooseForms.A03_职员编码, ChooseForm.ChooseForms.A04_职员名称
                myTitle = "基础档案-职员档案"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A02职员档案)
            Case ChooseForm.ChooseForms.A05_客户分类编码, ChooseForm.ChooseForms.A06_客户分类名称
                myTitle = "基础档案-客户分类"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A03客户分类)
            Case ChooseForm.ChooseForms.A07_客户编码, ChooseForm.ChooseForms.A08_客户名称
                myTitle = "基础档案-客户档案"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A04客户档案)
            Case ChooseForm.ChooseForms.A09_供应商分类编码, ChooseForm.ChooseForms.A10_供应商分类名称
                myTitle = "基础档案-供应商分类"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A05供应商分类)
            Case ChooseForm.ChooseForms.A11_供应商编码, ChooseForm.ChooseForms.A12_供应商名称
                myTitle = "基础档案-供应商档案"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A06供应商档案)
            Case ChooseForm.ChooseForms.A13_地区分类编码, ChooseForm.ChooseForms.A14_地区分类名称
                myTitle = "基础档案-地区分类"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A07地区分类)
            Case ChooseForm.ChooseForms.A15_存货分类编码, ChooseForm.ChooseForms.A16_存货分类名称
                myTitle = "基础档案-存货分类"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A08存货分类)
            Case ChooseForm.ChooseForms.A17_存货编码, ChooseForm.ChooseForms.A18_存货名称
                myTitle = "基础档案-存货档案"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A10存货档案)
            Case ChooseForm.ChooseForms.A19_产品编码, ChooseForm.ChooseForms.A20_产品名称
                myTitle = "基础档案-产品结构"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A13产品结构)
            Case ChooseForm.ChooseForms.A21_科目编码, ChooseForm.ChooseForms.A22_科目名称
                myTitle = "基础档案-科目档案"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A14科目档案)
            Case ChooseForm.ChooseForms.A23_结算方式编码, ChooseForm.ChooseForms.A24_结算方式名称
                myTitle = "基础档案-结算方式"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A16结算方式)
            Case ChooseForm.ChooseForms.A25_仓库编码, ChooseForm.ChooseForms.A26_仓库名称
                myTitle = "基础档案-仓库档案"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A18仓库档案)
            Case ChooseForm.ChooseForms.A27_入库类别编码, ChooseForm.ChooseForms.A28_入库类别名称
                myTitle = "基础档案-入库类别"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A19入库类别)
            Case ChooseForm.ChooseForms.A29_出库类别编码, ChooseForm.ChooseForms.A30_出库类别名称
                myTitle = "基础档案-出库类别"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A20出库类别)
            Case ChooseForm.ChooseForms.A31_采购类型编码, ChooseForm.ChooseForms.A32_采购类型名称
                myTitle = "基础档案-采购类型"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A21采购类型)
            Case ChooseForm.ChooseForms.A33_销售类型编码, ChooseForm.ChooseForms.A34_销售类型名称
                myTitle = "基础档案-销售类型"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A22销售类型)
            Case ChooseForm.ChooseForms.A35_工资类别编码, ChooseForm.ChooseForms.A36_工资类别名称

                myTitle = "基础档案-工资类别"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A23工资类别)
            Case ChooseForm.ChooseForms.A37_凭证类别编码, ChooseForm.ChooseForms.A38_凭证类别名称
                myTitle = "基础档案-凭证类别"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A17凭证类别)

            ' Only 常用摘要 has a single chooser entry, not a code/name pair.
            Case ChooseForm.ChooseForms.A39_常用摘要
                myTitle = "基础档案-常用摘要"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A24常用摘要)

            ' The A66/A67 values are handled here, after A39 and before the custom-item entries
            ' that start at A40.
            Case ChooseForm.ChooseForms.A66_工序编码, ChooseForm.ChooseForms.A67_工序名称
                myTitle = "基础档案-工序档案"
                aForm = BaseView.BaseView.CreateForm(BaseView.BaseId.A12工序档案)
                '自定义项
            Case ChooseForm.ChooseForms.A40_客户自定义项1
                ' None of the custom-item branches set myTitle, so for these the title falls back
                ' to the generic custom-item title below.
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.Cus01)
            Case ChooseForm.ChooseForms.A41_客户自定义项2
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.Cus02)
            Case ChooseForm.ChooseForms.A42_客户自定义项3
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.Cus03)
            Case ChooseForm.ChooseForms.A43_供应商自定义项1
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.Ven01)
            Case ChooseForm.ChooseForms.A44_供应商自定义项2
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.Ven02)
            Case ChooseForm.ChooseForms.A45_供应商自定义项3
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.Ven03)
            Case ChooseForm.ChooseForms.A46_存货自定义项1
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.Inv01)
            Case ChooseForm.ChooseForms.A47_存货自定义项2
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.Inv02)
            Case ChooseForm.ChooseForms.A48_存货自定义项3
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.Inv03)
            Case ChooseForm.ChooseForms.A49_存货自由项1
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.Free01)
            Case ChooseForm.ChooseForms.A50_存货自由项2
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.Free02)
            Case ChooseForm.ChooseForms.A51_表头自定义项1
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.M01)
            Case ChooseForm.ChooseForms.A52_表头自定义项2
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.M02)
            Case ChooseForm.ChooseForms.A53_表头自定义项3
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.M03)
            Case ChooseForm.ChooseForms.A54_表头自定义项4
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.M04)
            Case ChooseForm.ChooseForms.A55_表头自定义项5
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.M05)
            Case ChooseForm.ChooseForms.A56_表体自定义项1
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.D01)
            Case ChooseForm.ChooseForms.A57_表体自定义项2
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.D02)
            Case ChooseForm.ChooseForms.A58_表体自定义项3
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.D03)
            Case ChooseForm.ChooseForms.A59_表体自定义项4
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.D04)
            Case ChooseForm.ChooseForms.A60_表体自定义项5
                aForm = Define.Define.CreateEditForm(Model.Constant.DefineId.D05)


        End Select

        ' In VB string comparison, a Nothing string equals "", so an unset title takes the generic
        ' value. A BaseId matching no case also gets this title, with aForm left as Nothing.
        myTitle = IIf(myTitle = "", "基础档案-自定义项", myTitle)
        ' Permission is checked after the form is created, so a refused form must be disposed
        ' before returning.
        If User.User.Create.CanBrowse(User.LoginInfo.UserName, myTitle) = False Then
            Common.Debug.myMsg("没有权限", "提示")
            If aForm IsNot Nothing Then aForm.Dispose()
            Exit Sub
        End If

        If aForm IsNot Nothing Then
            ' The title is stored in Tag so the form carries the key it was opened under.
            aForm.Tag = myTitle
            aForm.WindowState = FormWindowState.Maximized
            ' The shared style is applied before ShowDialog so the form is displayed already
            ' restyled.
            Call ShowChildForm.ChangeFormStyle(aForm)
            aForm.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here
            ' once the dialog returns.
            aForm.Dispose()
        End If
    End Sub

End Class
End Namespace
