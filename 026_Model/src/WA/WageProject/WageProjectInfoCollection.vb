' Filters wage items into new collections, either by category code or by item name, comparing
' after trimming spaces and lowering case on both sides. Each result holds the same item objects
' in the source order. It is empty, not Nothing, when nothing matches.
Namespace WA.WageProject
Public Class WageProjectInfoCollection
    Inherits ObjectModel.Collection(Of WageProjectInfo)
    Public ReadOnly Property byWTCode(ByVal cWTCode As String) As WageProjectInfoCollection
        Get
            Dim oWageProjectInfoCollection As New WageProjectInfoCollection
            For Each item As WageProjectInfo In Me
                ' Trim turns Nothing into an empty string, so a Nothing key selects items whose
                ' code is Nothing or blank.
                If Trim(item.A02_cWTCode).ToLower = Trim(cWTCode).ToLower Then
                    oWageProjectInfoCollection.Add(item)
                End If
            Next
            Return oWageProjectInfoCollection
        End Get
    End Property

    Public ReadOnly Property byWageName(ByVal cWageName As String) As WageProjectInfoCollection
        Get
            Dim oWageProjectInfoCollection As New WageProjectInfoCollection
            For Each item As WageProjectInfo In Me
                If Trim(item.A04_cWageName).ToLower = Trim(cWageName).ToLower Then
                    oWageProjectInfoCollection.Add(item)
                End If
            Next
            Return oWageProjectInfoCollection
        End Get
    End Property

End Class
End Namespace
