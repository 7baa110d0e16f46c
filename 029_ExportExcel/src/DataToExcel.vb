''' <summary>
''' 将DataTable/IList/Array/DataView导出到Excel
''' </summary>
Public Class DataToExcel
    ''' <summary>
    ''' Builds a workbook in a hidden Excel instance, writes column names into row 1 and each
    ''' DataRow into the rows below, then saves it to the chosen path. Nothing is written if the
    ''' dialog is cancelled, and any exception's message goes to Common.Debug.myMsg instead of
    ''' propagating.
    ''' </summary>
    Public Shared Sub toExcel(ByVal dt As DataTable)
        Try
            Dim myApp As New Excel.Application()
            ' With alerts off, SaveAs can overwrite an existing file without showing a
            ' confirmation prompt in the hidden instance.
            myApp.Application.DisplayAlerts = False
            myApp.Visible = False
            Dim s As New SaveFileDialog
            s.Filter = "*.xls| *.xls"
            If s.ShowDialog = DialogResult.OK Then
                myApp.Workbooks.Add()
                ' Excel interop collections are 1-based, so index 1 is the only workbook just
                ' added and its first sheet.
                Dim mysheet As Excel.Worksheet = myApp.Workbooks(1).Worksheets(1)
                '添加表头
                For i As Integer = 0 To dt.Columns.Count - 1
                    ' Setting text format on whole String columns keeps values such as codes with
                    ' leading zeros from being turned into numbers.
                    If dt.Columns(i).DataType Is GetType(String) Then
                        mysheet.Columns(i + 1).NumberFormatLocal = "@"
                    End If

                    Dim DName As String = dt.Columns(i).ColumnName
                    Dim rw As Integer = 1
                    Dim col As Integer = i + 1
                    ' Header cells are forced to text so that column names that look like numbers
                    ' stay as typed.
                    mysheet.Cells(rw, col).NumberFormatLocal = "@"
                    mysheet.Cells(rw, col) = DName
                Next
                '写入数值
                For r As Integer = 0 To dt.Rows.Count - 1
                    Dim c1, c2
                    ' Row r of the table goes to sheet row r+2 because row 1 holds the headers.
                    ' For example, r=0 spans A2 to the cell in column Columns.Count of row 2, and
                    ' ItemArray fills that range in one assignment.
                    c1 = mysheet.Cells(r + 2, 1)
                    c2 = mysheet.Cells(r + 2, dt.Columns.Count)
                    mysheet.Range(c1, c2).Value = dt.Rows(r).ItemArray
                Next

                ' Missing.Value leaves each optional SaveAs argument at Excel's default; only the
                ' file name and access mode are given.
                myApp.Workbooks(1).SaveAs(s.FileName, _
                          Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value, _
                           Reflection.Missing.Value, Reflection.Missing.Value, _
                          Excel.XlSaveAsAccessMode.xlNoChange, Reflection.Missing.Value, Reflection.Missing.Value, _
                          Reflection.Missing.Value, _
                          Reflection.Missing.Value)

                myApp.Workbooks(1).Close(Reflection.Missing.Value, Reflection.Missing.Value, Reflection.Missing.Value)

                Common.Debug.myMsg("共有" & dt.Rows.Count & "条记录被导出", "提示")
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' ToTable keeps only the rows the view exposes, in the view's order, so the export follows the
    ''' view's filter and sort.
    ''' </summary>
    Public Shared Sub toExcel(ByVal dv As DataView)
        Dim dt As DataTable = dv.ToTable
        toExcel(dt)
    End Sub
    ''' <summary>
    ''' A Nothing or empty array exports nothing. Otherwise the first element's runtime type is
    ''' passed to Common.ConvertData.toTable as the row type.
    ''' </summary>
    Public Shared Sub toExcel(ByVal Array As Array)
        If Not Array Is Nothing Then
            If Array.Length <> 0 Then
                Dim dt As DataTable = Common.ConvertData.toTable(Array, Array(0).GetType)
                toExcel(dt)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the same rule as the array overload: the first item's runtime type drives the
    ''' conversion, so an empty list is skipped.
    ''' </summary>
    Public Shared Sub toExcel(ByVal List As IList)
        If Not List Is Nothing Then
            If List.Count <> 0 Then
                Dim dt As DataTable = Common.ConvertData.toTable(List, List(0).GetType)
                toExcel(dt)
            End If
        End If
    End Sub
End Class
