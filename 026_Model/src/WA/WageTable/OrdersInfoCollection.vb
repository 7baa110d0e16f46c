' Lists OrdersInfo rows. byId copies every row with the given A01_Id, in order, into a new
' collection, which is empty rather than Nothing when none match.
Namespace WA.WageTable
Public Class OrdersInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of OrdersInfo)

    Public Overloads ReadOnly Property byId(ByVal Id As Integer) As OrdersInfoCollection
        Get
            Dim c As OrdersInfoCollection = New OrdersInfoCollection
            Dim d As OrdersInfo
            For Each d In Me
                If d.A01_Id = Id Then c.Add(d)
            Next
            Return c
        End Get
    End Property

End Class
End Namespace
