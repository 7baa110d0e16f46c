Imports Xunit

Public Class PropertyNameTests
    <Fact>
    Public Sub ReplaceRenamesColumnsInsideIsNullOnly()
        ' Only the A inside isNull(...) is renamed to B; the bare A = 2 stays as it is.
        Dim filter As String = PropertyName.PropertyName.Replace("isNull(A,0) > 1 and A = 2", New With {.X = "A"}, New With {.X = "B"})
        Assert.Equal("isNull(B,0) > 1 and A = 2", filter)
    End Sub
End Class
