' Looks up steps by step code, by product code or by a pattern on the product class code. Each
' lookup compares trimmed, lower-cased text, so " AB " matches "ab". The two list lookups return a
' new collection, empty when nothing matches.
Namespace Base.Step
Public Class InventoryStepInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of InventoryStepInfo)

    ''' <summary>
    ''' Returns the first match and stops; with no match c is never assigned, so Nothing is
    ''' returned.
    ''' </summary>
    ReadOnly Property byStepCode(ByVal cStepCode As String) As InventoryStepInfo
        Get
            Dim c As InventoryStepInfo
            For Each item As InventoryStepInfo In Me
                If Trim(item.A01_cStepCode).ToLower = Trim(cStepCode).ToLower Then
                    c = item
                    Exit For
                End If
            Next
            Return c
        End Get
    End Property

    ReadOnly Property byInvCode(ByVal cInvCode As String) As InventoryStepInfoCollection
        Get
            Dim c As New InventoryStepInfoCollection
            For Each item As InventoryStepInfo In Me
                If Trim(item.A03_cInvCode).ToLower = Trim(cInvCode).ToLower Then
                    c.Add(item)
                End If
            Next
            Return c
        End Get
    End Property

    ''' <summary>
    ''' iType 0 matches a prefix, 1 a suffix and 2 any part: iType 0 with " 01 " builds "01*", which
    ''' matches "0102". Characters in cPart such as * or ? act as Like wildcards.
    ''' </summary>
    ReadOnly Property byInvCCodeLike(ByVal iType As Integer, ByVal cPart As String) As InventoryStepInfoCollection
        Get
            Dim likeStr As String
            If iType = 0 Then
                likeStr = Trim(cPart).ToLower & "*"
            ElseIf iType = 1 Then
                likeStr = "*" & Trim(cPart).ToLower
            ElseIf iType = 2 Then
                likeStr = "*" & Trim(cPart).ToLower & "*"
            End If
            Dim c As New InventoryStepInfoCollection
            For Each item As InventoryStepInfo In Me
                If Trim(item.A05_cInvCCode).ToLower Like likeStr Then
                    c.Add(item)
                End If
            Next
            Return c
        End Get
    End Property

End Class
End Namespace
