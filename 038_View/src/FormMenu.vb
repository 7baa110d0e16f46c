' Clears the __Menu table and refills it from the TV tree, walking nodes depth-first so each gets
' the next value of the shared tempIndex counter as both MenuId and Sort, with its parent's id as
' FMenuId.
Imports Common.DataBase

Public Class FormMenu
    Private tempIndex As Integer = 0
    '树转数据库
    Private Sub MakeTree2DB()
        tempIndex = 0
        Dim sVisible As String
        sVisible = "1"
        Dim sSql As String
        sSql = "delete from    __Menu  "
        Call Common.DataBase.execCmd(sSql)
        ' Roots get parent id "0". For example, a root numbered 1 with two leaf children gives
        ' rows 1, 2 and 3, both children with FMenuId 1, and the next root becomes 4.
        For Each node As TreeNode In TV.Nodes
            tempIndex += 1
            node.Tag = tempIndex
            node.Name = "0"
            sSql = "insert into __Menu(MenuId,MenuName,FMenuId,Sort,IsMenu) values ('" & node.Tag.ToString & "','" & node.Text.Replace("'", "''") & "','" & node.Name.ToString & "','" & node.Tag.ToString & "','" & sVisible & "')"
            Call Common.DataBase.execCmd(sSql)
            SubTreeChild2DB(node, tempIndex)
        Next
        ' Ids start at 1, so Sort 0 puts this row ahead of all others.
        sSql = "update     __Menu  set  Sort=0 where  MenuName='系统管理' "
        Call Common.DataBase.execCmd(sSql)
    End Sub
    '子节点遍历
    Private Sub SubTreeChild2DB(ByVal pnode As TreeNode, ByVal parent As String)
        Dim sSql As String
        Dim sVisible As String
        sVisible = "1"
        For Each node As TreeNode In pnode.Nodes
            tempIndex += 1
            node.Tag = tempIndex
            node.Name = parent
            ' Nodes with these texts are stored with IsMenu 0; every other child gets 1.
            If node.Text = "查看" Or node.Text = "录入" Or node.Text = "审核" Or node.Text = "关闭" Then
                sVisible = "0"
            Else
                sVisible = "1"
            End If
            sSql = "insert into __Menu(MenuId,MenuName,FMenuId,Sort,IsMenu) values ('" & node.Tag.ToString & "','" & node.Text.Replace("'", "''") & "','" & node.Name.ToString & "','" & node.Tag.ToString & "','" & sVisible & "')"
            Call Common.DataBase.execCmd(sSql)
            SubTreeChild2DB(node, tempIndex)
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        MakeTree2DB()
        MessageBox.Show("生成成功!")
    End Sub
End Class
