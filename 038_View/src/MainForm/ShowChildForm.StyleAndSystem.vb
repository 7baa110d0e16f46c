' Routes a menu selection to the code that opens the matching screen, and gives child forms a
' shared colour scheme. Show picks a per-subsystem handler from the text before the first hyphen
' of the menu id, and that handler switches on the text after it. The system-management handler
' opens its screens directly; when it holds a form, it tags, maximizes, restyles and tabs it.
' ChangeFormStyle recolours controls found by getControls, which walks the full control tree
' through recursive AppendControl calls.
Namespace MainForm
Partial Friend Class ShowChildForm

#Region "改变窗体风格"
    ''' <summary>
    ''' 改变窗体风格
    ''' </summary>
    ''' <param name="frm">子窗体</param>
    ''' <remarks></remarks>
    Public Shared Sub ChangeFormStyle(ByVal frm As Form)
        ' The form itself is set here because the collected list holds only its descendants, never
        ' the form.
        frm.BackColor = Color.Snow
        Dim myControl As System.Windows.Forms.Control
        ' TypeOf also matches ToolStrip subclasses such as MenuStrip and StatusStrip, so they get
        ' the same colour.
        For Each myControl In getControls(frm)
            'ToolStrip工具条改变渐变色
            If TypeOf (myControl) Is ToolStrip Then
                myControl.BackColor = Color.LightSteelBlue

                'DataGridView数据网格改变标头及表头风格
            ElseIf TypeOf (myControl) Is DataGridView Then
                ' Only the header cell styles change; data cells keep their default style.
                With DirectCast(myControl, DataGridView)
                    .ColumnHeadersDefaultCellStyle.BackColor = Color.LightSteelBlue
                    .RowHeadersDefaultCellStyle.BackColor = Color.LightSteelBlue

                End With
            End If
        Next
    End Sub
#End Region

#Region "获取窗体所有控件"
    ''' <summary>
    ''' 获取窗体所有控件
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Function getControls(ByVal frm As Form) As Collections.ObjectModel.Collection(Of System.Windows.Forms.Control)
        Dim controls As New Collections.ObjectModel.Collection(Of System.Windows.Forms.Control)
        ' Passing the form as the root collects everything beneath it, but not the form itself.
        AppendControl(controls, frm)

        Return controls
    End Function
#End Region

#Region "嵌套获取控件"
    ''' <summary>
    ''' 嵌套获取控件
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub AppendControl(ByVal mdls As Collections.ObjectModel.Collection(Of System.Windows.Forms.Control), ByVal Par As System.Windows.Forms.Control)
        ' Every descendant of Par is added, including controls placed inside panels, group boxes or
        ' tab pages.
        For Each ctr As System.Windows.Forms.Control In Par.Controls
            ' A parent is added before its children, giving depth-first order: a panel holding a
            ' button yields the panel, then the button.
            mdls.Add(ctr)
            AppendControl(mdls, ctr)
        Next
    End Sub
#End Region

#Region "打开子窗体-总函数"
    ''' <summary>
    ''' 打开子窗体-总函数
    ''' </summary>
    ''' <param name="MenuId">菜单ID</param>
    ''' <param name="ParentForm">父窗体</param>
    ''' <remarks></remarks>
    Public Shared Sub Show(ByVal MenuId As String, ByVal ParentForm As Form)
        ' For "系统管理-用户档案" this yields "系统管理". A null MenuId throws here.
        Dim ManageName As String = MenuId.Split("-"c)(0) '获取父菜单的名称  

        ' An id whose first part matches no case does nothing and raises no error.
        Select Case ManageName
            Case "系统管理"
                Show系统管理(MenuId, ParentForm)
            Case "基础档案"
                Show基础档案(MenuId, ParentForm)
            Case "采购管理"
                Show采购管理(MenuId, ParentForm)
            Case "销售管理"
                Show销售管理(MenuId, ParentForm)
            Case "库存管理"
                Show库存管理(MenuId, ParentForm)
            Case "应收管理"
                Show应收管理(MenuId, ParentForm)
            Case "应付管理"
                Show应付管理(MenuId, ParentForm)
            Case "出纳管理"
                Show出纳管理(MenuId, ParentForm)
            Case "生产管理"
                Show生产管理(MenuId, ParentForm)
            Case "存货核算"
                Show存货核算(MenuId, ParentForm)
            Case "工资管理"
                Show工资管理(MenuId, ParentForm)
            Case "帐务管理"
                Show帐务管理(MenuId, ParentForm)
            Case "帐表管理"
                Show帐表管理(MenuId, ParentForm)
        End Select
    End Sub
#End Region

#Region "子系统：系统管理"
    ''' <summary>
    ''' 子系统：系统管理
    ''' </summary>
    ''' <param name="MenuId">菜单ID</param>
    ''' <param name="ParentForm">父窗体</param>
    ''' <remarks></remarks>
    Private Shared Sub Show系统管理(ByVal MenuId As String, ByVal ParentForm As Form)
        Dim frm As Form
        ' Index 1 needs a hyphen in the id; "系统管理" alone throws IndexOutOfRangeException. Text
        ' after a second hyphen is ignored.
        Select Case MenuId.Split("-"c)(1)
            Case "用户档案"
                User.User.Create.EditUser()         '打开修改用户信息窗体
            Case "功能权限"
                User.User.Create.EditPower(OtherForm.frmPower.GetTV)   '打开查看用户权限窗体
            Case "数据权限"
                DataPower.Power.Create.Setting()    '打开精细化权限设置窗体
            Case "操作日志"
                OperateRecord.Record.Create(Nothing).Browse()                    '打开操作日志窗体
            Case "帐表管理"
                Report.Report.Create.Design()       '打开报表设计窗体 
            Case "查询语法"
                Dim frmSQL As New OtherForm.frmSQL
                frmSQL.ShowDialog()                 '打开sql语法窗体
                frmSQL.Dispose()
            Case "备份数据库"
                BackUpSQLDataBase.BackUp.Show()   '打开备份数据库窗体
            Case "清空数据库"
                IniDataBase.Create.DeleteData()
        End Select
        ' Tag keeps the menu id on the form, so the form can be matched back to its menu entry.
        ' Restyling runs before CreateTabForm so the form's colours are already set when it is
        ' placed in its tab.
        If Not frm Is Nothing Then
            frm.Tag = MenuId
            frm.WindowState = FormWindowState.Maximized
            ChangeFormStyle(frm)              '改变窗体风格
            CreateTabForm(frm, ParentForm)   '在标签页显示子窗体
        End If
    End Sub
#End Region

End Class
End Namespace
