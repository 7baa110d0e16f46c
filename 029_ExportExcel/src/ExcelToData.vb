''' <summary>
''' 将Excel导入到DataTable
''' </summary>
Public Class ExcelToData
    ''' <summary>
    ''' Lets the user pick an .xls file and returns its Sheet1 contents. A cancelled dialog or a
    ''' caught exception makes the function return Nothing.
    ''' </summary>
    Public Shared Function toData() As DataTable
        Try
            Dim ofd As New OpenFileDialog
            ofd.Filter = "*.xls| *.xls"
            If ofd.ShowDialog = DialogResult.OK Then
                Return toData(ofd.FileName)
            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    ''' <summary>
    ''' 获取到数据到dataTable
    ''' </summary>
    Private Shared Function toData(ByVal Path As String) As DataTable
        Try
            ' Jet 4.0 with Excel 8.0 extended properties reads the .xls format, and the path is
            ' concatenated directly into the connection string.
            Dim strCon As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Path + ";Extended Properties=Excel 8.0"
            ' The OLE DB provider registered under System.Data.OleDb, as Common.DataBase reaches it.
            Dim factory As Data.Common.DbProviderFactory = Data.Common.DbProviderFactories.GetFactory("System.Data.OleDb")
            Dim cnt As Data.Common.DbConnection = factory.CreateConnection()
            cnt.ConnectionString = strCon

            Dim MyOleDbDataAdapter As Data.Common.DbDataAdapter = factory.CreateDataAdapter()
            ''''''Command对象'''''''
            Dim myOleDbCommand As Data.Common.DbCommand = factory.CreateCommand()
            myOleDbCommand.Connection = cnt
            ' Only the sheet named Sheet1 is read; a workbook without it raises an error that the
            ' Catch below handles.
            myOleDbCommand.CommandText = "select * from [Sheet1$]"
            MyOleDbDataAdapter.SelectCommand = myOleDbCommand
            Dim ds As New DataTable
            ' Fill opens the closed connection itself and closes it again, so no explicit Open is
            ' needed.
            MyOleDbDataAdapter.Fill(ds)
            Return ds
        Catch ex As Exception
            ' After the message is shown, the function returns Nothing.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
End Class
