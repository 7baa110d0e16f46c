Namespace OtherForm
''' <summary>
''' The rights tree of 系统管理-功能权限 (User.EditPower): the program's menu from __Menu, with the
''' 查看/录入/审核/关闭 rows under the items that have them, and the reports under 帐表管理 as the
''' main window shows them. 系统管理 is left out: only administrators see it, and they are given no
''' rights.
''' </summary>
Friend Class frmPower
    Public Shared Function GetTV() As Control.MyTreeView
        Dim TV As New Control.MyTreeView
        Dim dt As System.Data.DataTable = Common.DataBase.GetDt(" select a.* from __Menu a order by a.Sort ")
        AddTreeChild(dt, TV.Nodes, "0")
        Dim node As TreeNode = TV.getNode_byLevelOne("系统管理")
        If node IsNot Nothing Then TV.Nodes.Remove(node)
        node = TV.getNode_byLevelOne("帐表管理")
        If node IsNot Nothing Then Report.Report.Create.AddNode_byReport(node)
        Return TV
    End Function
    Private Shared Sub AddTreeChild(ByVal dt As System.Data.DataTable, ByVal nodes As TreeNodeCollection, ByVal FMenuId As String)
        Dim dv As New DataView(dt)
        dv.RowFilter = "FMenuId=" & FMenuId
        For Each row As DataRowView In dv
            AddTreeChild(dt, nodes.Add(row("MenuName").ToString).Nodes, row("MenuId").ToString)
        Next
    End Sub
End Class
End Namespace
