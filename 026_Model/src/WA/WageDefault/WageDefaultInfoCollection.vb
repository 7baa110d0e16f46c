Namespace WA.WageDefault
Public Class WageDefaultInfoCollection
    Inherits ObjectModel.Collection(Of WageDefaultInfo)
    ''' <summary>
    ''' Returns a new collection holding the same record objects rather than copies, so edits
    ''' through it change the source; empty when nothing matches. A Nothing code compares as empty,
    ''' since Trim returns an empty string for it.
    ''' </summary>
    Public ReadOnly Property byPsnCode(ByVal cPsnCode As String) As WageDefaultInfoCollection
        Get
            Dim oWageDefaultInfoCollection As New WageDefaultInfoCollection
            For Each item As WageDefaultInfo In Me
                If Trim(item.A02_cPsnCode).ToLower = Trim(cPsnCode).ToLower Then
                    oWageDefaultInfoCollection.Add(item)
                End If
            Next
            Return oWageDefaultInfoCollection
        End Get
    End Property

End Class
End Namespace
