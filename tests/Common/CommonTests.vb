Imports Xunit
Imports Common

''' <summary>The rules of the shared library Common that the jobs rest on.</summary>
Public Class CommonTests

    ' The SQL literals are written for the engine in use: Jet (Access) and SQL Server.
    <Fact>
    Public Sub LiteralsFollowTheProvider()
        Dim d As New Date(2008, 12, 14, 9, 5, 7)
        Try
            DataBase.Provider = DataBase.DataProvider.Access
            Assert.Equal("'O''Brien'", DataBase.getString("O'Brien"))
            Assert.Equal("''", DataBase.getString(DBNull.Value))
            Assert.Equal("#2008-12-14 09:05:07#", DataBase.getDate(d))
            Assert.Equal("Null", DataBase.getDate(""))
            Assert.Equal("Null", DataBase.getDate(New Date()))
            Assert.Equal("True", DataBase.getBoolean("1"))
            Assert.Equal("False", DataBase.getBoolean(False))
            Assert.Equal("iif(isNull(cName),'',cName)", DataBase.StringField("cName"))
            Assert.Equal("iif(isNull(iQty),0,iQty)", DataBase.NumberField("iQty"))

            DataBase.Provider = DataBase.DataProvider.SqlServer
            Assert.Equal("'2008-12-14 09:05:07'", DataBase.getDate("2008-12-14 09:05:07"))
            Assert.Equal("1", DataBase.getBoolean(True))
            Assert.Equal("0", DataBase.getBoolean("False"))
            Assert.Equal("isNull(cName,'')", DataBase.StringField("cName"))
            Assert.Equal("isNull(iQty,0)", DataBase.NumberField("iQty"))
        Finally
            DataBase.Provider = DataBase.DataProvider.Access
        End Try
    End Sub

    ' Values read from the database and typed by the user: DBNull, empty and non-numeric text.
    <Fact>
    Public Sub ConversionsOfEmptyAndNumericValues()
        Assert.Equal("", ConvertData.tostr(DBNull.Value, True))
        Assert.Equal("A1", ConvertData.tostr(" A1 ", True))
        Assert.Equal(0.0, ConvertData.todbl(DBNull.Value))
        Assert.Equal(0.0, ConvertData.todbl(""))
        Assert.Equal(0.0, ConvertData.todbl("abc"))
        Assert.Equal(12.5, ConvertData.todbl(" 12.5 "))
        Assert.Equal("4.00", ConvertData.FormatNumber(3.9999, 2, ""))
        Assert.Equal("2.35", ConvertData.FormatNumber(2.345, 2))
        Assert.Equal("000,012.50", ConvertData.FormatNumber(12.5, 2, "000,000.00"))
        Assert.Equal("壹拾贰元伍角整", ConvertData.UpperMoney("12.50"))
        Assert.Equal("壹佰元零伍分", ConvertData.UpperMoney(100.05))
        Assert.Equal("A1", Functions.getCode("(A1)Bolt"))
    End Sub

    Public Class Price
        Public Property cCusCCode As String
        Public Property iPrice As Double
    End Class

    ' The category price lookup of 035: rows whose code is a prefix of "0102", longest first;
    ' and the grouping of 007: one row per key.
    <Fact>
    Public Sub ListsFilterSortAndGroupByProperty()
        Dim list As New System.Collections.ObjectModel.Collection(Of Price)
        For Each c As String In New String() {"01", "02", "0102", "01"}
            list.Add(New Price With {.cCusCCode = c, .iPrice = list.Count})
        Next
        ListHelper.Filter(list, "'0102' like cCusCCode+'%'")
        ListHelper.Sort(list, "cCusCCode Desc")
        Assert.Equal(New String() {"0102", "01", "01"}, list.Select(Function(p) p.cCusCCode).ToArray())
        ListHelper.Group(list, "cCusCCode")
        Assert.Equal(New Double() {2, 0}, list.Select(Function(p) p.iPrice).ToArray())
    End Sub
End Class
