' Saves and restores the column layout of a WinForms DataGridView (name, header, width, display
' order and visibility), keyed by a form id and a grid id. Create makes sure the storage table
' exists, through Dal.Upgrade, the first time it is called in the process. SaveDataGridViewSetting
' replaces one grid's stored rows with its current columns. SettingDataGridView reads those rows
' back through the Bll and rebuilds the grid's column order and appearance. Only the save path
' opens the shared connection itself.
Imports System.Windows.Forms
Imports DataGridSetting.Model

''' <summary>
''' 数据表格设置
''' </summary>
''' <remarks></remarks>
Public Class DataGridSetting
    ''' <summary>
    ''' Shared by all instances: once it is set, later Create calls skip the table check for the
    ''' rest of the process, even if that check failed.
    ''' </summary>
    Private Shared CheckTable As Boolean

    Public Shared Function Create() As DataGridSetting
        If CheckTable = False Then
            Dal.Upgrade.Create.UpgradeNew()
            CheckTable = True
        End If
        Return New DataGridSetting
    End Function

    ''' <summary>
    ''' 保存配置
    ''' </summary>
    ''' <param name="cFrmId">窗体标识</param>
    ''' <param name="cDataGridId">数据表格标识</param>
    ''' <param name="dg">DataGridView控件</param>
    ''' <remarks></remarks>
    Public Sub SaveDataGridViewSetting(ByVal cFrmId As String, ByVal cDataGridId As String, ByVal dg As DataGridView)
        ' The delete and the inserts share one transaction, so a failed insert keeps the saved layout.
        Dim cmd As Data.Common.DbCommand = Common.DataBase.DBProviderFactory.CreateCommand()
        cmd.Connection = Common.DataBase.Conn
        Try
            Common.DataBase.Conn.Open()
            ' The transaction is put on cmd, and cmd is handed to both Bll calls, so the delete
            ' and every insert run under it.
            cmd.Transaction = Common.DataBase.Conn.BeginTransaction()
            '先删除
            If Bll.DataGridSetting.Create.DeleteDataGridInfo(cFrmId, cDataGridId, cmd) = Common.ExecResult.Failure Then cmd.Transaction.Rollback() : Exit Sub
            '再保存
            Dim mdls As New DataGridInfoCollection
            Dim mdl As DataGridInfo
            ' Columns are read in collection order; DisplayIndex records their on-screen order
            ' separately.
            For Each Column As DataGridViewColumn In dg.Columns
                mdl = New DataGridInfo
                mdl.Nuke.A02_cFrmId = cFrmId
                mdl.Nuke.A03_cDataGridId = cDataGridId
                mdl.Nuke.A04_cColumnName = Column.Name
                mdl.Nuke.A05_cColumnHeader = Column.HeaderText
                mdl.Nuke.A06_iWidth = Column.Width
                mdl.Nuke.A07_iDisplayIndex = Column.DisplayIndex
                mdl.Nuke.A08_bShow = Column.Visible
                mdls.Add(mdl)
            Next
            ' Commits only when the insert reports Success; any other result rolls back the delete
            ' as well.
            If Bll.DataGridSetting.Create.InsertDataGridInfo(mdls, cmd) = Common.ExecResult.Success Then cmd.Transaction.Commit() Else cmd.Transaction.Rollback()
        Catch ex As Exception
            ' As in the Bll: a connection that can't open is shown, not thrown.
            Common.Debug.myMsg(ex.Message, "提示")
        Finally
            ' Also runs after the early Exit Sub on a failed delete, so the shared connection is
            ' closed on every path out of the Try.
            Common.DataBase.Conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 设置窗体
    ''' </summary>
    ''' <param name="cFrmId">窗体标识</param>
    ''' <param name="cDataGridId">数据表格标识</param>
    ''' <remarks></remarks>
    Public Sub SettingDataGridView(ByVal cFrmId As String, ByVal cDataGridId As String, ByVal dg As DataGridView)
        Try
            ' The rows arrive ordered by iDisplayIndex. Any failure here or below falls into the
            ' empty Catch, which leaves the grid as it stood at that moment.
            Dim mdls As Model.DataGridInfoCollection = Bll.DataGridSetting.Create.getDataGridInfo(cFrmId, cDataGridId)
            '【一】读取配置文件
            Dim clms As New Collections.ObjectModel.Collection(Of DataGridViewColumn)
            For Each mdl As DataGridInfo In mdls
                ' The lookup is by name; a saved column the grid no longer has comes back as
                ' Nothing and is skipped.
                Dim Column As DataGridViewColumn = dg.Columns(mdl.A04_cColumnName)
                '去除已经不存在的列
                If Column Is Nothing Then Continue For

                clms.Add(Column)
            Next '将排除不存在的列后的集合记为clms
            '将新添加的列记入clms
            For Each Column As DataGridViewColumn In dg.Columns
                ' Columns with no saved row go after the saved ones, in their current collection
                ' order. Example: saved order B then A, with grid columns A, B, C, gives clms B,
                ' A, C.
                Dim mdl As DataGridInfo = mdls.byColumnName(Column.Name)
                '添加新列
                If mdl Is Nothing Then
                    clms.Add(Column)
                End If
            Next
            '现在clms集合包含了当前表格所有列
            '【二】第一步：将表格所有列删除
            dg.Columns.Clear()
            '【三】按照配置插入各列
            For Each Column As DataGridViewColumn In clms
                ' The position in clms becomes the display index, so gaps in the stored
                ' iDisplayIndex values are closed up: B, A, C get 0, 1, 2.
                Column.DisplayIndex = clms.IndexOf(Column)
                dg.Columns.Add(Column)
                Dim mdl As DataGridInfo = mdls.byColumnName(Column.Name)
                ' New columns keep their own header, width and visibility; only columns with a
                ' saved row take the stored values.
                If mdl Is Nothing = False Then
                    Column.HeaderText = mdl.A05_cColumnHeader
                    Column.Width = mdl.A06_iWidth
                    Column.Visible = mdl.A08_bShow
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

End Class
