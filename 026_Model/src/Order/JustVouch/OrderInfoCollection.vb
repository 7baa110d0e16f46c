' Holds OrderInfo records and finds one by A01_cCode, ignoring case and surrounding spaces,
' returning the first match or Nothing when none matches.
Imports System.Collections.ObjectModel

Namespace Order.JustVouch
Public Class OrderInfoCollection
    Inherits Collection(Of OrderInfo)
    Public ReadOnly Property byCode(ByVal cCode As String) As OrderInfo
        Get
            For Each mdl As OrderInfo In Me
                If Trim(mdl.A01_cCode).ToLower = Trim(cCode).ToLower Then
                    Return mdl
                End If
            Next
            Return Nothing
        End Get
    End Property
End Class
End Namespace
