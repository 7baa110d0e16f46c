''' <summary>
''' The result of a business operation. A function that falls through without Return gives
''' Success, the default value.
''' </summary>
Public Enum ExecResult
    Success = 0
    Failure = 1
End Enum
