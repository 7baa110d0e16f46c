''' <summary>
''' Keeps nine integer code levels for each grade base type as one comma-separated string in
''' Var.Var. getValue parses the first nine entries, and setValue writes nine back in the same
''' order.
''' </summary>
Public Class GradeBaseCodeRule

    Public Shared Function getValue(ByVal GradeBaseType As String) As Integer()
        Dim _Value(8) As Integer
        Try
            Dim strGroupName As String = "基础档案"
            Dim strVarName As String = "GradeBaseCode_" & GradeBaseType
            Dim strValue As String = Var.Var.Create(Nothing).getValue(strGroupName, strVarName)
            Dim Levels() As String = strValue.Split(",")
            For i As Integer = 0 To 8
                _Value(i) = CInt(Levels(i))
            Next
            Return _Value
        Catch ex As Exception
            For i As Integer = 0 To 8
                _Value(i) = 2
            Next
            Return _Value
        End Try
    End Function

    Public Shared Sub setValue(ByVal GradeBaseType As String, ByVal CodeRules() As Integer)
        Dim strGroupName, strVarName, strValue As String
        Try
            strGroupName = "基础档案"
            strVarName = "GradeBaseCode_" & GradeBaseType
            ' Reads CodeRules(0) through CodeRules(8), so the array needs at least nine elements.
            ' For example, all 2s are stored as "2,2,2,2,2,2,2,2,2".
            For i As Integer = 0 To 8
                strValue &= CodeRules(i) & IIf(i = 8, "", ",")
            Next
            Var.Var.Create(Nothing).Save(strGroupName, strVarName, strValue)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try

    End Sub
End Class
