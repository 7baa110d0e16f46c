''' <summary>
''' One __Var row: its Id, class, name and value.
''' </summary>
Class VarInfo
    Public Property A01_Id() As Integer
    Public Property A02_cClass() As String
    Public Property A03_cVarName() As String
    Public Property A04_cValue() As String
End Class
