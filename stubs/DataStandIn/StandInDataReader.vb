' Stand-in for the data readers of Jet OLE DB and SQL Server (OleDbDataReader, SqlDataReader): holds the rows a
' statement returned on SQLite and gives each column the type those engines give it. A declared column keeps its
' declared type (bit as Boolean, int and the integer id as Int32, float as Double, numeric as Decimal, datetime as
' DateTime); a computed column is typed from every row, and from its expression when it has no row.
Imports System.Data.Common
Imports System.Globalization

''' <summary>the rows of one statement</summary>
Friend Class StandInResult
    Public Names As New List(Of String)
    Public Decls As New List(Of String)
    Public Types As New List(Of Type)
    Public Rows As New List(Of Object())
    Public RecordsAffected As Integer = -1

    ''' <summary>fixes each column's type and converts every value to it</summary>
    Public Sub Finish(ByVal hints As Dictionary(Of String, Type))
        For c As Integer = 0 To Names.Count - 1
            Dim t As Type = DeclType(Decls(c))
            If t Is Nothing Then
                Dim hint As Type = Nothing
                hints.TryGetValue(Names(c), hint)
                t = Merge(hint, RowsType(c))
            End If
            Dim ok As Boolean = True
            For Each r As Object() In Rows
                Dim v As Object = ToType(r(c), t)
                If v Is Nothing Then ok = False : Exit For
                r(c) = v
            Next
            If Not ok Then ' the hint did not fit the values: type from the rows alone
                t = If(RowsType(c), GetType(String))
                For Each r As Object() In Rows
                    r(c) = If(ToType(r(c), t), r(c))
                Next
            End If
            Types.Add(t)
        Next
    End Sub

    Private Shared Function Merge(ByVal hint As Type, ByVal rows As Type) As Type
        If rows Is Nothing Then Return If(hint, GetType(String))
        If hint Is Nothing Then Return rows
        If hint Is GetType(Boolean) OrElse hint Is GetType(String) OrElse hint Is GetType(Date) Then Return hint
        If rows Is GetType(String) OrElse rows Is GetType(Date) OrElse rows Is GetType(Byte()) Then Return rows
        If hint Is GetType(Decimal) Then Return hint
        If hint Is GetType(Double) OrElse rows Is GetType(Double) Then Return GetType(Double)
        If hint Is GetType(Int64) OrElse rows Is GetType(Int64) Then Return GetType(Int64)
        Return GetType(Int32)
    End Function

    ''' <summary>the type every non-null value of column c fits</summary>
    Private Function RowsType(ByVal c As Integer) As Type
        Dim seen As New HashSet(Of Type)
        Dim allDates As Boolean = True
        Dim wide As Boolean = False
        For Each r As Object() In Rows
            Dim v As Object = r(c)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Continue For
            seen.Add(v.GetType())
            Dim d As Date
            If TypeOf v Is String AndAlso Not (CStr(v).Length >= 8 AndAlso SqlTokens.ParseDate(CStr(v), d)) Then allDates = False
            If TypeOf v Is Long AndAlso (CLng(v) > Integer.MaxValue OrElse CLng(v) < Integer.MinValue) Then wide = True
        Next
        If seen.Count = 0 Then Return Nothing
        If seen.Contains(GetType(Byte())) Then Return GetType(Byte())
        If seen.Contains(GetType(String)) Then Return If(allDates AndAlso seen.Count = 1, GetType(Date), GetType(String))
        If seen.Count = 1 AndAlso Not seen.Contains(GetType(Long)) Then Return seen.First()
        If seen.Contains(GetType(Double)) Then Return GetType(Double)
        If seen.Contains(GetType(Decimal)) Then Return GetType(Decimal)
        Return If(wide, GetType(Int64), GetType(Int32))
    End Function

    ''' <summary>the CLR type of a declared column type of either dialect; Nothing for a computed column</summary>
    Public Shared Function DeclType(ByVal decl As String) As Type
        Dim d As String = If(decl, "").Replace("[", "").Trim().ToLowerInvariant()
        Dim n As Integer = 0
        While n < d.Length AndAlso Char.IsLetterOrDigit(d(n)) : n += 1 : End While
        Select Case d.Substring(0, n)
            Case ""
                Return Nothing
            Case "bit", "yesno", "boolean", "bool", "logical"
                Return GetType(Boolean)
            Case "int", "integer", "smallint", "tinyint", "long", "counter", "autoincrement", "short", "byte", "mediumint", "int4", "int2"
                Return GetType(Int32)
            Case "bigint", "int8"
                Return GetType(Int64)
            Case "float", "double", "real", "single"
                Return GetType(Double)
            Case "numeric", "decimal", "money", "currency", "smallmoney", "number"
                Return GetType(Decimal)
            Case "datetime", "date", "time", "smalldatetime", "datetime2"
                Return GetType(Date)
            Case "blob", "image", "binary", "varbinary", "longbinary", "oleobject"
                Return GetType(Byte())
        End Select
        Return GetType(String)
    End Function

    ''' <summary>v as type t, DBNull kept; Nothing when it does not convert</summary>
    Public Shared Function ToType(ByVal v As Object, ByVal t As Type) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        If v.GetType() Is t Then Return v
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        Try
            If t Is GetType(String) Then
                If TypeOf v Is Date Then Return SqlTokens.IsoDate(CDate(v))
                If TypeOf v Is Boolean Then Return If(CBool(v), "True", "False")
                Return System.Convert.ToString(v, inv)
            ElseIf t Is GetType(Boolean) Then
                If TypeOf v Is String Then
                    Dim s As String = CStr(v).Trim().ToLowerInvariant()
                    If s = "true" OrElse s = "false" Then Return s = "true"
                    Return Double.Parse(s, inv) <> 0
                End If
                Return System.Convert.ToDouble(v, inv) <> 0
            ElseIf t Is GetType(Date) Then
                If TypeOf v Is String Then
                    Dim d As Date
                    If SqlTokens.ParseDate(CStr(v), d) Then Return d
                    Return Nothing
                End If
                Return Date.FromOADate(System.Convert.ToDouble(v, inv))
            ElseIf t Is GetType(Byte()) Then
                Return Nothing
            Else
                If TypeOf v Is String Then v = Double.Parse(CStr(v), NumberStyles.Float, inv)
                If TypeOf v Is Boolean Then v = If(CBool(v), 1, 0)
                Return System.Convert.ChangeType(v, t, inv)
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class

''' <summary>the type a select-list expression gives, read off its text (for computed columns)</summary>
Friend Class TypeGuess
    Private ReadOnly tk As SqlTokens
    Private ReadOnly colType As Func(Of String, Type)

    Private Sub New(ByVal sql As String, ByVal colType As Func(Of String, Type))
        tk = New SqlTokens(sql, False)
        Me.colType = colType
    End Sub

    ''' <summary>result column name -> type, for the columns of the first select of sql (following select * into a derived table)</summary>
    Public Shared Function Hints(ByVal sql As String, ByVal colType As Func(Of String, Type)) As Dictionary(Of String, Type)
        Dim g As New TypeGuess(sql, colType)
        Dim r As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
        Try
            g.List(0, g.tk.Count, r)
        Catch ex As Exception
        End Try
        Return r
    End Function

    Private Sub List(ByVal from As Integer, ByVal [to] As Integer, ByVal r As Dictionary(Of String, Type))
        Dim sel As Integer = from
        While sel < [to] AndAlso tk(sel).W <> "select"
            If tk(sel).Text = "(" AndAlso tk(sel).Kind = TokKind.Punct Then
                List(sel + 1, tk.Close(sel), r)
                Return
            End If
            sel += 1
        End While
        If sel >= [to] Then Exit Sub
        Dim items As New List(Of Integer())
        Dim start As Integer = tk.NextSig(sel, [to])
        If start < [to] AndAlso (tk(start).W = "distinct" OrElse tk(start).W = "all") Then start = tk.NextSig(start, [to])
        Dim j As Integer = start
        Dim fromAt As Integer = [to]
        While j < [to]
            If tk(j).Kind = TokKind.Punct AndAlso tk(j).Text = "(" Then
                j = tk.Close(j)
            ElseIf tk(j).Kind = TokKind.Punct AndAlso tk(j).Text = "," Then
                items.Add(New Integer() {start, j})
                start = j + 1
            ElseIf tk(j).W = "from" Then
                fromAt = j
                Exit While
            End If
            j += 1
        End While
        items.Add(New Integer() {start, Math.Min(j, [to])})
        For Each it As Integer() In items
            Dim s As List(Of Integer) = Sig(it(0), it(1))
            If s.Count = 0 Then Continue For
            If tk(s.Last()).Text = "*" Then
                Dim f As Integer = tk.NextSig(fromAt, [to])
                If f < [to] AndAlso tk(f).Text = "(" Then List(f + 1, tk.Close(f), r)
                Continue For
            End If
            Dim name As String
            Dim exprTo As Integer = it(1)
            Dim last As Tok = tk(s.Last())
            Dim beforeLast As Tok = If(s.Count > 1, tk(s(s.Count - 2)), Nothing)
            If s.Count > 1 AndAlso (last.Kind = TokKind.Word OrElse last.Kind = TokKind.Quoted OrElse last.Kind = TokKind.Str) AndAlso beforeLast.Text <> "." AndAlso (beforeLast.W = "as" OrElse beforeLast.Kind <> TokKind.Punct OrElse beforeLast.Text = ")") Then
                name = If(last.Kind = TokKind.Str, last.Text.Trim("'"c), last.Name)
                exprTo = If(beforeLast.W = "as", s(s.Count - 2), s.Last())
            Else
                name = last.Name
            End If
            If Not r.ContainsKey(name) Then r(name) = Guess(it(0), exprTo)
        Next
    End Sub

    Private Function Sig(ByVal from As Integer, ByVal [to] As Integer) As List(Of Integer)
        Dim s As New List(Of Integer)
        For j As Integer = from To [to] - 1
            If tk(j).Kind <> TokKind.Space AndAlso tk(j).Kind <> TokKind.Comment Then s.Add(j)
        Next
        Return s
    End Function

    ''' <summary>the type both branches fit: the wider number, else the first known</summary>
    Private Shared Function Wider(ByVal a As Type, ByVal b As Type) As Type
        If a Is Nothing Then Return b
        If b Is Nothing OrElse a Is b Then Return a
        Dim order() As Type = {GetType(Int32), GetType(Int64), GetType(Decimal), GetType(Double)}
        If Array.IndexOf(order, a) >= 0 AndAlso Array.IndexOf(order, b) >= 0 Then Return order(Math.Max(Array.IndexOf(order, a), Array.IndexOf(order, b)))
        Return a
    End Function

    Private Function Guess(ByVal from As Integer, ByVal [to] As Integer) As Type
        Dim s As List(Of Integer) = Sig(from, [to])
        If s.Count = 0 Then Return Nothing
        Dim t0 As Tok = tk(s(0))
        If t0.Text = "(" AndAlso tk.Close(s(0)) = s.Last() Then Return Guess(s(0) + 1, s.Last())
        If s.Count = 1 Then
            Select Case t0.Kind
                Case TokKind.Str : Return GetType(String)
                Case TokKind.Number : Return If(t0.Text.Contains(".") OrElse t0.Text.ToLowerInvariant().Contains("e"), GetType(Double), GetType(Int32))
                Case TokKind.Word, TokKind.Quoted
                    If t0.W = "null" Then Return Nothing
                    If t0.W = "true" OrElse t0.W = "false" Then Return GetType(Boolean)
                    Return colType(t0.Name)
            End Select
            Return Nothing
        End If
        If s.Count = 3 AndAlso tk(s(1)).Text = "." Then Return colType(tk(s(2)).Name)
        If t0.Kind = TokKind.Word AndAlso tk(s(1)).Text = "(" AndAlso tk.Close(s(1)) = s.Last() Then
            Dim a As List(Of Integer()) = tk.Args(s(1), s.Last())
            Dim arg As Func(Of Integer, Type) = Function(k) If(k < a.Count, Guess(a(k)(0), a(k)(1)), Nothing)
            Select Case t0.W
                Case "cstr", "substr", "upper", "lower", "trim", "ltrim", "rtrim", "replace", "printf", "format", "group_concat"
                    Return GetType(String)
                Case "cbool"
                    Return GetType(Boolean)
                Case "count", "year", "month", "day", "length", "instr", "cint", "clng"
                    Return GetType(Int32)
                Case "cdbl", "round", "avg", "total"
                    Return GetType(Double)
                Case "getdate", "now"
                    Return GetType(Date)
                Case "sum", "min", "max", "abs"
                    Return arg(0)
                Case "ifnull", "coalesce"
                    Return Wider(arg(0), arg(1))
                Case "iif"
                    Return Wider(arg(1), arg(2))
                Case "cast"
                    Dim ins As List(Of Integer) = Sig(s(1) + 1, s.Last())
                    For k As Integer = 0 To ins.Count - 2
                        If tk(ins(k)).W = "as" AndAlso tk.Close(s(1)) > ins(k) Then Return StandInResult.DeclType(tk(ins(k + 1)).Text)
                    Next
            End Select
            Return Nothing
        End If
        If t0.W = "case" Then
            Dim found As Type = Nothing
            For k As Integer = 1 To s.Count - 1
                If tk(s(k)).W = "then" OrElse tk(s(k)).W = "else" Then
                    Dim e As Integer = k + 1
                    While e < s.Count AndAlso tk(s(e)).W <> "when" AndAlso tk(s(e)).W <> "else" AndAlso tk(s(e)).W <> "end"
                        If tk(s(e)).Text = "(" Then
                            Dim c As Integer = tk.Close(s(e))
                            While e < s.Count AndAlso s(e) < c : e += 1 : End While
                        End If
                        e += 1
                    End While
                    found = Wider(found, Guess(s(k) + 1, If(e < s.Count, s(e), s.Last())))
                End If
            Next
            Return found
        End If
        Dim depth As Integer = 0
        For Each k As Integer In s
            If tk(k).Text = "(" Then depth += 1
            If tk(k).Text = ")" Then depth -= 1
            If tk(k).W = "select" Then Return Nothing ' a subquery: typed from its rows
            If depth = 0 AndAlso (Array.IndexOf(New String() {"=", "<>", "<", ">", "<=", ">=", "!="}, tk(k).Text) >= 0 OrElse Array.IndexOf(New String() {"is", "not", "and", "or", "like", "in"}, tk(k).W) >= 0) Then Return GetType(Boolean)
        Next
        For Each k As Integer In s
            If tk(k).Text = "||" Then Return GetType(String)
        Next
        For Each k As Integer In s
            If tk(k).Kind = TokKind.Punct AndAlso "+-*/".Contains(tk(k).Text) Then Return GetType(Double)
        Next
        Return Nothing
    End Function
End Class

Public Class StandInDataReader
    Inherits DbDataReader

    Private ReadOnly results As List(Of StandInResult)
    Private cur As Integer
    Private row As Integer = -1
    Private closed As Boolean
    Private ReadOnly affected As Integer

    Friend Sub New(ByVal results As List(Of StandInResult), ByVal affected As Integer)
        Me.results = results
        Me.affected = affected
    End Sub

    Private ReadOnly Property R() As StandInResult
        Get
            If cur < results.Count Then Return results(cur)
            Return New StandInResult()
        End Get
    End Property

    Public Overrides Function Read() As Boolean
        If row < R.Rows.Count Then row += 1
        Return row < R.Rows.Count
    End Function

    Public Overrides Function NextResult() As Boolean
        cur += 1
        row = -1
        Return cur < results.Count
    End Function

    Public Overrides ReadOnly Property FieldCount() As Integer
        Get
            Return R.Names.Count
        End Get
    End Property

    Public Overrides ReadOnly Property HasRows() As Boolean
        Get
            Return R.Rows.Count > 0
        End Get
    End Property

    Public Overrides ReadOnly Property RecordsAffected() As Integer
        Get
            Return affected
        End Get
    End Property

    Public Overrides ReadOnly Property IsClosed() As Boolean
        Get
            Return closed
        End Get
    End Property

    Public Overrides Sub Close()
        ' Only sets the flag: Read, GetValue and the getters still work after Close. The real
        ' readers throw InvalidOperationException once closed.
        closed = True
    End Sub

    Public Overrides ReadOnly Property Depth() As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides Function GetName(ByVal ordinal As Integer) As String
        Return R.Names(ordinal)
    End Function

    Public Overrides Function GetOrdinal(ByVal name As String) As Integer
        Dim i As Integer = R.Names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
        If i < 0 Then Throw New IndexOutOfRangeException(name)
        Return i
    End Function

    Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
        Return R.Types(ordinal)
    End Function

    Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
        ' Gives the CLR type's name, e.g. "Int32". SqlDataReader gives the server type name (such
        ' as "int"), and OleDbDataReader gives an OLE DB type name.
        Return R.Types(ordinal).Name
    End Function

    Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
        ' Before the first Read, or after Read has returned False, the row index is out of range,
        ' so the list throws ArgumentOutOfRangeException. The real readers throw
        ' InvalidOperationException because no data is present.
        Return R.Rows(row)(ordinal)
    End Function

    Public Overrides Function GetValues(ByVal values() As Object) As Integer
        Dim n As Integer = Math.Min(values.Length, FieldCount)
        Array.Copy(R.Rows(row), values, n)
        Return n
    End Function

    Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
        Return TypeOf GetValue(ordinal) Is DBNull
    End Function

    Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
        Get
            Return GetValue(ordinal)
        End Get
    End Property

    Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
        Get
            Return GetValue(GetOrdinal(name))
        End Get
    End Property

    ''' <summary>
    ''' This getter and the typed getters below convert the stored value (CBool, CDate,
    ''' Convert.ToInt32 and so on). A column of another type is therefore read without error.
    ''' SqlDataReader and OleDbDataReader do no conversion and throw InvalidCastException when the
    ''' column's type differs.
    ''' </summary>
    Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
        Return CBool(GetValue(ordinal))
    End Function

    Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
        Return CByte(GetValue(ordinal))
    End Function

    Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
        Dim b() As Byte = CType(GetValue(ordinal), Byte())
        If buffer Is Nothing Then Return b.Length
        Dim n As Integer = CInt(Math.Max(0, Math.Min(length, b.Length - dataOffset)))
        Array.Copy(b, dataOffset, buffer, bufferOffset, n)
        Return n
    End Function

    Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
        ' Returns the first character of the value. SqlDataReader.GetChar throws
        ' NotSupportedException.
        Return CStr(GetValue(ordinal))(0)
    End Function

    Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
        Dim s As String = CStr(GetValue(ordinal))
        If buffer Is Nothing Then Return s.Length
        Dim n As Integer = CInt(Math.Max(0, Math.Min(length, s.Length - dataOffset)))
        s.CopyTo(CInt(dataOffset), buffer, bufferOffset, n)
        Return n
    End Function

    Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
        Return CDate(GetValue(ordinal))
    End Function

    Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
        Return System.Convert.ToDecimal(GetValue(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
        Return System.Convert.ToDouble(GetValue(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
        Return System.Convert.ToSingle(GetValue(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
        Return New Guid(CStr(GetValue(ordinal)))
    End Function

    Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
        Return System.Convert.ToInt16(GetValue(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
        Return System.Convert.ToInt32(GetValue(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
        Return System.Convert.ToInt64(GetValue(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Overrides Function GetString(ByVal ordinal As Integer) As String
        Return System.Convert.ToString(GetValue(ordinal), CultureInfo.InvariantCulture)
    End Function

    Public Overrides Function GetEnumerator() As IEnumerator
        Return New DbEnumerator(Me)
    End Function

    ''' <summary>
    ''' Every column is given fixed metadata, whatever the table says: size -1, nullable, not a key,
    ''' not unique, not read-only, and no base table. Only the name, ordinal and CLR type vary. The
    ''' real readers fill these from the source's own metadata.
    ''' </summary>
    Public Overrides Function GetSchemaTable() As DataTable
        Dim t As New DataTable("SchemaTable")
        t.Columns.Add("ColumnName", GetType(String))
        t.Columns.Add("ColumnOrdinal", GetType(Integer))
        t.Columns.Add("ColumnSize", GetType(Integer))
        t.Columns.Add("NumericPrecision", GetType(Short))
        t.Columns.Add("NumericScale", GetType(Short))
        t.Columns.Add("DataType", GetType(Type))
        t.Columns.Add("ProviderType", GetType(Integer))
        t.Columns.Add("IsLong", GetType(Boolean))
        t.Columns.Add("AllowDBNull", GetType(Boolean))
        t.Columns.Add("IsReadOnly", GetType(Boolean))
        t.Columns.Add("IsRowVersion", GetType(Boolean))
        t.Columns.Add("IsUnique", GetType(Boolean))
        t.Columns.Add("IsKey", GetType(Boolean))
        t.Columns.Add("IsAutoIncrement", GetType(Boolean))
        t.Columns.Add("BaseSchemaName", GetType(String))
        t.Columns.Add("BaseCatalogName", GetType(String))
        t.Columns.Add("BaseTableName", GetType(String))
        t.Columns.Add("BaseColumnName", GetType(String))
        For i As Integer = 0 To FieldCount - 1
            t.Rows.Add(GetName(i), i, -1, DBNull.Value, DBNull.Value, GetFieldType(i), 0, False, True, False, False, False, False, False, DBNull.Value, DBNull.Value, DBNull.Value, GetName(i))
        Next
        Return t
    End Function
End Class
