''' <summary>
''' Chooses which of code and name is displayed versus stored.
''' </summary>
Public Enum ShowWay
    Name
    Code
End Enum
