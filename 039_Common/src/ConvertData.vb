Imports System.Globalization
Imports System.Reflection

Public Module ConvertData
    ''' <summary>
    ''' The value as text: Nothing and DBNull give "". With bTrim the text is trimmed.
    ''' </summary>
    Public Function tostr(ByVal value As Object, Optional ByVal bTrim As Boolean = False) As String
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
        Dim s As String = value.ToString()
        If bTrim Then s = s.Trim()
        Return s
    End Function

    ''' <summary>
    ''' The value as a number: Nothing, DBNull, "" and text that is no number give 0.
    ''' </summary>
    Public Function todbl(ByVal value As Object) As Double
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return 0
        If TypeOf value Is String Then value = CStr(value).Trim()
        If Not IsNumeric(value) Then Return 0
        Return CDbl(value)
    End Function

    ''' <summary>
    ''' value rounded to digits decimals. An empty format writes all digits ("4.00"); any other
    ''' format is applied to the rounded number.
    ''' </summary>
    Public Function FormatNumber(ByVal value As Object, ByVal digits As Integer, Optional ByVal format As String = "") As String
        Dim d As Double = Math.Round(todbl(value), digits, MidpointRounding.AwayFromZero)
        If format Is Nothing OrElse format = "" Then Return d.ToString("F" & digits)
        Return d.ToString(format)
    End Function

    ''' <summary>
    ''' An amount written out in Chinese capital money text (大写金额), e.g. 12.5 gives 壹拾贰元伍角.
    ''' </summary>
    Public Function UpperMoney(ByVal value As Object) As String
        Const Digit As String = "零壹贰叁肆伍陆柒捌玖"
        Const Unit As String = "分角元拾佰仟万拾佰仟亿拾佰仟万"
        Dim d As Double = Math.Round(todbl(value), 2, MidpointRounding.AwayFromZero)
        If d = 0 Then Return "零元整"
        Dim s As String = CLng(Math.Abs(d) * 100).ToString()
        Dim result As String = ""
        Dim zero As Boolean = False
        For i As Integer = 0 To s.Length - 1
            Dim n As Integer = AscW(s(i)) - 48
            Dim p As Integer = s.Length - 1 - i
            Dim u As String = Unit(p)
            If n = 0 Then
                zero = True
                ' 元, 万 and 亿 are written even when their own digit is 0.
                If p = 2 OrElse p = 10 OrElse (p = 6 AndAlso Not result.EndsWith("亿")) Then
                    result &= u
                    zero = False
                End If
            Else
                If zero AndAlso result <> "" Then result &= "零"
                result &= Digit(n) & u
                zero = False
            End If
        Next
        If Not result.EndsWith("分") Then result &= "整"
        If d < 0 Then result = "负" & result
        Return result
    End Function

    Private Function ColumnProperties(ByVal itemType As Type) As List(Of PropertyInfo)
        Dim props As New List(Of PropertyInfo)
        For Each p As PropertyInfo In itemType.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            If p.CanRead AndAlso p.GetIndexParameters().Length = 0 Then props.Add(p)
        Next
        Return props
    End Function

    ''' <summary>
    ''' An empty table with one column per public property of itemType, named by the property.
    ''' </summary>
    Public Function toTable(ByVal itemType As Type) As DataTable
        Dim dt As New DataTable(itemType.Name)
        For Each p As PropertyInfo In ColumnProperties(itemType)
            Dim t As Type = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
            dt.Columns.Add(p.Name, t)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' The table of toTable(itemType) with one row per item of list.
    ''' </summary>
    Public Function toTable(ByVal list As IEnumerable, ByVal itemType As Type) As DataTable
        Dim dt As DataTable = toTable(itemType)
        Dim props As List(Of PropertyInfo) = ColumnProperties(itemType)
        If list Is Nothing Then Return dt
        For Each item As Object In list
            Dim dr As DataRow = dt.NewRow()
            For Each p As PropertyInfo In props
                Dim v As Object = p.GetValue(item, Nothing)
                dr(p.Name) = If(v, DBNull.Value)
            Next
            dt.Rows.Add(dr)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' A one-row table of a single model.
    ''' </summary>
    Public Function toTable_byModel(ByVal model As Object) As DataTable
        Return toTable(New Object() {model}, model.GetType())
    End Function

    ''' <summary>
    ''' Copies the values of same-named public properties from source to target, also between
    ''' models of different types.
    ''' </summary>
    Public Sub CopyModel(ByVal source As Object, ByVal target As Object)
        For Each p As PropertyInfo In ColumnProperties(source.GetType())
            Dim q As PropertyInfo = target.GetType().GetProperty(p.Name, BindingFlags.Public Or BindingFlags.Instance)
            If q Is Nothing OrElse Not q.CanWrite OrElse q.GetIndexParameters().Length > 0 Then Continue For
            If Not q.PropertyType.IsAssignableFrom(p.PropertyType) Then Continue For
            q.SetValue(target, p.GetValue(source, Nothing), Nothing)
        Next
    End Sub
    Public Class Control
        Public Class GradeInfo
            ''' <summary>
            ''' The tree items of a list of graded records (a category list): cCode, cName and
            ''' iGrade from each item's A03_cCode, A04_cName and A05_iGrade.
            ''' </summary>
            Public Shared Function toGradeInfos(ByVal list As IEnumerable) As Global.Control.MyTreeView.GradeInfoCollection
                Dim infos As New Global.Control.MyTreeView.GradeInfoCollection
                For Each item As Object In list
                    Dim gi As New Global.Control.MyTreeView.GradeInfo
                    gi.cCode = item.A03_cCode
                    gi.cName = item.A04_cName
                    gi.iGrade = item.A05_iGrade
                    infos.Add(gi)
                Next
                Return infos
            End Function
        End Class
    End Class
End Module
