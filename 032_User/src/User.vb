' Provides user and permission handling for callers. Create runs the table upgrade once per
' process, guarded by a shared flag, before returning an instance. EditUser and EditPower open
' modal forms. ShowPower prunes a tree view down to the menus that the logged-in user holds rights
' for. The Can* checks each query one permission record per user and menu, and return False when
' no record exists.
Imports User.Bll
Imports User.Model
Public Class User
    ''' <summary>
    ''' Set after the first upgrade so later Create calls skip it; being Shared, it lasts for the
    ''' whole process.
    ''' </summary>
    Private Shared CheckTable As Boolean
    Public Shared Function Create() As User
        If Not CheckTable Then
            Dal.Upgrade.Create.UpgradeNew(Nothing)
            CheckTable = True
        End If
        Return New User
    End Function
    Public Sub EditUser()
        Dim f As New frmUser
        f.ShowDialog()
        f.Dispose()
    End Sub
    Public Sub EditPower(ByVal TV As Control.MyTreeView)
        Dim f As New frmPower
        ' The nodes are copied to an array first because they are removed from TV.Nodes inside the
        ' loop. Each node is moved into the form's tree, not copied, so TV keeps no top-level
        ' nodes afterwards.
        For Each TreeNode As TreeNode In TV.Nodes.Cast(Of TreeNode)().ToArray()
            If TreeNode IsNot Nothing Then
                TV.Nodes.Remove(TreeNode)
                f.TV.Nodes.Add(TreeNode)
            End If
        Next
        f.ShowDialog()
        f.Dispose()
    End Sub
    Public Function getUsers() As UsersInfoCollection
        Dim b As New Users
        Return b.getUsersInfoCollection()
    End Function
    Public Sub ShowPower(ByVal TV As Control.MyTreeView)
        Dim Powers As UserPowerInfoCollection = UserPower.Create.getUserPowerInfoCollection(LoginInfo.UserName)
        Dim Nodes As New Control.MyTreeView.MyTreeNodeCollection
        Dim NoChildNodes As New Control.MyTreeView.MyTreeNodeCollection
        ' Leaves go into Nodes and nodes that have children go into NoChildNodes.
        For Each Node As TreeNode In TV.getNodes
            If Node.Nodes.Count = 0 Then
                Nodes.Add(Node)
            Else
                NoChildNodes.Add(Node)
            End If
        Next
        Dim MenuName As String
        For Each Node As TreeNode In Nodes
            Dim Text() As String = Node.FullPath.Split("\"c)
            ' Only the first and last path segments are used, so a leaf path "Sales\Orders\Entry"
            ' gives the MenuName "Sales-Entry".
            MenuName = Text(0) & "-" & Text(Text.Length - 1)
            Dim p As UserPowerInfo = Powers.getUserPowerInfo(LoginInfo.UserName, MenuName)
            If p Is Nothing Then
                Node.Remove()
            End If
        Next
        ' A parent is dropped only once it has no children left. Repeating the pass ten times lets
        ' a parent that became empty after an earlier removal be removed on a later pass.
        For index As Integer = 1 To 10
            For Each Node As TreeNode In NoChildNodes
                If Node.Nodes.Count = 0 Then
                    Node.Remove()
                End If
            Next
        Next
    End Sub
    Public Function CanBrowse(ByVal UserName As String, ByVal MenuId As String) As Boolean
        ' Browsing only needs a permission record to exist; its flags are not read.
        Dim ups As UserPowerInfo = Dal.UserPower.Create.Query(UserName, MenuId, Nothing)
        If ups IsNot Nothing Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Function CanEdit(ByVal UserName As String, ByVal MenuId As String) As Boolean
        Dim ups As UserPowerInfo = Dal.UserPower.Create.Query(UserName, MenuId, Nothing)
        If ups IsNot Nothing Then
            ' The edit right comes from the A04_bLuRu flag of the record.
            Return ups.A04_bLuRu
        Else
            Return False
        End If
    End Function
    Public Function CanCheck(ByVal UserName As String, ByVal MenuId As String) As Boolean
        Dim ups As UserPowerInfo = Dal.UserPower.Create.Query(UserName, MenuId, Nothing)
        If ups IsNot Nothing Then
            ' The check right comes from the A05_bCheck flag, and a missing record counts as
            ' False.
            Return ups.A05_bCheck
        Else
            Return False
        End If
    End Function
    Public Function CanBianGeng(ByVal UserName As String, ByVal MenuId As String) As Boolean
        Dim ups As UserPowerInfo = Dal.UserPower.Create.Query(UserName, MenuId, Nothing)
        If ups IsNot Nothing Then
            Return ups.A06_bBianGeng
        Else
            Return False
        End If
    End Function
    Public Function CanClose(ByVal UserName As String, ByVal MenuId As String) As Boolean
        Dim ups As UserPowerInfo = Dal.UserPower.Create.Query(UserName, MenuId, Nothing)
        If ups IsNot Nothing Then
            Return ups.A07_bClose
        Else
            Return False
        End If
    End Function
End Class
