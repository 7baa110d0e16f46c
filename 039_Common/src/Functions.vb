Public Module Functions
    ''' <summary>
    ''' Yes/No confirmation box.
    ''' </summary>
    Public Function Speer(ByVal message As String, Optional ByVal title As String = "提示") As MsgBoxResult
        Return MsgBox(message, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, title)
    End Function

    ''' <summary>
    ''' The code of a display text of the form "(code)name": "(A1)Bolt" gives "A1". A text that
    ''' does not start with "(" is returned as it is.
    ''' </summary>
    Public Function getCode(ByVal text As String) As String
        text = ConvertData.tostr(text, True)
        Dim i As Integer = text.IndexOf(")")
        If Not text.StartsWith("(") OrElse i < 0 Then Return text
        Return text.Substring(1, i - 1)
    End Function

    ''' <summary>
    ''' True for columns holding numbers, which can be summed.
    ''' </summary>
    Public Function isNumberColumn(ByVal col As DataColumn) As Boolean
        Select Case Type.GetTypeCode(col.DataType)
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, _
                 TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return True
        End Select
        Return False
    End Function
End Module
