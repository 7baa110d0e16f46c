''' <summary>
''' Builds SQL text for the __Var table, runs it through Common.DataBase and maps the result rows
''' into VarInfo objects. Values are inlined with Common.DataBase.getString. Each method takes an
''' optional DbCommand and passes it on to execCmd or GetDt, so a caller can run several statements
''' inside its own transaction. Every read goes through myQuery: the public Query overloads call it
''' either with an empty filter or with a class-and-name filter. The str field holds the statement
''' being built, so each call overwrites it.
''' </summary>
Class Dal
    Dim str As String
    Public Shared Function Create() As Dal
        Return New Dal
    End Function
    Public Sub Delete(ByVal cClass As String, ByVal cVarName As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        str = "delete from __Var where cClass=" & Common.DataBase.getString(cClass) & _
        " and cVarName=" & Common.DataBase.getString(cVarName)
        Common.DataBase.execCmd(str, cmd)
    End Sub

    Public Sub Insert(ByVal mdl As VarInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        str = "insert into __Var(cClass,cVarName,cValue)values(" & _
            Common.DataBase.getString(mdl.A02_cClass) & "," & _
            Common.DataBase.getString(mdl.A03_cVarName) & "," & _
            Common.DataBase.getString(mdl.A04_cValue) & _
        ")"
        Common.DataBase.execCmd(str, cmd)
    End Sub

    Public Sub Update(ByVal mdl As VarInfo, Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        str = "update __Var set cValue=" & Common.DataBase.getString(mdl.A04_cValue) & _
        " where cClass=" & Common.DataBase.getString(mdl.A02_cClass) & _
        " and cVarName=" & Common.DataBase.getString(mdl.A03_cVarName)
        Common.DataBase.execCmd(str, cmd)
    End Sub

    Public Function Query(Optional ByVal cmd As Data.Common.DbCommand = Nothing) As VarInfoCollection
        Return myQuery("", cmd)
    End Function

    Public Function Query(ByVal cClass As String, ByVal cVarName As String, Optional ByVal cmd As Data.Common.DbCommand = Nothing) As VarInfo
        Dim Filter As String = "cClass=" & Common.DataBase.getString(cClass) & " and cVarName=" & Common.DataBase.getString(cVarName)
        Dim Col As VarInfoCollection = myQuery(Filter, cmd)
        ' Rows come back ordered by Id, so the oldest matching row wins. When no row matches, the
        ' function ends without a Return and yields Nothing.
        If Col.Count <> 0 Then
            Return Col.Item(0)
        Else
        End If
    End Function

    Private Function myQuery(Optional ByVal Filter As String = "", Optional ByVal cmd As Data.Common.DbCommand = Nothing) As VarInfoCollection
        str = "select Id,cClass,cVarName,cValue from __Var"

        ' An empty filter leaves out the where clause and selects every row.
        If Filter <> "" Then
            str &= " where " & Filter
        End If
        ' Id is an autoincrement or identity key, so ordering by it returns rows in the order they
        ' were inserted.
        str &= " order by Id"
        Dim dt As DataTable = Common.DataBase.GetDt(str, cmd)
        Dim Col As New VarInfoCollection
        For Each dr As DataRow In dt.Rows

            Dim model As New VarInfo
            ' Id goes through todbl and then CInt, so a stored 7 becomes 7.0 and then 7.
            model.A01_Id = CInt(Common.ConvertData.todbl(dr("Id")))
            model.A02_cClass = Common.ConvertData.tostr(dr("cClass"), True)
            model.A03_cVarName = Common.ConvertData.tostr(dr("cVarName"), True)
            model.A04_cValue = Common.ConvertData.tostr(dr("cValue"), True)
            Col.Add(model)
        Next
        Return Col
    End Function
End Class
