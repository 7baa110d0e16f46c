' Stand-in for the SQL parsers of Jet and SQL Server: splits the program's SQL text into tokens so that
' StandInRewriter can change only what SQLite lacks and never touches the inside of a string literal.
Imports System.Globalization
Imports System.Text

Friend Enum TokKind
    Space
    Comment
    Word
    Number
    Str
    Quoted
    Param
    Punct
    DateLit
End Enum

Friend Class Tok
    Public Kind As TokKind
    Public Text As String
    Public Sub New(ByVal k As TokKind, ByVal t As String)
        Kind = k : Text = t
    End Sub
    ''' <summary>lower-case text of a word, "" for anything else</summary>
    Public ReadOnly Property W() As String
        Get
            Return If(Kind = TokKind.Word, Text.ToLowerInvariant(), "")
        End Get
    End Property
    Public Function Is_(ByVal p As String) As Boolean
        Return (Kind = TokKind.Punct OrElse Kind = TokKind.Word) AndAlso String.Equals(Text, p, StringComparison.OrdinalIgnoreCase)
    End Function
    ''' <summary>the name inside [..] or "..", or the word itself</summary>
    Public ReadOnly Property Name() As String
        Get
            If Kind = TokKind.Quoted Then Return Text.Substring(1, Text.Length - 2).Replace("]]", "]")
            Return Text
        End Get
    End Property
End Class

Friend Class SqlTokens
    Public ReadOnly T As New List(Of Tok)

    Public Shared Function IsWordChar(ByVal c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c OrElse AscW(c) > 127
    End Function

    Public Sub New(ByVal sql As String, ByVal jet As Boolean)
        Dim i As Integer = 0
        Dim n As Integer = sql.Length
        While i < n
            Dim c As Char = sql(i)
            Dim j As Integer = i + 1
            Dim k As TokKind
            If Char.IsWhiteSpace(c) Then
                While j < n AndAlso Char.IsWhiteSpace(sql(j)) : j += 1 : End While
                k = TokKind.Space
            ElseIf c = "-"c AndAlso j < n AndAlso sql(j) = "-"c Then
                While j < n AndAlso sql(j) <> vbLf : j += 1 : End While
                k = TokKind.Comment
            ElseIf c = "/"c AndAlso j < n AndAlso sql(j) = "*"c Then
                j = sql.IndexOf("*/", j + 1, StringComparison.Ordinal)
                j = If(j < 0, n, j + 2)
                k = TokKind.Comment
            ElseIf c = "'"c Then
                j = EndQuote(sql, i, "'"c)
                k = TokKind.Str
            ElseIf c = """"c Then
                j = EndQuote(sql, i, """"c)
                k = If(jet, TokKind.Str, TokKind.Quoted)
            ElseIf c = "["c Then
                j = sql.IndexOf("]"c, j)
                While j >= 0 AndAlso j + 1 < n AndAlso sql(j + 1) = "]"c : j = sql.IndexOf("]"c, j + 2) : End While
                j = If(j < 0, n, j + 1)
                k = TokKind.Quoted
            ElseIf c = "#"c AndAlso jet AndAlso sql.IndexOf("#"c, j) > j AndAlso IsDateText(sql.Substring(j, sql.IndexOf("#"c, j) - j)) Then
                j = sql.IndexOf("#"c, j) + 1
                k = TokKind.DateLit
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso j < n AndAlso Char.IsDigit(sql(j))) Then
                While j < n AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c) : j += 1 : End While
                If j < n AndAlso (sql(j) = "e"c OrElse sql(j) = "E"c) AndAlso j + 1 < n AndAlso (Char.IsDigit(sql(j + 1)) OrElse ((sql(j + 1) = "-"c OrElse sql(j + 1) = "+"c) AndAlso j + 2 < n AndAlso Char.IsDigit(sql(j + 2)))) Then
                    j += 2
                    While j < n AndAlso Char.IsDigit(sql(j)) : j += 1 : End While
                End If
                k = TokKind.Number
            ElseIf IsWordChar(c) Then
                While j < n AndAlso IsWordChar(sql(j)) : j += 1 : End While
                k = TokKind.Word
            ElseIf (c = "@"c OrElse c = ":"c) AndAlso j < n AndAlso IsWordChar(sql(j)) Then
                While j < n AndAlso IsWordChar(sql(j)) : j += 1 : End While
                k = TokKind.Param
            ElseIf c = "?"c Then
                k = TokKind.Param
            Else
                If j < n Then
                    Dim two As String = sql.Substring(i, 2)
                    If two = "<>" OrElse two = "<=" OrElse two = ">=" OrElse two = "!=" OrElse two = "||" OrElse two = "==" Then j += 1
                End If
                k = TokKind.Punct
            End If
            T.Add(New Tok(k, sql.Substring(i, j - i)))
            i = j
        End While
    End Sub

    Private Shared Function EndQuote(ByVal s As String, ByVal i As Integer, ByVal q As Char) As Integer
        Dim j As Integer = i + 1
        While j < s.Length
            If s(j) = q Then
                If j + 1 < s.Length AndAlso s(j + 1) = q Then
                    j += 2
                    Continue While
                End If
                Return j + 1
            End If
            j += 1
        End While
        ' Reaching the end without a closing quote makes the rest of the text one token here,
        ' where Jet and SQL Server reject it as a syntax error.
        Return s.Length
    End Function

    Private Shared Function IsDateText(ByVal s As String) As Boolean
        Dim d As Date
        Return s.Length > 0 AndAlso s.Length < 30 AndAlso ParseDate(s, d)
    End Function

    ''' <summary>dates as Jet and SQL Server read them: ISO first, then the US month/day order Jet uses in #..#</summary>
    Public Shared Function ParseDate(ByVal s As String, ByRef d As Date) As Boolean
        Dim f() As String = {"yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd H:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm:ss.FFFFFFF",
                             "yyyy/M/d", "yyyy/M/d H:mm:ss", "yyyy-M-d", "yyyy-M-d H:mm:ss", "M/d/yyyy", "M/d/yyyy H:mm:ss", "M/d/yyyy h:mm:ss tt", "yyyyMMdd", "yyyy.M.d"}
        Return Date.TryParseExact(s.Trim(), f, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, d)
    End Function

    ''' <summary>the one text form dates are stored and compared in (as Common.DataBase.getDate writes them)</summary>
    Public Shared Function IsoDate(ByVal d As Date) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return T.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal i As Integer) As Tok
        Get
            Return T(i)
        End Get
    End Property

    ''' <summary>index of the next token after i that is neither space nor comment, or Count</summary>
    Public Function NextSig(ByVal i As Integer, Optional ByVal limit As Integer = -1) As Integer
        If limit < 0 Then limit = T.Count
        i += 1
        While i < limit AndAlso (T(i).Kind = TokKind.Space OrElse T(i).Kind = TokKind.Comment) : i += 1 : End While
        Return i
    End Function

    Public Function PrevSig(ByVal i As Integer, Optional ByVal start As Integer = 0) As Integer
        i -= 1
        While i >= start AndAlso (T(i).Kind = TokKind.Space OrElse T(i).Kind = TokKind.Comment) : i -= 1 : End While
        Return i
    End Function

    ''' <summary>index of the ")" closing the "(" at i (Count when unbalanced)</summary>
    Public Function Close(ByVal i As Integer) As Integer
        Dim depth As Integer = 0
        For j As Integer = i To T.Count - 1
            If T(j).Kind = TokKind.Punct Then
                If T(j).Text = "(" Then depth += 1
                If T(j).Text = ")" Then
                    depth -= 1
                    If depth = 0 Then Return j
                End If
            End If
        Next
        Return T.Count
    End Function

    ''' <summary>the ranges [from, to) of the arguments between the "(" at open and its ")" at close</summary>
    Public Function Args(ByVal open As Integer, ByVal close As Integer) As List(Of Integer())
        Dim r As New List(Of Integer())
        Dim start As Integer = open + 1
        Dim depth As Integer = 0
        For j As Integer = open + 1 To close - 1
            If T(j).Kind = TokKind.Punct Then
                If T(j).Text = "(" Then depth += 1
                If T(j).Text = ")" Then depth -= 1
                If T(j).Text = "," AndAlso depth = 0 Then
                    r.Add(New Integer() {start, j})
                    start = j + 1
                End If
            End If
        Next
        If close > open + 1 AndAlso (r.Count > 0 OrElse Text(start, close).Trim() <> "") Then r.Add(New Integer() {start, close})
        Return r
    End Function

    Public Function Text(ByVal from As Integer, ByVal [to] As Integer) As String
        Dim sb As New StringBuilder()
        For j As Integer = from To Math.Min([to], T.Count) - 1
            sb.Append(T(j).Text)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>the sig tokens of [from, to), lower-case words joined by one space (for matching statement heads)</summary>
    Public Function Head(ByVal from As Integer, ByVal [to] As Integer, ByVal count As Integer) As String
        Dim parts As New List(Of String)
        Dim j As Integer = If(from < T.Count AndAlso T(from).Kind <> TokKind.Space AndAlso T(from).Kind <> TokKind.Comment, from, NextSig(from - 1, [to]))
        While j < [to] AndAlso parts.Count < count
            parts.Add(If(T(j).Kind = TokKind.Word, T(j).W, T(j).Name.ToLowerInvariant()))
            j = NextSig(j, [to])
        End While
        Return String.Join(" ", parts)
    End Function
End Class
