' Adds two lookups to an ordered list of SettingInfo items. Both compare keys after trimming
' spaces and lowering case on each side: byDefineId returns the first match or Nothing, and
' byDefineByName gathers every match into a new collection.
Namespace Other.Define
Public Class SettingInfoCollection
    Inherits ObjectModel.Collection(Of SettingInfo)
    Public ReadOnly Property byDefineId(ByVal cDefineId As String) As SettingInfo
        Get
            For Each item As SettingInfo In Me
                ' Trim turns Nothing into an empty string, so a Nothing key matches items whose id
                ' is Nothing or blank.
                If Trim(item.A01_cDefineId).ToLower = Trim(cDefineId).ToLower Then
                    Return item
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property byDefineByName(ByVal cDefineByName As String) As SettingInfoCollection
        Get
            Dim oSettingInfoCollection As New SettingInfoCollection
            For Each item As SettingInfo In Me
                If Trim(item.A04_cDefineByName).ToLower = Trim(cDefineByName).ToLower Then
                    oSettingInfoCollection.Add(item)
                End If
            Next
            Return oSettingInfoCollection
        End Get
    End Property

End Class
End Namespace
