' Looks up product-structure records by parent code, by parent code plus two free-item values, or
' by Id. Each lookup returns the first match, or Nothing when none matches.
Namespace Base.ProductStructure
    Public Class PSInfoCollection
        Inherits ObjectModel.Collection(Of PSInfo)
        Public ReadOnly Property byInvCode(ByVal cInvCode As String) As PSInfo
            Get
                Dim o As PSInfo
                For Each o In Me
                    ' The comparison trims and ignores case, and duplicates after the first are
                    ' ignored.
                    If Trim(o.A02_cPSPCode).ToLower = Trim(cInvCode).ToLower Then Return o
                Next
            End Get
        End Property

        Public ReadOnly Property byInvCode(ByVal cInvCode As String, ByVal cFree1 As String, ByVal cFree2 As String) As PSInfo
            Get
                Dim o As PSInfo
                For Each o In Me
                    ' All three fields must match, and And evaluates every comparison even after
                    ' one fails.
                    If Trim(o.A02_cPSPCode).ToLower = Trim(cInvCode).ToLower And Trim(o.A11_cPSPFree1).ToLower = Trim(cFree1).ToLower And Trim(o.A12_cPSPFree2).ToLower = Trim(cFree2).ToLower Then Return o
                Next
            End Get
        End Property

        Public ReadOnly Property byId(ByVal Id As Integer) As PSInfo
            Get
                Dim o As PSInfo
                For Each o In Me
                    If o.A01_Id = Id Then Return o
                Next
            End Get
        End Property
    End Class
End Namespace
