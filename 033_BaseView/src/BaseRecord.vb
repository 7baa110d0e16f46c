' Edits the list of one base-record type in a grid whose data source is a shared collection of
' records; the type string given to the constructor picks both the list and the window caption. On
' load the tool strip buttons are shown, two grid columns are bound, and the list is loaded. Rows
' are saved one at a time when a cell edit ends. Deleting goes to the store first and then reloads
' the list. Print preview and Excel export both work from a table built from the current grid
' collection.
Imports Common
Imports Print
Imports ExportExcel
Imports Variable
Class BaseRecord
    Sub New(ByVal cBaseRecordType As String)
        '此调用是设计器需要的。
        InitializeComponent()
        '在 InitializeComponent() 调用之后添加任何初始化。
        Me.BaseRecordType = cBaseRecordType
    End Sub
    ''' <summary>
    ''' The setter also sets the window caption from the type's display name, so the constructor's
    ''' assignment titles the form.
    ''' </summary>
    Protected Property BaseRecordType() As String
        Get
            Return Me._BaseRecordType
        End Get
        Set(ByVal value As String)
            Me._BaseRecordType = value
            Me.Text = Model.Constant.BaseRecordType.getBaseRecordTypeName(value)
        End Set
    End Property
    Private _BaseRecordType As String
    Private Sub IniToolStrip()
        With Me.TS
            .T01_PrintPreview.Visible = True
            .T02_Export.Visible = True
            With .TDefine1
                .Visible = True
                .Text = "增行"
            End With
            With .TDefine2
                .Visible = True
                .Text = "插行"
            End With
            With .TDefine3
                .Visible = True
                .Text = "删行"
            End With
            .T20_Refresh.Visible = True
            .T21_Exit.Visible = True
        End With
    End Sub
    Private Sub IniDataGridViewColumn()
        ' With automatic columns off, the grid shows only its designer columns, and these two take
        ' their bound property names from PN.
        Me.dg1.AutoGenerateColumns = False
        Dim PN As Model.Base.BaseRecord.Info.PropertyName = Model.Base.BaseRecord.Info.PN()
        With Me
            .colCode.DataPropertyName = PN.A03_cCode
            .colName.DataPropertyName = PN.A04_cName
        End With

    End Sub
    Private Sub RefreshData()
        Try
            Dim BLL As New BLL.Base.BaseRecord
            Dim InfoCollection As Model.Base.BaseRecord.InfoCollection
            ' Warehouse and wage-type lists are fetched through DataPower with the logged-in user
            ' name, while every other type loads its list from the business layer.
            Select Case BaseRecordType
                Case Model.Constant.BaseRecordType.A01_仓库档案
                    InfoCollection = DataPower.Power.Create().getWareHouse(User.LoginInfo.UserName)
                Case Model.Constant.BaseRecordType.A04_工资类别
                    InfoCollection = DataPower.Power.Create().getWageType(User.LoginInfo.UserName)
                Case Else
                    InfoCollection = BLL.getInfoCollection(BaseRecordType)
            End Select
            ' An empty list gets one blank row tagged with this record type, so the grid still
            ' offers a row to type into.
            If InfoCollection.Count = 0 Then
                Dim Info As New Model.Base.BaseRecord.Info
                Info.A02_cBaseRecordType = BaseRecordType
                InfoCollection.Add(Info)
            End If
            Me.dg1.DataSource = InfoCollection
        Catch ex As Exception
            ' On a load error only the message is shown, and the grid keeps whatever data source
            ' it had.
            myMsg(ex.Message, "提示")
        End Try
    End Sub
    Private Sub WareHouse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniToolStrip()
        IniDataGridViewColumn()
        RefreshData()
    End Sub
    ''' <summary>
    ''' Converts the grid's collection to a table and renames its columns from property names to the
    ''' names PM gives, for print preview and export.
    ''' </summary>
    Private Function getTable() As DataTable
        Dim InfoCollection As Model.Base.BaseRecord.InfoCollection = Me.dg1.DataSource
        Dim Table As DataTable = Global.Common.ConvertData.toTable(InfoCollection, GetType(Model.Base.BaseRecord.Info))
        PropertyName.PropertyName.ChangeDataColumnName(Table.Columns, Model.Base.BaseRecord.Info.PN(), Model.Base.BaseRecord.Info.PM())
        Return Table
    End Function
    Private Sub TS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TS.ItemClicked
        ' Commits any open cell edit first, so the collection holds the typed value before a
        ' button acts on it.
        Me.dg1.EndEdit()
        Select Case e.ClickedItem.Name
            Case Me.TS.T01_PrintPreview.Name
                If Me.dg1.RowCount = 0 Then myMsg("没有数据", "提示") : Exit Sub
                Try
                    ' Each record type gets its own print layout key, for example type X gives the
                    ' form's full type name followed by "_X".
                    Dim PrintName As String = Me.GetType().ToString & "_" & BaseRecordType
                    Preview.Begin(PrintName, Nothing, getTable())
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.T02_Export.Name
                If Me.dg1.RowCount = 0 Then myMsg("没有数据", "提示") : Exit Sub
                Try
                    DataToExcel.toExcel(getTable())
                Catch ex As Exception
                    myMsg(ex.Message, "提示")
                End Try
            Case Me.TS.TDefine1.Name
                ' The appended row is only in memory until CellEndEdit finds both code and name
                ' filled.
                Dim InfoCollection As Model.Base.BaseRecord.InfoCollection = Me.dg1.DataSource
                Dim Info As New Model.Base.BaseRecord.Info
                Info.A02_cBaseRecordType = BaseRecordType
                InfoCollection.Add(Info)
                Me.dg1.RebindDataSource()
            Case Me.TS.TDefine2.Name
                If Not Me.dg1.CurrentRow Is Nothing Then
                    Dim InfoCollection As Model.Base.BaseRecord.InfoCollection = Me.dg1.DataSource
                    Dim Info As New Model.Base.BaseRecord.Info
                    Info.A02_cBaseRecordType = BaseRecordType
                    ' Inserting at the current index puts the blank row above the current one.
                    InfoCollection.Insert(Me.dg1.CurrentRow.Index, Info)
                    Me.dg1.RebindDataSource()
                End If
            Case Me.TS.TDefine3.Name
                If Not Me.dg1.CurrentRow Is Nothing Then
                    If Speer("确认要删除该行", "提示") = MsgBoxResult.Yes Then
                        Dim BLL As New BLL.Base.BaseRecord
                        Dim Info As Model.Base.BaseRecord.Info = Me.dg1.CurrentRow.DataBoundItem
                        ' The local row is removed and the list reloaded only when the store
                        ' reports success, so a failed delete leaves the grid unchanged.
                        If BLL.Delete(BaseRecordType, Info.A03_cCode) = ExecResult.Success Then
                            Dim InfoCollection As Model.Base.BaseRecord.InfoCollection = Me.dg1.DataSource
                            InfoCollection.Remove(Info)
                            RefreshData()
                        End If
                    End If
                End If
            Case Me.TS.T20_Refresh.Name
                RefreshData()
            Case Me.TS.T21_Exit.Name
                Me.Close()
        End Select
    End Sub
    Protected Overloads Overrides Sub OnClosed(ByVal e As System.EventArgs)
        MyBase.OnClosed(e)
        ' Commits a pending cell edit before the tab named by the form's Tag is closed.
        Me.dg1.EndEdit()
        Global.Common.Logic.CloseTabByMsg(CStr(Me.Tag))
    End Sub
    Private Sub dg1_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dg1.CellBeginEdit
        Dim Column As DataGridViewColumn = Me.dg1.Columns(e.ColumnIndex)
        ' Once the row's code exists in the store, editing it is cancelled, so a saved row's code
        ' is fixed while a new row's code stays editable. Each check reloads the whole list.
        If Column Is Me.colCode Then
            Dim Info As Model.Base.BaseRecord.Info = Me.dg1.CurrentRow.DataBoundItem
            Dim BLL As New BLL.Base.BaseRecord
            If Not BLL.getInfoCollection(BaseRecordType).byCode(Info.A03_cCode) Is Nothing Then
                e.Cancel = True
            End If
        End If
    End Sub
    Private Sub dg1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dg1.CellEndEdit
        Dim Info As Model.Base.BaseRecord.Info = CType(Me.dg1.CurrentRow.DataBoundItem, Model.Base.BaseRecord.Info)
        ' A row is saved only when both code and name are non-blank; Trim of Nothing gives an
        ' empty string, so unset fields also stop here.
        If Trim(Info.A03_cCode) = "" Or Trim(Info.A04_cName) = "" Then Exit Sub
        Dim BLL As New BLL.Base.BaseRecord
        Dim InfoCollection As Model.Base.BaseRecord.InfoCollection = BLL.getInfoCollection(BaseRecordType)
        ' A code stored for this same record means update, and a code stored for another record is
        ' refused. Otherwise the row is inserted and takes the highest id as its own.
        Dim Stored As Model.Base.BaseRecord.Info = InfoCollection.byCode(Info.A03_cCode)
        If Not Stored Is Nothing Then
            If Stored.A01_Id = Info.A01_Id Then
                BLL.Update(Info)
            Else
                myMsg("编码已存在", "提示")
                ' Clearing the code and repainting the row makes the user enter another code, and
                ' nothing is saved.
                Info.A03_cCode = Nothing
                Me.dg1.InvalidateRow(e.RowIndex)
            End If
        Else
            If BLL.Insert(Info) = ExecResult.Success Then
                ' Giving the row its stored id lets a later edit match Stored.A01_Id and go to
                ' Update instead of being refused as a duplicate code.
                Info.A01_Id = DAL.Base.BaseRecord.BaseRecord.Create().getMaxId(Nothing)
            End If
        End If
    End Sub
End Class
