' Holds OrderInfo items and finds the first one by code or by ID with a linear scan.
Namespace Order.CommonOrder
Public Class OrderInfoCollection
    Inherits ObjectModel.Collection(Of OrderInfo)

    ReadOnly Property byCode(ByVal cCode As String) As OrderInfo
        Get
            For Each iTem As OrderInfo In Me
                ' The match ignores case and leading or trailing spaces; with no match the getter
                ' ends and returns Nothing.
                If Trim(iTem.A02_cCode).ToLower = Trim(cCode).ToLower Then
                    Return iTem
                End If
            Next
        End Get
    End Property


    ReadOnly Property byId(ByVal Id As Integer) As OrderInfo
        Get
            For Each iTem As OrderInfo In Me
                ' The first equal ID wins, so later duplicates are never returned.
                If iTem.A01_ID = Id Then
                    Return iTem
                End If
            Next
        End Get
    End Property

End Class
End Namespace
