' Stand-in for the SQL dialects of Jet (Access) and SQL Server: rewrites one statement of the program's SQL into
' SQLite, changing only what SQLite lacks (never inside a string literal or comment):
' - CREATE TABLE: [X] autoincrement / counter / [int] IDENTITY (1, 1) NOT NULL -> INTEGER PRIMARY KEY AUTOINCREMENT;
'   type names unbracketed ([numeric](18, 2) -> numeric(18,2)); every text column COLLATE NOCASE (Jet and
'   Chinese_PRC_CI_AS compare text without case); what follows the column list (ON [PRIMARY]) dropped.
' - ALTER TABLE t ALTER COLUMN ... -> nothing (SQLite keeps no length); ALTER TABLE t ADD c type -> ADD COLUMN, typed
'   as in CREATE TABLE.
' - select [distinct] top 100 percent -> the rows as they are; top N -> LIMIT N at the end of that select.
' - isnull(x) -> ((x) IS NULL); isnull(x, y) and nz(x, y) -> ifnull(x, y).
' - convert(type, x) -> cstr(x) (cut to the length) for text types, cbool(x) for bit, CAST(x AS INTEGER/REAL), round(.., scale).
' - a number after a comparison (= < > <= >= <>) -> CAST(n AS NUMERIC), so text compares with it as a number.
' - len -> length, ucase/lcase -> upper/lower, mid/substring -> substr, left/right -> substr, charindex(a, b) -> instr(b, a).
' - + beside text (a literal, a text column or function) -> ||; COLLATE any -> COLLATE NOCASE; [dbo]. and dbo. dropped; N'..' -> '..'; WITH (NOLOCK) dropped.
' - Jet: #date# -> 'yyyy-MM-dd HH:mm:ss'; "text" -> 'text'; & -> ||; ? and @name markers bound by position;
'   MSysObjects -> the tables and views of the file.
' - SQL Server: sysobjects, syscolumns, object_id('name') -> the tables and views of the file and the stored
'   procedures. The statements SQLite has no counterpart for are done by StandInCommand.
' Functions SQLite lacks are registered by StandInFunctions (cstr, cbool, cint, clng, cdbl, year, month, day, now, getdate).
Imports System.Text

Friend Class StandInRewriter
    Private ReadOnly Jet As Boolean
    ''' <summary>Jet binds its parameter markers by position: each one becomes @p0, @p1, ...</summary>
    Private paramIndex As Integer

    ''' <summary>SQL Server's sysobjects and object_id, answered from SQLite's catalog and the stored procedures</summary>
    Friend Const SysObjects As String = "(SELECT name, xtype, xtype AS type, id, 0 AS uid, 0 AS parent_obj FROM (" & _
        "SELECT name, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS xtype, rowid AS id FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' AND name<>'" & StandInConnection.ModuleTable & "' " & _
        "UNION ALL SELECT name, xtype, 1000000+rowid FROM " & StandInConnection.ModuleTable & " WHERE xtype='P'))"
    ''' <summary>SQL Server's syscolumns: the columns of every table and view</summary>
    Private Const SysColumns As String = "(SELECT p.name AS name, o.id AS id, p.cid+1 AS colid, p.type AS xtype FROM " & SysObjects & " o, pragma_table_info(o.name) p)"
    ''' <summary>Jet's MSysObjects: Type 1 for a table, 5 for a query</summary>
    Private Const MSysObjects As String = "(SELECT name AS Name, CASE type WHEN 'table' THEN 1 ELSE 5 END AS Type, 0 AS Flags, rowid AS Id FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%')"

    Private Shared ReadOnly CharTypes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"text", "varchar", "nvarchar", "char", "nchar", "ntext", "memo", "longtext", "string", "longchar", "character"}
    Private Shared ReadOnly ClauseWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"where", "order", "group", "having", "union", "join", "inner", "left", "right", "cross", "full", "outer", "on", "limit", "except", "intersect", "natural"}

    ''' <summary>the declared type of a column name, to tell text + text (concatenation) from a sum</summary>
    Private ReadOnly colType As Func(Of String, Type)
    Private Shared ReadOnly TextFunctions As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {"cstr", "substr", "substring", "upper", "lower", "ucase", "lcase", "ltrim", "rtrim", "trim", "replace", "left", "right", "mid"}

    Public Sub New(ByVal jet As Boolean, Optional ByVal colType As Func(Of String, Type) = Nothing)
        Me.Jet = jet
        Me.colType = If(colType, Function(n) Nothing)
    End Sub

    ''' <summary>whether the operand ending (side -1) or starting (side 1) at token k is text: a literal, a text column or a text function</summary>
    Private Function IsText(ByVal tk As SqlTokens, ByVal k As Integer, ByVal side As Integer, ByVal from As Integer, ByVal [to] As Integer) As Boolean
        If k < from OrElse k >= [to] Then Return False
        Dim t As Tok = tk(k)
        If t.Kind = TokKind.Str Then Return True
        If side < 0 AndAlso t.Text = ")" Then
            For j As Integer = k - 1 To from Step -1
                If tk(j).Text = "(" AndAlso tk.Close(j) = k Then Return j > from AndAlso TextFunctions.Contains(tk(tk.PrevSig(j, from)).Text)
            Next
            Return False
        End If
        If t.Kind <> TokKind.Word AndAlso t.Kind <> TokKind.Quoted Then Return False
        Dim nx As Integer = tk.NextSig(k, [to])
        If side > 0 AndAlso nx < [to] AndAlso tk(nx).Text = "(" Then Return TextFunctions.Contains(t.Text)
        If side > 0 AndAlso nx < [to] AndAlso tk(nx).Text = "." Then Return IsText(tk, tk.NextSig(nx, [to]), side, from, [to])
        Return colType(t.Name) Is GetType(String)
    End Function

    ''' <summary>the statements of a command text, split at the top-level ";"</summary>
    Public Shared Function Split(ByVal sql As String, ByVal jet As Boolean) As List(Of String)
        Dim tk As New SqlTokens(sql, jet)
        Dim r As New List(Of String)
        Dim start As Integer = 0
        For i As Integer = 0 To tk.Count
            If i = tk.Count OrElse (tk(i).Kind = TokKind.Punct AndAlso tk(i).Text = ";") Then
                If tk.NextSig(start - 1, i) < i Then r.Add(tk.Text(start, i))
                start = i + 1
            End If
        Next
        Return r
    End Function

    ''' <summary>one statement in SQLite; none for a statement SQLite needs not run (alter column)</summary>
    Public Function Rewrite(ByVal stmt As String) As List(Of String)
        Dim tk As New SqlTokens(stmt, Jet)
        Dim head As String = tk.Head(0, tk.Count, 5)
        Dim r As New List(Of String)
        If head.StartsWith("create table ") Then
            r.Add(CreateTable(tk))
        ElseIf head.StartsWith("alter table ") Then
            Dim nameAt As Integer = tk.NextSig(tk.NextSig(tk.NextSig(-1)))
            Dim verb As Integer = tk.NextSig(nameAt)
            While verb < tk.Count AndAlso Array.IndexOf(New String() {"add", "alter", "drop", "rename"}, tk(verb).W) < 0 : verb = tk.NextSig(verb) : End While
            Dim name As String = Emit(tk, nameAt, verb).Trim()
            If verb < tk.Count AndAlso tk(verb).W = "alter" Then Return r ' widening a column: SQLite keeps no length
            If verb < tk.Count AndAlso tk(verb).W = "add" Then
                Dim from As Integer = verb + 1
                If tk(tk.NextSig(verb)).W = "column" Then from = tk.NextSig(verb) + 1
                For Each a As Integer() In Defs(tk, from - 1, tk.Count)
                    r.Add("ALTER TABLE " & name & " ADD COLUMN " & ColumnDef(tk, a(0), a(1)))
                Next
            Else
                r.Add(Emit(tk, 0, tk.Count))
            End If
        Else
            r.Add(Emit(tk, 0, tk.Count))
        End If
        Return r
    End Function

    ''' <summary>the ranges of the column definitions after index at (split at top-level commas)</summary>
    Private Function Defs(ByVal tk As SqlTokens, ByVal at As Integer, ByVal [to] As Integer) As List(Of Integer())
        Dim r As New List(Of Integer())
        Dim start As Integer = at + 1
        Dim depth As Integer = 0
        For j As Integer = at + 1 To [to]
            If j = [to] OrElse (depth = 0 AndAlso tk(j).Kind = TokKind.Punct AndAlso tk(j).Text = ",") Then
                r.Add(New Integer() {start, j})
                start = j + 1
            ElseIf tk(j).Kind = TokKind.Punct AndAlso tk(j).Text = "(" Then
                depth += 1
            ElseIf tk(j).Kind = TokKind.Punct AndAlso tk(j).Text = ")" Then
                depth -= 1
            End If
        Next
        Return r
    End Function

    ''' <summary>CREATE TABLE: autoincrement/IDENTITY ids, bracketed type names, text collation; ON [PRIMARY] dropped</summary>
    Private Function CreateTable(ByVal tk As SqlTokens) As String
        Dim open As Integer = 0
        While open < tk.Count AndAlso Not (tk(open).Kind = TokKind.Punct AndAlso tk(open).Text = "(") : open += 1 : End While
        Dim nameAt As Integer = tk.NextSig(tk.NextSig(tk.NextSig(-1)))
        Dim sb As New StringBuilder("CREATE TABLE " & Emit(tk, nameAt, open).Trim() & " (")
        Dim close As Integer = tk.Close(open)
        Dim first As Boolean = True
        For Each a As Integer() In Defs(tk, open, close)
            Dim d As String = ColumnDef(tk, a(0), a(1))
            If d = "" Then Continue For
            If Not first Then sb.Append(", ")
            sb.Append(d)
            first = False
        Next
        Return sb.Append(")").ToString()
    End Function

    Private Function ColumnDef(ByVal tk As SqlTokens, ByVal from As Integer, ByVal [to] As Integer) As String
        Dim a As Integer = tk.NextSig(from - 1, [to])
        If a >= [to] Then Return ""
        Select Case tk(a).W
            Case "constraint", "primary", "unique", "foreign", "check", "index", "key"
                Return Emit(tk, a, [to]).Trim()
        End Select
        Dim col As String = tk(a).Text
        Dim b As Integer = tk.NextSig(a, [to])
        If b >= [to] Then Return col
        Dim typ As String = tk(b).Name
        Dim restAt As Integer = b + 1
        Dim c As Integer = tk.NextSig(b, [to])
        Dim size As String = ""
        If c < [to] AndAlso tk(c).Text = "(" Then
            Dim cc As Integer = tk.Close(c)
            size = "(" & tk.Text(c + 1, cc).Replace(" ", "") & ")"
            restAt = cc + 1
        End If
        Dim rest As String = Emit(tk, restAt, [to]).Trim()
        If typ.ToLowerInvariant() = "autoincrement" OrElse typ.ToLowerInvariant() = "counter" OrElse rest.ToLowerInvariant().Contains("identity") Then
            Return col & " INTEGER PRIMARY KEY AUTOINCREMENT"
        End If
        If CharTypes.Contains(typ) AndAlso rest.IndexOf("COLLATE NOCASE", StringComparison.Ordinal) < 0 Then rest = (rest & " COLLATE NOCASE").Trim()
        Return (col & " " & typ & size & " " & rest).Trim()
    End Function

    ''' <summary>the tokens [from, to) in SQLite, function by function</summary>
    Private Function Emit(ByVal tk As SqlTokens, ByVal from As Integer, ByVal [to] As Integer) As String
        Dim sb As New StringBuilder()
        Dim limit As String = Nothing
        Dim i As Integer = from
        While i < [to]
            Dim t As Tok = tk(i)
            Dim nx As Integer = tk.NextSig(i, [to])
            Dim isCall As Boolean = nx < [to] AndAlso tk(nx).Kind = TokKind.Punct AndAlso tk(nx).Text = "("
            Select Case t.Kind
                Case TokKind.DateLit
                    Dim d As Date
                    SqlTokens.ParseDate(t.Text.Trim("#"c), d)
                    sb.Append("'" & SqlTokens.IsoDate(d) & "'")
                Case TokKind.Str
                    If t.Text.StartsWith("""") Then ' Jet's "text"
                        sb.Append("'" & t.Text.Substring(1, t.Text.Length - 2).Replace("""""", """").Replace("'", "''") & "'")
                    Else
                        sb.Append(t.Text)
                    End If
                Case TokKind.Param
                    If Jet Then
                        sb.Append("@p" & paramIndex)
                        paramIndex += 1
                    Else
                        sb.Append(t.Text)
                    End If
                Case TokKind.Quoted
                    If t.Name.ToLowerInvariant() = "dbo" AndAlso nx < [to] AndAlso tk(nx).Text = "." Then
                        i = nx + 1
                        Continue While
                    End If
                    sb.Append(t.Text)
                Case TokKind.Punct
                    If t.Text = "(" Then
                        Dim close As Integer = Math.Min(tk.Close(i), [to])
                        sb.Append("(" & Emit(tk, i + 1, close) & If(close < [to], ")", ""))
                        i = close + 1
                        Continue While
                    ElseIf t.Text = "&" AndAlso Jet Then
                        sb.Append("||")
                    ElseIf t.Text = "+" AndAlso (IsText(tk, nx, 1, from, [to]) OrElse IsText(tk, tk.PrevSig(i, from), -1, from, [to])) Then
                        sb.Append("||")
                    Else
                        sb.Append(t.Text)
                    End If
                Case TokKind.Word
                    Dim w As String = t.W
                    Dim prev As Integer = tk.PrevSig(i, from)
                    If w = "top" AndAlso prev >= from AndAlso (tk(prev).W = "select" OrElse tk(prev).W = "distinct" OrElse tk(prev).W = "all") AndAlso nx < [to] Then
                        Dim n As Integer = nx
                        Dim after As Integer = nx + 1
                        If isCall Then ' top (N)
                            n = tk.NextSig(nx, [to])
                            after = tk.Close(nx) + 1
                        End If
                        If n < [to] AndAlso tk(n).Kind = TokKind.Number Then
                            Dim pc As Integer = tk.NextSig(after - 1, [to])
                            If pc < [to] AndAlso tk(pc).W = "percent" Then
                                i = pc + 1 ' top 100 percent: every row
                            Else
                                limit = tk(n).Text
                                i = after
                            End If
                            Continue While
                        End If
                    End If
                    If isCall Then
                        Dim close As Integer = Math.Min(tk.Close(nx), [to])
                        Dim r As String = CallOf(tk, w, nx, close)
                        If r IsNot Nothing Then
                            sb.Append(r)
                            i = close + 1
                            Continue While
                        End If
                    End If
                    If w = "dbo" AndAlso nx < [to] AndAlso tk(nx).Text = "." Then
                        i = nx + 1
                        Continue While
                    ElseIf w = "n" AndAlso i + 1 < [to] AndAlso tk(i + 1).Kind = TokKind.Str Then
                        i += 1 ' N'unicode' is plain text in SQLite
                        Continue While
                    ElseIf w = "collate" AndAlso nx < [to] Then
                        sb.Append("COLLATE NOCASE")
                        i = nx + 1
                        Continue While
                    ElseIf w = "with" AndAlso isCall AndAlso tk.Text(nx, tk.Close(nx)).ToLowerInvariant().Contains("nolock") Then
                        i = tk.Close(nx) + 1
                        Continue While
                    ElseIf ((w = "sysobjects" OrElse w = "syscolumns") AndAlso Not Jet) OrElse w = "msysobjects" Then
                        Dim q As String = If(w = "sysobjects", SysObjects, If(w = "syscolumns", SysColumns, MSysObjects))
                        Dim aliased As Boolean = nx < [to] AndAlso (tk(nx).Kind = TokKind.Word OrElse tk(nx).Kind = TokKind.Quoted) AndAlso Not ClauseWords.Contains(tk(nx).Text)
                        sb.Append(If(aliased, q, q & " AS " & t.Text))
                    Else
                        sb.Append(t.Text)
                    End If
                Case TokKind.Number
                    ' Jet and SQL Server compare text with a number as numbers (cstr(iYear) >= 2026): the literal
                    ' after a comparison takes NUMERIC affinity, so SQLite converts the text side too
                    Dim pv As Integer = tk.PrevSig(i, from)
                    If pv >= from AndAlso tk(pv).Kind = TokKind.Punct AndAlso "= < > <= >= <> !=".Split(" "c).Contains(tk(pv).Text) Then
                        sb.Append("CAST(" & t.Text & " AS NUMERIC)")
                    Else
                        sb.Append(t.Text)
                    End If
                Case Else
                    sb.Append(t.Text)
            End Select
            i += 1
        End While
        If limit IsNot Nothing Then sb.Append(" LIMIT " & limit)
        Return sb.ToString()
    End Function

    ''' <summary>a function call w( .. ) at open..close that SQLite lacks, or Nothing to keep it</summary>
    Private Function CallOf(ByVal tk As SqlTokens, ByVal w As String, ByVal open As Integer, ByVal close As Integer) As String
        Dim a As List(Of Integer()) = tk.Args(open, close)
        Dim arg As Func(Of Integer, String) = Function(k) Emit(tk, a(k)(0), a(k)(1)).Trim()
        Select Case w
            Case "isnull"
                If a.Count = 1 Then Return "((" & arg(0) & ") IS NULL)"
                If a.Count = 2 Then Return "ifnull(" & arg(0) & "," & arg(1) & ")"
            Case "nz"
                If a.Count = 1 Then Return "ifnull(" & arg(0) & ",'')"
                If a.Count = 2 Then Return "ifnull(" & arg(0) & "," & arg(1) & ")"
            Case "convert"
                If a.Count >= 2 Then Return Convert(tk.Text(a(0)(0), a(0)(1)).Trim(), arg(1))
            Case "len"
                Return "length(" & arg(0) & ")"
            Case "ucase"
                Return "upper(" & arg(0) & ")"
            Case "lcase"
                Return "lower(" & arg(0) & ")"
            Case "mid", "substring"
                Return "substr(" & String.Join(",", Enumerable.Range(0, a.Count).Select(arg)) & ")"
            Case "left"
                If a.Count = 2 Then Return "substr(" & arg(0) & ",1," & arg(1) & ")"
            Case "right"
                If a.Count = 2 Then Return "substr(" & arg(0) & ",-(" & arg(1) & "))"
            Case "charindex"
                If a.Count = 2 Then Return "instr(" & arg(1) & "," & arg(0) & ")"
            Case "object_id"
                If a.Count >= 1 Then
                    Dim n As String = arg(0)
                    If n.StartsWith("'") Then n = "'" & n.Trim("'"c).Replace("[dbo].", "").Replace("dbo.", "").Replace("[", "").Replace("]", "") & "'"
                    Return "(SELECT id FROM " & SysObjects & " WHERE name=" & n & ")"
                End If
        End Select
        Return Nothing
    End Function

    ''' <summary>SQL Server convert(type, x): character types through cstr, bit through cbool, numbers through CAST</summary>
    Private Function Convert(ByVal typ As String, ByVal x As String) As String
        Dim t As String = typ.Replace("[", "").Replace("]", "").Replace(" ", "").ToLowerInvariant()
        Dim size As String = ""
        If t.Contains("(") Then
            size = t.Substring(t.IndexOf("("c) + 1).TrimEnd(")"c)
            t = t.Substring(0, t.IndexOf("("c))
        End If
        If CharTypes.Contains(t) Then
            If size <> "" AndAlso size <> "max" Then Return "substr(cstr(" & x & "),1," & size & ")"
            Return "cstr(" & x & ")"
        End If
        Select Case t
            Case "bit"
                Return "cbool(" & x & ")"
            Case "int", "integer", "bigint", "smallint", "tinyint"
                Return "CAST((" & x & ") AS INTEGER)"
            Case "float", "real"
                Return "CAST((" & x & ") AS REAL)"
            Case "decimal", "numeric", "money"
                If size.Contains(",") Then Return "round(CAST((" & x & ") AS REAL)," & size.Split(","c)(1) & ")"
                Return "CAST((" & x & ") AS REAL)"
        End Select
        Return x
    End Function
End Class
