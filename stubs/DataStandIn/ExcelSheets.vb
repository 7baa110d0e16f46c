' Stand-in for Jet's Excel 8.0 driver: reads every sheet of an .xls (or .xlsx) workbook through NPOI into a table
' named like the sheet with a "$" (select * from [Sheet1$]). With HDR=Yes (Jet's default) the first row names the
' columns; otherwise they are F1, F2, ... A column of numbers is float, of dates datetime, of TRUE/FALSE bit, any
' other column text.
Imports System.IO
Imports Mono.Data.Sqlite
Imports NPOI.SS.UserModel

Friend Class ExcelSheets
    Public Shared Sub Load(ByVal conn As SqliteConnection, ByVal file As String, ByVal header As Boolean)
        Dim wb As IWorkbook
        Using fs As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            wb = WorkbookFactory.Create(fs)
        End Using
        For s As Integer = 0 To wb.NumberOfSheets - 1
            Dim sheet As ISheet = wb.GetSheetAt(s)
            Dim rows As New List(Of Object())
            Dim width As Integer = 0
            For r As Integer = sheet.FirstRowNum To sheet.LastRowNum
                Dim row As IRow = sheet.GetRow(r)
                Dim vals As New List(Of Object)
                If row IsNot Nothing Then
                    For c As Integer = 0 To row.LastCellNum - 1
                        vals.Add(CellValue(row.GetCell(c)))
                    Next
                End If
                If vals.All(Function(v) v Is Nothing) Then
                    If rows.Count = 0 Then Continue For
                    vals.Clear()
                End If
                width = Math.Max(width, vals.Count)
                rows.Add(vals.ToArray())
            Next
            While rows.Count > 0 AndAlso rows.Last().All(Function(v) v Is Nothing) : rows.RemoveAt(rows.Count - 1) : End While
            Dim names As New List(Of String)
            For c As Integer = 0 To width - 1
                Dim n As String = If(header AndAlso rows.Count > 0 AndAlso c < rows(0).Length AndAlso rows(0)(c) IsNot Nothing, Convert.ToString(rows(0)(c), Globalization.CultureInfo.InvariantCulture).Trim(), "")
                If n = "" OrElse names.Contains(n, StringComparer.OrdinalIgnoreCase) Then n = "F" & (c + 1)
                names.Add(n)
            Next
            If header AndAlso rows.Count > 0 Then rows.RemoveAt(0)
            If width = 0 Then names.Add("F1") : width = 1
            Dim cols As New List(Of String)
            For c As Integer = 0 To width - 1
                Dim kinds As New HashSet(Of Type)
                For Each r As Object() In rows
                    If c < r.Length AndAlso r(c) IsNot Nothing Then kinds.Add(r(c).GetType())
                Next
                Dim typ As String = "text"
                ' A column holding more than one kind of value becomes text here, with every value
                ' kept; Jet's Excel driver instead picks one type from the first rows it samples
                ' (eight by default) and returns the values that do not fit as null.
                If kinds.Count = 1 Then
                    If kinds.Contains(GetType(Double)) Then typ = "float"
                    If kinds.Contains(GetType(Date)) Then typ = "datetime"
                    If kinds.Contains(GetType(Boolean)) Then typ = "bit"
                End If
                cols.Add("[" & names(c).Replace("]", "]]") & "] " & typ)
            Next
            Dim table As String = "[" & sheet.SheetName.Replace("]", "]]") & "$]"
            Using tx As SqliteTransaction = conn.BeginTransaction(), cmd As SqliteCommand = conn.CreateCommand()
                cmd.Transaction = tx
                cmd.CommandText = "CREATE TABLE " & table & " (" & String.Join(", ", cols) & ")"
                cmd.ExecuteNonQuery()
                cmd.CommandText = "INSERT INTO " & table & " VALUES (" & String.Join(",", Enumerable.Range(0, width).Select(Function(k) "@c" & k)) & ")"
                For Each r As Object() In rows
                    cmd.Parameters.Clear()
                    For c As Integer = 0 To width - 1
                        Dim v As Object = If(c < r.Length, r(c), Nothing)
                        If TypeOf v Is Date Then v = SqlTokens.IsoDate(CDate(v))
                        If TypeOf v Is Boolean Then v = If(CBool(v), 1L, 0L)
                        cmd.Parameters.AddWithValue("@c" & c, If(v, DBNull.Value))
                    Next
                    cmd.ExecuteNonQuery()
                Next
                tx.Commit()
            End Using
        Next
    End Sub

    Private Shared Function CellValue(ByVal cell As ICell) As Object
        If cell Is Nothing Then Return Nothing
        Dim t As CellType = cell.CellType
        If t = CellType.Formula Then t = cell.CachedFormulaResultType
        Select Case t
            Case CellType.Numeric
                If DateUtil.IsCellDateFormatted(cell) Then Return DateUtil.GetJavaDate(cell.NumericCellValue)
                Return cell.NumericCellValue
            Case CellType.String
                Dim s As String = cell.StringCellValue
                Return If(s = "", Nothing, s)
            Case CellType.Boolean
                Return cell.BooleanCellValue
        End Select
        Return Nothing
    End Function
End Class
