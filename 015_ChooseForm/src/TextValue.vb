''' <summary>
''' Display text and stored value produced by a voucher lookup.
''' </summary>
Friend Class TextValue
    Public Property Text As Object
    Public Property Value As Object
End Class
