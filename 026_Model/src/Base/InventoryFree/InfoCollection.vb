' Filters a collection of Info records, either by exact inventory code or by a wildcard pattern on
' a second code field. Each filter returns a new collection holding the matching items.
Namespace Base.InventoryFree
    Public Class InfoCollection
        Inherits ObjectModel.Collection(Of Info)
        Public ReadOnly Property byInvCode(ByVal cInvCode As String) As InfoCollection
            Get
                Dim o As Info
                Dim r As New InfoCollection
                For Each o In Me
                    ' Trim turns Nothing into an empty string, so a missing code compares equal to
                    ' a blank one.
                    If Trim(o.A02_cInvCode).ToLower = Trim(cInvCode).ToLower Then r.Add(o)
                Next
                Return r
            End Get
        End Property
        Public ReadOnly Property byInvCCodeLike(ByVal iType As Integer, ByVal cPart As String) As InfoCollection
            Get
                Dim m_Part As String
                ' iType 0 matches prefixes, 1 suffixes and 2 substrings; for example iType 2 with
                ' " AB " builds "*ab*", which matches "xabz".
                If iType = 0 Then m_Part = Trim(cPart).ToLower & "*"
                If iType = 1 Then m_Part = "*" & Trim(cPart).ToLower
                If iType = 2 Then m_Part = "*" & Trim(cPart).ToLower & "*"
                Dim r As New InfoCollection
                Dim o As Info
                For Each o In Me
                    If Trim(o.A04_cInvCCode).ToLower Like m_Part Then r.Add(o)
                Next
                Return r
            End Get
        End Property
    End Class
End Namespace
