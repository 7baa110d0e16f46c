''' <summary>
''' In-memory list of VarInfo rows with lookups that compare class and name ignoring case and
''' surrounding spaces, so " App " matches "app". The first match is returned; with no match,
''' Nothing is returned.
''' </summary>
Class VarInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of VarInfo)
    Public Function getVarInfo(ByVal cClass As String, ByVal cVarName As String) As VarInfo
        For Each model As VarInfo In Me
            If Trim(model.A02_cClass).ToLower = Trim(cClass).ToLower And Trim(model.A03_cVarName).ToLower = Trim(cVarName).ToLower Then
                Return model
            End If
        Next
    End Function

    Public Function getVarValue(ByVal cClass As String, ByVal cVarName As String) As String
        For Each model As VarInfo In Me
            If Trim(model.A02_cClass).ToLower = Trim(cClass).ToLower And Trim(model.A03_cVarName).ToLower = Trim(cVarName).ToLower Then
                Return model.A04_cValue
            End If
        Next
    End Function
End Class
