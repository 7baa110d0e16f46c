' Stand-in for OleDbCommand (Jet) and SqlCommand (SQL Server): runs the command text on the connection's SQLite file,
' statement by statement, after StandInRewriter has put each one into SQLite's words. The SQL Server statements
' SQLite has no counterpart for are done here for real on the database files: procedures (create, drop, exec),
' sp_helptext (the text of a view or procedure), BACKUP DATABASE ... TO DISK (a copy of the file), CREATE DATABASE,
' USE and SET (nothing to do).
Imports System.Data.Common
Imports System.Globalization
Imports Mono.Data.Sqlite

Public Class StandInCommand
    Inherits DbCommand

    Private conn As StandInConnection
    Private tx As StandInTransaction
    Private ReadOnly params As New StandInParameterCollection()

    Public Overrides Property CommandText() As String = ""
    ''' <summary>
    ''' The timeout is kept but never applied, whereas SqlCommand and OleDbCommand stop a command
    ''' that runs longer than this.
    ''' </summary>
    Public Overrides Property CommandTimeout() As Integer = 30
    Public Overrides Property CommandType() As CommandType = CommandType.Text
    Public Overrides Property DesignTimeVisible() As Boolean
    Public Overrides Property UpdatedRowSource() As UpdateRowSource = UpdateRowSource.None

    Protected Overrides Property DbConnection() As DbConnection
        Get
            Return conn
        End Get
        Set(ByVal value As DbConnection)
            conn = CType(value, StandInConnection)
        End Set
    End Property

    Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
        Get
            Return params
        End Get
    End Property

    Protected Overrides Property DbTransaction() As DbTransaction
        Get
            Return tx
        End Get
        Set(ByVal value As DbTransaction)
            tx = CType(value, StandInTransaction)
        End Set
    End Property

    ''' <summary>
    ''' Does nothing here; SqlCommand.Cancel asks the server to stop the running command.
    ''' </summary>
    Public Overrides Sub Cancel()
    End Sub

    Public Overrides Sub Prepare()
    End Sub

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return New StandInParameter()
    End Function

    Public Overrides Function ExecuteNonQuery() As Integer
        Return Run().RecordsAffected
    End Function

    Public Overrides Function ExecuteScalar() As Object
        Dim r As StandInDataReader = Run()
        If r.FieldCount > 0 AndAlso r.Read() Then Return r.GetValue(0)
        Return Nothing
    End Function

    ''' <summary>
    ''' behavior is ignored, so CommandBehavior.CloseConnection does not close the connection when
    ''' the reader is closed, as it does with the real commands.
    ''' </summary>
    Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
        Return Run()
    End Function

    Private affected As Integer

    Private Function Run() As StandInDataReader
        If conn Is Nothing OrElse conn.State <> ConnectionState.Open Then Throw New InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.")
        Dim sql As String = CommandText
        Dim values As Dictionary(Of String, Object) = Nothing
        If CommandType = CommandType.StoredProcedure Then
            values = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each p As DbParameter In params
                values("@" & p.ParameterName.TrimStart("@"c)) = p.Value
            Next
            sql = "exec " & sql
        End If
        affected = -1
        Dim results As New List(Of StandInResult)
        Dim rw As New StandInRewriter(conn.Jet, AddressOf conn.ColumnType)
        For Each stmt As String In StandInRewriter.Split(sql, conn.Jet)
            results.AddRange(Statement(stmt, rw, values))
        Next
        Return New StandInDataReader(results, affected)
    End Function

    ''' <summary>one statement of the program's SQL; the row sets it gives</summary>
    Private Function Statement(ByVal stmt As String, ByVal rw As StandInRewriter, ByVal values As Dictionary(Of String, Object)) As List(Of StandInResult)
        Dim results As New List(Of StandInResult)
        Dim tk As New SqlTokens(stmt, conn.Jet)
        Dim head As String = tk.Head(0, tk.Count, 3)
        If Not conn.Jet Then
            If head.StartsWith("use ") Then ' use <db> [statement]: the statements here name their database themselves
                Dim rest As Integer = tk.NextSig(tk.NextSig(tk.NextSig(-1)))
                If rest >= tk.Count Then Return results
                Return Statement(tk.Text(rest, tk.Count), rw, values)
            End If
            ' SET statements are dropped, so SET NOCOUNT ON does not make ExecuteNonQuery return
            ' -1 as it does on SQL Server.
            If head.StartsWith("set ") Then Return results
            If head.StartsWith("backup database ") Then
                Backup(tk)
                Return results
            End If
            If head.StartsWith("create database ") Then
                Dim f As String = StandInConnection.DatabaseFile(tk(tk.NextSig(tk.NextSig(tk.NextSig(-1)))).Name)
                If IO.File.Exists(f) Then Throw New StandInException("Database '" & IO.Path.GetFileNameWithoutExtension(f) & "' already exists. Choose a different database name.")
                Using c As New SqliteConnection(StandInConnection.SqliteFile(f, False)) : c.Open() : End Using
                Return results
            End If
            Dim words() As String = head.Split(" "c)
            Dim execAt As Integer = If(words(0) = "exec" OrElse words(0) = "execute", 1, 0)
            If words.Length > execAt AndAlso words(execAt) = "sp_helptext" Then
                results.Add(HelpText(tk))
                Return results
            End If
            If execAt = 1 Then
                Return Exec(tk, rw, values)
            End If
            If head.StartsWith("create procedure ") OrElse head.StartsWith("create proc ") Then
                Dim name As String = ObjectName(tk, tk.NextSig(tk.NextSig(tk.NextSig(-1))))
                If Scalar("SELECT count(*) FROM " & StandInRewriter.SysObjects & " WHERE name=@n", name) > 0 Then Throw New StandInException("There is already an object named '" & name & "' in the database.")
                Module_("INSERT INTO " & StandInConnection.ModuleTable & "(name, xtype, body) VALUES (@n, 'P', @b)", name, stmt)
                Return results
            End If
            If head.StartsWith("drop procedure ") OrElse head.StartsWith("drop proc ") Then
                Dim name As String = ObjectName(tk, tk.NextSig(tk.NextSig(tk.NextSig(-1))))
                If Module_("DELETE FROM " & StandInConnection.ModuleTable & " WHERE name=@n AND xtype='P'", name, Nothing) = 0 Then Throw New StandInException("Cannot drop the procedure '" & name & "', because it does not exist or you do not have permission.")
                Return results
            End If
        End If
        For Each s As String In rw.Rewrite(stmt)
            Dim r As StandInResult = Exec(s, values)
            If r.Names.Count > 0 Then
                results.Add(r)
            ElseIf r.RecordsAffected >= 0 Then
                affected = Math.Max(affected, 0) + r.RecordsAffected
            End If
        Next
        If head.StartsWith("create ") OrElse head.StartsWith("alter ") OrElse head.StartsWith("drop ") Then conn.SchemaChanged()
        If Not conn.Jet AndAlso (head.StartsWith("create view ") OrElse head.StartsWith("drop view ")) Then
            Dim name As String = ObjectName(tk, tk.NextSig(tk.NextSig(tk.NextSig(-1))))
            Module_("DELETE FROM " & StandInConnection.ModuleTable & " WHERE name=@n", name, Nothing)
            If head.StartsWith("create ") Then Module_("INSERT INTO " & StandInConnection.ModuleTable & "(name, xtype, body) VALUES (@n, 'V', @b)", name, stmt)
        End If
        Return results
    End Function

    ''' <summary>the name of an object at token i, [dbo]. and brackets left off</summary>
    Private Shared Function ObjectName(ByVal tk As SqlTokens, ByVal i As Integer) As String
        Dim nx As Integer = tk.NextSig(i)
        If nx < tk.Count AndAlso tk(nx).Text = "." Then Return tk(tk.NextSig(nx)).Name
        Return tk(i).Name
    End Function

    ''' <summary>one SQLite statement, its parameters bound: Jet's @pN by position, SQL Server's @name by name</summary>
    Private Function Exec(ByVal sql As String, ByVal values As Dictionary(Of String, Object)) As StandInResult
        Dim res As New StandInResult()
        Using sc As SqliteCommand = conn.Inner.CreateCommand()
            sc.CommandText = sql
            ' The statement joins the connection's open transaction whatever this command's
            ' Transaction holds; SqlCommand and OleDbCommand throw when the connection has a
            ' pending transaction that the command was not given.
            If conn.Tx IsNot Nothing Then sc.Transaction = conn.Tx.Inner
            Dim bound As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each t As Tok In New SqlTokens(sql, False).T
                If t.Kind <> TokKind.Param OrElse Not bound.Add(t.Text) Then Continue For
                ' A parameter for which no value is found is bound as null here, where the real
                ' commands raise an error that the parameter was not supplied.
                Dim v As Object = DBNull.Value
                Dim k As Integer
                If values IsNot Nothing AndAlso values.ContainsKey(t.Text) Then
                    v = values(t.Text)
                ElseIf conn.Jet AndAlso t.Text.StartsWith("@p") AndAlso Integer.TryParse(t.Text.Substring(2), k) Then
                    If k < params.Count Then v = params(k).Value
                ElseIf params.IndexOf(t.Text) >= 0 Then
                    v = params(t.Text).Value
                End If
                sc.Parameters.AddWithValue(t.Text, Bindable(v))
            Next
            Using r As SqliteDataReader = sc.ExecuteReader()
                For i As Integer = 0 To r.FieldCount - 1
                    res.Names.Add(r.GetName(i))
                    res.Decls.Add(r.GetDataTypeName(i))
                Next
                While r.Read()
                    Dim row(r.FieldCount - 1) As Object
                    r.GetValues(row)
                    res.Rows.Add(row)
                End While
                res.RecordsAffected = r.RecordsAffected
            End Using
        End Using
        Dim hints As New Dictionary(Of String, Type)
        If res.Decls.Any(Function(d) d = "") Then hints = TypeGuess.Hints(sql, AddressOf conn.ColumnType)
        res.Finish(hints)
        Return res
    End Function

    ''' <summary>a parameter value as SQLite stores it: dates as ISO text, True as 1, decimals as doubles</summary>
    Private Shared Function Bindable(ByVal v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        If TypeOf v Is Date Then Return SqlTokens.IsoDate(CDate(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Decimal Then Return CDbl(v)
        If TypeOf v Is [Enum] Then Return Convert.ToInt64(v)
        If TypeOf v Is Guid OrElse TypeOf v Is Char OrElse TypeOf v Is TimeSpan Then Return v.ToString()
        Return v
    End Function

    Private Function Scalar(ByVal sql As String, ByVal name As String) As Long
        Using c As SqliteCommand = conn.Inner.CreateCommand()
            c.CommandText = sql
            If conn.Tx IsNot Nothing Then c.Transaction = conn.Tx.Inner
            c.Parameters.AddWithValue("@n", name)
            Return Convert.ToInt64(c.ExecuteScalar())
        End Using
    End Function

    Private Function Module_(ByVal sql As String, ByVal name As String, ByVal body As String) As Integer
        Using c As SqliteCommand = conn.Inner.CreateCommand()
            c.CommandText = sql
            If conn.Tx IsNot Nothing Then c.Transaction = conn.Tx.Inner
            c.Parameters.AddWithValue("@n", name)
            c.Parameters.AddWithValue("@b", If(body, CObj(DBNull.Value)))
            Return c.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>sp_helptext 'name': the object's text, one row a line, as SQL Server gives it</summary>
    Private Function HelpText(ByVal tk As SqlTokens) As StandInResult
        Dim i As Integer = 0
        While i < tk.Count AndAlso tk(i).Kind <> TokKind.Str AndAlso Not (tk(i).W <> "" AndAlso tk(i).W <> "exec" AndAlso tk(i).W <> "execute" AndAlso tk(i).W <> "sp_helptext")
            i += 1
        End While
        Dim name As String = If(i < tk.Count, If(tk(i).Kind = TokKind.Str, tk(i).Text.Substring(1, tk(i).Text.Length - 2).Replace("''", "'"), tk(i).Name), "")
        name = name.Replace("[dbo].", "").Replace("dbo.", "").Replace("[", "").Replace("]", "")
        Dim text As Object
        Using c As SqliteCommand = conn.Inner.CreateCommand()
            c.CommandText = "SELECT body FROM " & StandInConnection.ModuleTable & " WHERE name=@n UNION ALL SELECT sql FROM sqlite_master WHERE type='view' AND name=@n COLLATE NOCASE"
            If conn.Tx IsNot Nothing Then c.Transaction = conn.Tx.Inner
            c.Parameters.AddWithValue("@n", name)
            text = c.ExecuteScalar()
        End Using
        If text Is Nothing OrElse TypeOf text Is DBNull Then Throw New StandInException("The object '" & name & "' does not exist in database '" & conn.Database & "' or is invalid for this operation.")
        Dim res As New StandInResult()
        res.Names.Add("Text")
        res.Decls.Add("nvarchar(255)")
        Dim lines() As String = CStr(text).Split(ControlChars.Lf)
        For k As Integer = 0 To lines.Length - 1
            If k = lines.Length - 1 AndAlso lines(k) = "" Then Exit For
            ' Each line is one row whatever its length, while SQL Server's sp_helptext splits
            ' lines longer than 255 characters.
            res.Rows.Add(New Object() {lines(k) & If(k < lines.Length - 1, vbLf, "")})
        Next
        res.Finish(New Dictionary(Of String, Type))
        Return res
    End Function

    ''' <summary>exec name @p='v', ... (or values by position): the procedure's stored body with the values bound</summary>
    Private Function Exec(ByVal tk As SqlTokens, ByVal rw As StandInRewriter, ByVal outer As Dictionary(Of String, Object)) As List(Of StandInResult)
        Dim nameAt As Integer = tk.NextSig(tk.NextSig(-1))
        Dim name As String = ObjectName(tk, nameAt)
        Dim argsAt As Integer = nameAt
        If tk.NextSig(nameAt) < tk.Count AndAlso tk(tk.NextSig(nameAt)).Text = "." Then argsAt = tk.NextSig(tk.NextSig(nameAt))
        Dim body As Object
        Using c As SqliteCommand = conn.Inner.CreateCommand()
            c.CommandText = "SELECT body FROM " & StandInConnection.ModuleTable & " WHERE name=@n AND xtype='P'"
            If conn.Tx IsNot Nothing Then c.Transaction = conn.Tx.Inner
            c.Parameters.AddWithValue("@n", name)
            body = c.ExecuteScalar()
        End Using
        If body Is Nothing OrElse TypeOf body Is DBNull Then Throw New StandInException("Could not find stored procedure '" & name & "'.")
        ' the procedure's parameters are the @names before its AS; its body is what follows
        Dim pt As New SqlTokens(CStr(body), False)
        Dim declared As New List(Of String)
        Dim asAt As Integer = pt.Count
        Dim depth As Integer = 0
        For j As Integer = pt.NextSig(pt.NextSig(pt.NextSig(-1))) To pt.Count - 1
            If pt(j).Text = "(" Then depth += 1
            If pt(j).Text = ")" Then depth -= 1
            If pt(j).Kind = TokKind.Param AndAlso Not declared.Contains(pt(j).Text, StringComparer.OrdinalIgnoreCase) Then declared.Add(pt(j).Text)
            If depth = 0 AndAlso pt(j).W = "as" AndAlso pt(pt.PrevSig(j)).Kind <> TokKind.Param Then
                asAt = j
                Exit For
            End If
        Next
        Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        If outer IsNot Nothing Then
            For Each kv As KeyValuePair(Of String, Object) In outer : values(kv.Key) = kv.Value : Next
        End If
        Dim position As Integer = 0
        For Each a As Integer() In tk.Args(argsAt, tk.Count)
            Dim s As Integer = tk.NextSig(a(0) - 1, a(1))
            If s >= a(1) Then Continue For
            Dim key As String = Nothing
            If tk(s).Kind = TokKind.Param AndAlso tk.NextSig(s, a(1)) < a(1) AndAlso tk(tk.NextSig(s, a(1))).Text = "=" Then
                key = tk(s).Text
                s = tk.NextSig(tk.NextSig(s, a(1)), a(1))
            ElseIf position < declared.Count Then
                key = declared(position)
            End If
            position += 1
            If key Is Nothing OrElse s >= a(1) Then Continue For
            Dim t As Tok = tk(s)
            Dim v As Object
            Select Case t.Kind
                Case TokKind.Str : v = t.Text.Substring(1, t.Text.Length - 2).Replace("''", "'")
                Case TokKind.Number : v = Double.Parse(t.Text, CultureInfo.InvariantCulture)
                Case TokKind.Param : v = If(outer IsNot Nothing AndAlso outer.ContainsKey(t.Text), outer(t.Text), DBNull.Value)
                Case Else : v = If(t.W = "n" AndAlso tk.NextSig(s, a(1)) < a(1), tk(tk.NextSig(s, a(1))).Text.Trim("'"c).Replace("''", "'"), CObj(DBNull.Value))
            End Select
            values(key) = v
        Next
        For Each p As String In declared
            ' Declared parameters that are not supplied become null, and any default the procedure
            ' declares is not applied; SQL Server uses the default, or raises an error when there
            ' is none.
            If Not values.ContainsKey(p) Then values(p) = DBNull.Value
        Next
        Dim results As New List(Of StandInResult)
        For Each stmt As String In StandInRewriter.Split(pt.Text(asAt + 1, pt.Count), False)
            results.AddRange(Statement(stmt, rw, values))
        Next
        Return results
    End Function

    ''' <summary>BACKUP DATABASE [name] TO DISK='path': a copy of the database file that opens as the same data</summary>
    Private Sub Backup(ByVal tk As SqlTokens)
        Dim nameAt As Integer = tk.NextSig(tk.NextSig(tk.NextSig(-1)))
        Dim file As String = StandInConnection.DatabaseFile(tk(nameAt).Name)
        If Not IO.File.Exists(file) Then Throw New StandInException("Database '" & tk(nameAt).Name & "' does not exist. Make sure that the name is entered correctly.")
        Dim target As String = Nothing
        For j As Integer = nameAt To tk.Count - 1
            If tk(j).Kind = TokKind.Str Then
                target = tk(j).Text.Substring(1, tk(j).Text.Length - 2).Replace("''", "'")
                Exit For
            End If
        Next
        If target Is Nothing Then Throw New StandInException("Incorrect syntax near the keyword 'database'.")
        target = StandInConnection.LocalPath(target)
        If Not IO.Directory.Exists(IO.Path.GetDirectoryName(target)) Then Throw New StandInException("Cannot open backup device '" & target & "'. Operating system error 3(The system cannot find the path specified.).")
        ' An existing file is replaced, whereas BACKUP DATABASE on SQL Server appends to an
        ' existing backup file unless WITH INIT is given.
        If IO.File.Exists(target) Then IO.File.Delete(target)
        Using c As New SqliteConnection(StandInConnection.SqliteFile(file, True))
            c.Open()
            Using cmd As SqliteCommand = c.CreateCommand()
                cmd.CommandText = "VACUUM INTO @f"
                cmd.Parameters.AddWithValue("@f", target)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Class
