''' <summary>
''' A tree of graded codes (categories, accounts, reports). FillGradeInfo hangs every code under the
''' code of the grade above it that it starts with, all under one root; each node's Tag holds its
''' code and, when asked, its text reads "(code)name".
''' </summary>
Public Class MyTreeView
    Inherits TreeView

    Public Class GradeInfo
        Public Property cCode As String
        Public Property cName As String
        Public Property iGrade As Integer
    End Class

    Public Class GradeInfoCollection
        Inherits System.Collections.ObjectModel.Collection(Of GradeInfo)
    End Class

    Public Class MyTreeNodeCollection
        Inherits System.Collections.ObjectModel.Collection(Of TreeNode)

        ''' <summary>The nodes that have no children (bEnd True) or that have some (False).</summary>
        Public Function byEnd(ByVal bEnd As Boolean) As MyTreeNodeCollection
            Dim c As New MyTreeNodeCollection
            For Each n As TreeNode In Me
                If (n.Nodes.Count = 0) = bEnd Then c.Add(n)
            Next
            Return c
        End Function
    End Class

    Public Sub FillGradeInfo(ByVal infos As GradeInfoCollection, ByVal showCode As Boolean)
        ' A refill (after an add, change or delete) stays on the node the user was on while its code is still there.
        Dim keep As Object = If(SelectedNode Is Nothing, Nothing, SelectedNode.Tag)
        BeginUpdate()
        Nodes.Clear()
        ' With codes shown the root reads "()全部": Functions.getCode gives "", the code every code starts with.
        Dim root As TreeNode = Nodes.Add(If(showCode, "()全部", "全部"))
        root.Tag = ""
        Dim placed As New List(Of KeyValuePair(Of GradeInfo, TreeNode))
        For Each info As GradeInfo In infos.OrderBy(Function(i) i.iGrade)
            Dim parent As TreeNode = root, parentCode As String = ""
            For Each p As KeyValuePair(Of GradeInfo, TreeNode) In placed
                If p.Key.iGrade < info.iGrade AndAlso info.cCode.StartsWith(p.Key.cCode) AndAlso p.Key.cCode.Length > parentCode.Length Then
                    parent = p.Value
                    parentCode = p.Key.cCode
                End If
            Next
            Dim node As TreeNode = parent.Nodes.Add(If(showCode, "(" & info.cCode & ")" & info.cName, info.cName))
            node.Tag = info.cCode
            placed.Add(New KeyValuePair(Of GradeInfo, TreeNode)(info, node))
        Next
        root.Expand()
        EndUpdate()
        SelectedNode = If(getNodes.FirstOrDefault(Function(n) keep IsNot Nothing AndAlso keep.Equals(n.Tag)), root)
    End Sub

    ''' <summary>Every node of the tree, parents before their children.</summary>
    Public Function getNodes() As MyTreeNodeCollection
        Dim c As New MyTreeNodeCollection
        Dim add As Action(Of TreeNodeCollection) = Sub(ns As TreeNodeCollection)
                                                       For Each n As TreeNode In ns
                                                           c.Add(n)
                                                           add(n.Nodes)
                                                       Next
                                                   End Sub
        add(Nodes)
        Return c
    End Function

    ''' <summary>The first-level node with this text, or Nothing.</summary>
    Public Function getNode_byLevelOne(ByVal text As String) As TreeNode
        For Each n As TreeNode In Nodes
            If n.Text = text Then Return n
        Next
        Return Nothing
    End Function
End Class
