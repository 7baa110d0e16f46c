' Filters PSsInfo rows on A01_Id into a new collection, which is empty rather than Nothing when no
' row matches.
Namespace Base.ProductStructure
Public Class PSsInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of PSsInfo)


    Public ReadOnly Property byId(ByVal Id As String) As PSsInfoCollection
        Get
            Dim c As New PSsInfoCollection
            For Each item As PSsInfo In Me
                If item.A01_Id = Id Then
                    c.Add(item)
                End If
            Next
            Return c
        End Get
    End Property

End Class
End Namespace
