' Pairs a voucher code with its voucher type and lets a list of such pairs be searched by code.
Imports System.Collections.ObjectModel
Namespace Order
Public Class OrderList
    Private _cCode As String
    Public Property cCode() As String
        Get
            Return _cCode
        End Get
        Set(ByVal Value As String)
            _cCode = Value
        End Set
    End Property
    Private _cVouchType As String
    Public Property cVouchType() As String
        Get
            Return _cVouchType
        End Get
        Set(ByVal Value As String)
            _cVouchType = Value
        End Set
    End Property
End Class
Public Class OrderListCollection
    Inherits Collection(Of OrderList)
    Public ReadOnly Property byCode(ByVal cCode As String) As OrderList
        Get
            Dim Item As OrderList
            For Each Item In Me
                ' Trimmed, case-insensitive match returning the first hit; if nothing matches, the
                ' Get ends without a Return and yields Nothing.
                If Trim(Item.cCode).ToLower = Trim(cCode).ToLower Then Return Item
            Next
        End Get
    End Property

End Class
End Namespace
