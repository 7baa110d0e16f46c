' Finds the first MendInfo whose module key equals the given one after trimming and lowering both
' sides, or returns Nothing when none matches.
Namespace Other
Public Class MendInfoCollection
    Inherits ObjectModel.Collection(Of MendInfo)
    Public ReadOnly Property byModuleId(ByVal ModuleId As String) As MendInfo
        Get
            For Each item As MendInfo In Me
                If Trim(item.A02_cModuleId).ToLower = Trim(ModuleId).ToLower Then
                    Return item
                End If
            Next
            Return Nothing
        End Get
    End Property
End Class
End Namespace
