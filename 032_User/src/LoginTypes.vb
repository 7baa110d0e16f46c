''' <summary>
''' Two login modes, Type单机版 stored as 0 and Type网络版 as 1.
''' </summary>
Public Enum LoginTypes
    Type单机版 = 0
    Type网络版 = 1
End Enum
