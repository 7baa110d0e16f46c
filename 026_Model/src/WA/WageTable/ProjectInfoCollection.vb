' Lists ProjectInfo items. byId copies every item with the given A01_Id, in order, into a new
' collection, which is empty rather than Nothing when none match.
Namespace WA.WageTable
Public Class ProjectInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of ProjectInfo)

    Public Overloads ReadOnly Property byId(ByVal Id As Integer) As ProjectInfoCollection
        Get
            Dim c As ProjectInfoCollection = New ProjectInfoCollection
            Dim d As ProjectInfo
            For Each d In Me
                If d.A01_Id = Id Then c.Add(d)
            Next
            Return c
        End Get
    End Property

End Class
End Namespace
