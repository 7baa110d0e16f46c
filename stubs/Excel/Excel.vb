' Stand-in for Microsoft Excel's object model (the Office interop types Excel.Application, Workbooks,
' Workbook, Worksheet, Range and XlSaveAsAccessMode that 029_ExportExcel calls). No Office and no COM:
' a workbook is a real .xls file (BIFF8), written and read through NPOI's HSSF.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

''' <summary>
''' Imitates Excel's interop objects over NPOI's HSSF: each Workbook wraps one HSSFWorkbook, and
''' Worksheets, Cells, Columns and Range hand out new 1-based Range rectangles whose Value and
''' NumberFormatLocal read and write NPOI cells, creating cells only on writes.
''' </summary>
Public Enum XlSaveAsAccessMode
    xlExclusive = 3
    xlNoChange = 1
    xlShared = 2
End Enum

Public Class Application
    Private ReadOnly mWorkbooks As New Workbooks

    Public Property DisplayAlerts As Boolean = True
    Public Property Visible As Boolean

    Public ReadOnly Property Application As Application
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Workbooks As Workbooks
        Get
            Return mWorkbooks
        End Get
    End Property
End Class

Public Class Workbooks
    Private ReadOnly mList As New List(Of Workbook)

    ''' <summary>
    ''' Template is ignored here; the new workbook always holds just the one sheet Sheet1.
    ''' </summary>
    Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
        Dim wb As New Workbook(Me)
        mList.Add(wb)
        Return wb
    End Function

    ''' <summary>Opens an existing .xls file.</summary>
    Public Function Open(ByVal Filename As String) As Workbook
        Dim wb As Workbook
        Using fs As New IO.FileStream(Filename, IO.FileMode.Open, IO.FileAccess.Read)
            wb = New Workbook(Me, New HSSFWorkbook(fs))
        End Using
        mList.Add(wb)
        Return wb
    End Function

    ''' <summary>1-based, as in Excel.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Workbook
        Get
            Return mList(CInt(Index) - 1)
        End Get
    End Property

    Friend Sub Remove(ByVal wb As Workbook)
        mList.Remove(wb)
    End Sub
End Class

Public Class Workbook
    Private ReadOnly mOwner As Workbooks
    Friend ReadOnly Book As HSSFWorkbook
    Private ReadOnly mSheets As Sheets
    Private mTextStyle, mDateStyle As ICellStyle

    Friend Sub New(ByVal owner As Workbooks, Optional ByVal book As HSSFWorkbook = Nothing)
        mOwner = owner
        If book Is Nothing Then
            book = New HSSFWorkbook
            book.CreateSheet("Sheet1")
        End If
        Me.Book = book
        mSheets = New Sheets(Me)
    End Sub

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return mSheets
        End Get
    End Property

    ''' <summary>Writes the workbook to Filename as .xls, replacing an existing file. The other arguments are accepted as Excel takes them.</summary>
    Public Sub SaveAs(ByVal Filename As Object, Optional ByVal FileFormat As Object = Nothing, Optional ByVal Password As Object = Nothing, _
                      Optional ByVal WriteResPassword As Object = Nothing, Optional ByVal ReadOnlyRecommended As Object = Nothing, _
                      Optional ByVal CreateBackup As Object = Nothing, Optional ByVal AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, _
                      Optional ByVal ConflictResolution As Object = Nothing, Optional ByVal AddToMru As Object = Nothing, _
                      Optional ByVal TextCodepage As Object = Nothing, Optional ByVal TextVisualLayout As Object = Nothing, _
                      Optional ByVal Local As Object = Nothing)
        ' Every argument but Filename is ignored: no password, access mode or other file format is
        ' applied, and the output is always .xls.
        Using fs As New IO.FileStream(CStr(Filename), IO.FileMode.Create, IO.FileAccess.Write)
            Book.Write(fs)
        End Using
    End Sub

    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal Filename As Object = Nothing, Optional ByVal RouteWorkbook As Object = Nothing)
        ' SaveChanges and Filename are ignored, so Close never writes the file, unlike Excel with
        ' SaveChanges True.
        mOwner.Remove(Me)
        Book.Close()
    End Sub

    ''' <summary>
    ''' Only two styles are kept, unlike Excel: "@" gets one, and every other format shares the
    ''' style built from the first such format requested.
    ''' </summary>
    Friend Function Style(ByVal format As String) As ICellStyle
        If format = "@" Then
            If mTextStyle Is Nothing Then mTextStyle = NewStyle(format)
            Return mTextStyle
        End If
        If mDateStyle Is Nothing Then mDateStyle = NewStyle(format)
        Return mDateStyle
    End Function

    Private Function NewStyle(ByVal format As String) As ICellStyle
        Dim s As ICellStyle = Book.CreateCellStyle
        s.DataFormat = Book.CreateDataFormat.GetFormat(format)
        Return s
    End Function
End Class

Public Class Sheets
    Private ReadOnly mBook As Workbook

    Friend Sub New(ByVal book As Workbook)
        mBook = book
    End Sub

    ''' <summary>By 1-based position or by name.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Object
        Get
            ' A name with no sheet yields a Worksheet around NPOI's null sheet here, where Excel
            ' raises an error.
            If TypeOf Index Is String Then Return New Worksheet(mBook, mBook.Book.GetSheet(CStr(Index)))
            Return New Worksheet(mBook, mBook.Book.GetSheetAt(CInt(Index) - 1))
        End Get
    End Property

End Class

Public Class Worksheet
    Friend ReadOnly Book As Workbook
    Friend ReadOnly Sheet As ISheet

    Friend Sub New(ByVal book As Workbook, ByVal sheet As ISheet)
        Me.Book = book
        Me.Sheet = sheet
    End Sub

    ''' <summary>Every cell of the sheet; Cells(row, column) is one cell.</summary>
    Public ReadOnly Property Cells As Range
        Get
            Return New Range(Me, 1, 1, 65536, 256, False)
        End Get
    End Property

    ''' <summary>Every column of the sheet; Columns(n) is column n.</summary>
    Public ReadOnly Property Columns As Range
        Get
            Return New Range(Me, 1, 1, 65536, 256, True)
        End Get
    End Property

    ''' <summary>The rectangle between two cells.</summary>
    Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
        Get
            ' Cell1 must already be a Range; an address string such as "A1", which Excel accepts,
            ' fails this conversion.
            Dim a As Range = Cell1
            Dim b As Range = If(Cell2 Is Nothing, a, CType(Cell2, Range))
            Return New Range(Me, Math.Min(a.Row, b.Row), Math.Min(a.Column, b.Column), _
                             Math.Max(a.LastRow, b.LastRow), Math.Max(a.LastColumn, b.LastColumn), a.IsColumns)
        End Get
    End Property
End Class

''' <summary>A rectangle of cells, 1-based as in Excel.</summary>
Public Class Range
    Private ReadOnly mSheet As Worksheet
    Friend ReadOnly Row, Column, LastRow, LastColumn As Integer
    Friend ReadOnly IsColumns As Boolean

    Friend Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal column As Integer, ByVal lastRow As Integer, ByVal lastColumn As Integer, ByVal isColumns As Boolean)
        mSheet = sheet
        Me.Row = row
        Me.Column = column
        Me.LastRow = lastRow
        Me.LastColumn = lastColumn
        Me.IsColumns = isColumns
    End Sub

    ''' <summary>Cells(row, column), or Columns(n): the cell or column relative to this range. Assigning to it sets the cell's value.</summary>
    Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
        Get
            Return Part(RowIndex, ColumnIndex)
        End Get
        Set(ByVal value As Object)
            Part(RowIndex, ColumnIndex).Value = value
        End Set
    End Property

    Private Function Part(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Range
        If ColumnIndex Is Nothing AndAlso IsColumns Then
            Dim c As Integer = Column + CInt(RowIndex) - 1
            Return New Range(mSheet, Row, c, LastRow, c, True)
        End If
        Dim r As Integer = Row + CInt(RowIndex) - 1
        Dim cl As Integer = Column + If(ColumnIndex Is Nothing, 1, CInt(ColumnIndex)) - 1
        Return New Range(mSheet, r, cl, r, cl, False)
    End Function

    ''' <summary>Format text of the range ("@" = text); on whole columns it becomes the column's format.</summary>
    Public Property NumberFormatLocal As Object
        Get
            Dim c As ICell = GetCell(Row, Column, False)
            If c Is Nothing Then Return "G/通用格式"
            Return c.CellStyle.GetDataFormatString
        End Get
        Set(ByVal value As Object)
            Dim st As ICellStyle = mSheet.Book.Style(CStr(value))
            If IsColumns Then
                For c As Integer = Column To LastColumn
                    mSheet.Sheet.SetDefaultColumnStyle(c - 1, st)
                Next
            Else
                For r As Integer = Row To LastRow
                    For c As Integer = Column To LastColumn
                        GetCell(r, c, True).CellStyle = st
                    Next
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' One value, or a 2-D array (1-based) for several cells. Set: an array fills the range row by row
    ''' (a 1-D array goes across the columns); one value fills every cell.
    ''' </summary>
    Public Property Value As Object
        Get
            If Row = LastRow AndAlso Column = LastColumn Then Return CellValue(GetCell(Row, Column, False))
            Dim a As Array = Array.CreateInstance(GetType(Object), New Integer() {LastRow - Row + 1, LastColumn - Column + 1}, New Integer() {1, 1})
            For r As Integer = Row To LastRow
                For c As Integer = Column To LastColumn
                    a.SetValue(CellValue(GetCell(r, c, False)), r - Row + 1, c - Column + 1)
                Next
            Next
            Return a
        End Get
        Set(ByVal value As Object)
            For r As Integer = Row To LastRow
                For c As Integer = Column To LastColumn
                    Dim v As Object = value
                    If TypeOf value Is Array Then
                        Dim a As Array = value
                        If a.Rank = 1 Then
                            ' Columns beyond the end of a 1-D array are left untouched, where
                            ' Excel fills them with #N/A.
                            If c - Column >= a.Length Then Continue For
                            v = a.GetValue(a.GetLowerBound(0) + c - Column)
                        Else
                            v = a.GetValue(a.GetLowerBound(0) + r - Row, a.GetLowerBound(1) + c - Column)
                        End If
                    End If
                    SetCellValue(GetCell(r, c, True), v)
                Next
            Next
        End Set
    End Property

    Private Function GetCell(ByVal r As Integer, ByVal c As Integer, ByVal create As Boolean) As ICell
        Dim rw As IRow = mSheet.Sheet.GetRow(r - 1)
        If rw Is Nothing Then
            If Not create Then Return Nothing
            rw = mSheet.Sheet.CreateRow(r - 1)
        End If
        Dim cell As ICell = rw.GetCell(c - 1)
        If cell Is Nothing AndAlso create Then
            cell = rw.CreateCell(c - 1)
            Dim colStyle As ICellStyle = mSheet.Sheet.GetColumnStyle(c - 1)
            If colStyle IsNot Nothing AndAlso colStyle.Index <> 0 Then cell.CellStyle = colStyle
        End If
        Return cell
    End Function

    Private Sub SetCellValue(ByVal cell As ICell, ByVal v As Object)
        If v Is Nothing OrElse TypeOf v Is DBNull Then
            cell.SetBlank()
        ElseIf TypeOf v Is String OrElse TypeOf v Is Char Then
            cell.SetCellValue(CStr(v))
        ElseIf TypeOf v Is Boolean Then
            cell.SetCellValue(CBool(v))
        ElseIf TypeOf v Is Date Then
            cell.SetCellValue(CDate(v))
            If cell.CellStyle.DataFormat = 0 Then cell.CellStyle = mSheet.Book.Style("yyyy-mm-dd hh:mm:ss")
        ElseIf IsNumeric(v) Then
            cell.SetCellValue(CDbl(v))
        Else
            cell.SetCellValue(v.ToString)
        End If
    End Sub

    Private Shared Function CellValue(ByVal cell As ICell) As Object
        If cell Is Nothing Then Return Nothing
        Select Case cell.CellType
            Case CellType.Numeric
                If DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue
                Return cell.NumericCellValue
            Case CellType.String
                Return cell.StringCellValue
            Case CellType.Boolean
                Return cell.BooleanCellValue
            ' Gives the formula's text, not the computed result that Excel's Value returns.
            Case CellType.Formula
                Return cell.CellFormula
        End Select
        Return Nothing
    End Function
End Class
