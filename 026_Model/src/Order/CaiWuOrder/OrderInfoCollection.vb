' Keeps OrderInfo items in insertion order, with lookup by code and appending of another
' collection.
Namespace Order.CaiWuOrder
Public Class OrderInfoCollection
    Inherits ObjectModel.Collection(Of OrderInfo)

    Sub New()
    End Sub
    Public Function get_byCode(ByVal cCode As String) As OrderInfo
        Dim ret As OrderInfo
        For Each mdl As OrderInfo In Me
            ' Codes match case-insensitively after trimming spaces; the first match wins, and
            ' Nothing is returned when none match.
            If Trim(mdl.A01_cCode).ToLower = Trim(cCode).ToLower Then
                ret = mdl
                Exit For
            End If
        Next
        Return ret
    End Function
    ''' <summary>
    ''' Appends in order without removing duplicate codes.
    ''' </summary>
    Public Overloads Sub Merge(ByVal mdls As OrderInfoCollection)
        For Each mdl As OrderInfo In mdls
            Me.Add(mdl)
        Next
    End Sub
End Class
End Namespace
