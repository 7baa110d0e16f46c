' Adjusts the main form's tree view for the database provider, the report module and the login's
' admin flag. IniTreeView runs the provider, report and admin steps in that order, and applies
' ShowPower only for non-admins, after the first top-level node is gone.
Imports System.Windows.Forms
Imports Report

Namespace MainForm
Friend Class frmMainHelper

    Private frm As frmMain
    Public Sub New(ByVal frm As frmMain)
        Me.frm = frm
    End Sub

    Public Sub IniTreeView()
        IniTreeView_byDataProvider()

        IniTreeView_byReport()
        IniTreeView_byAdm()

        If Not User.LoginInfo.bAdm Then
            User.User.Create.ShowPower(frm.TV)
        End If

    End Sub

    Private Sub IniTreeView_byDataProvider()
        If Common.DataBase.Provider = Common.DataBase.DataProvider.SqlServer Then
            Exit Sub
        End If

        ' Only children of the first top-level node are searched; Exit For stops enumeration right
        ' after the collection changes.
        For Each node As TreeNode In frm.TV.Nodes(0).Nodes
            If node.Text = "备份数据库" Then
                frm.TV.Nodes(0).Nodes.Remove(node)
                Exit For
            End If
        Next
        Return


    End Sub

    Private Sub IniTreeView_byReport()
        Dim parent As TreeNode

        parent = frm.TV.getNode_byLevelOne("帐表管理")
        If Not parent Is Nothing Then
            Report.Report.Create.AddNode_byReport(parent)
            ' A report parent left childless is dropped.
            If parent.Nodes.Count = 0 Then
                frm.TV.Nodes.Remove(parent)
            End If
        End If
        Return

    End Sub
    Private Sub IniTreeView_byAdm()
        If User.LoginInfo.bAdm Then
            ' Continue Do restarts the scan after each removal, ending once a full pass finds only
            ' 系统管理 nodes.
            Do
                For Each node As TreeNode In frm.TV.Nodes
                    If node.Text <> "系统管理" Then
                        frm.TV.Nodes.Remove(node)
                        Continue Do
                    End If
                Next
                Exit Do
            Loop
            frm.TV.ExpandAll()
        Else
            ' Non-admins lose whichever node is first at this point.
            frm.TV.Nodes.RemoveAt(0)
        End If
    End Sub
End Class
End Namespace
