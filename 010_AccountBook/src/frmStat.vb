' A dialog that lets the user choose which columns of a source table to group by and which to sum,
' and whether to add subtotal and grand-total rows. The constructor copies the column schema into
' two checkbox grids and two combo boxes. Non-numeric columns go to the group grid unticked, and
' numeric columns go to the total grid already ticked. Once the dialog returns OK, the caller
' reads the choices back through the read-only properties.
Imports Common
Friend Class frmStat

    ''' <summary>
    ''' Only the column schema is read, never the rows. The empty table created here is replaced in
    ''' the constructor.
    ''' </summary>
    Private dtCols As New DataTable

    Public Sub New(ByVal dtCols As DataTable)
        InitializeComponent()
        ' This must be assigned before ShowData runs, because ShowData reads its columns.
        Me.dtCols = dtCols
        IniDataGridView()
        ShowData()
    End Sub

    Public ReadOnly Property GroupFields() As StringCollection
        Get
            Dim fields As StringCollection = New StringCollection

            ' This reads the underlying table rather than the view, so it sees every row
            ' regardless of any view sort or filter.
            Dim dt As DataTable = CType(dgGroupField.DataSource, DataView).Table

            Dim drField As DataRow
            For Each drField In dt.Rows
                ' Group rows start with no 选择 value, so a row counts only if the user ticked it or
                ' used select-all.
                If ConvertData.tostr(drField("选择"), True).ToLower = "true".ToLower Then
                    fields.Add(New String() {ConvertData.tostr(drField("列名"), True)})
                End If
            Next

            Return fields
        End Get
    End Property

    Public ReadOnly Property TotalFields() As StringCollection
        Get
            Dim fields As StringCollection = New StringCollection

            ' This works like GroupFields but over the numeric columns, which all start ticked.
            Dim dt As DataTable = CType(dgTotalField.DataSource, DataView).Table

            Dim drField As DataRow
            For Each drField In dt.Rows
                If ConvertData.tostr(drField("选择"), True).ToLower = "true".ToLower Then
                    fields.Add(New String() {ConvertData.tostr(drField("列名"), True)})
                End If
            Next

            Return fields
        End Get
    End Property

    Public ReadOnly Property bMinTotalRow() As Boolean
        Get
            Return chkMinTotal.Checked
        End Get
    End Property

    Public ReadOnly Property MinTotalField() As String
        Get
            Return cboMinTotalField.Text
        End Get
    End Property

    Public ReadOnly Property bTotalRow() As Boolean
        Get
            Return chkTotal.Checked
        End Get
    End Property

    Public ReadOnly Property TotalField() As String
        Get
            Return cboTotalField.Text
        End Get
    End Property

    ''' <summary>
    ''' Each grid gets its own fresh table, so ticks in one grid cannot affect the other.
    ''' </summary>
    Private Function getTable() As DataTable
        Dim dtGroup As New DataTable
        dtGroup.Columns.Add("列名")
        dtGroup.Columns.Add("选择", GetType(Boolean))

        Return dtGroup
    End Function

    Private Sub IniDataGridView()
        dgGroupField.AllowUserToAddRows = False
        dgGroupField.AllowUserToDeleteRows = False
        ' The name column is locked, which leaves the checkbox as the only editable cell.
        cl_列名.ReadOnly = True
        Dim col As DataGridViewColumn
        For Each col In dgGroupField.Columns
            ' Disabling sorting keeps the grid rows in the source table's column order.
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        dgTotalField.AllowUserToAddRows = False
        dgTotalField.AllowUserToDeleteRows = False
        cl_列名2.ReadOnly = True
        For Each col In dgTotalField.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub

    Private Sub ShowData()
        Dim dtGroup As DataTable = getTable()
        Dim drGroup As DataRow

        For Each col As DataColumn In dtCols.Columns
            ' Each source column lands in exactly one of the two grids, depending on whether
            ' Functions.isNumberColumn classifies it as numeric.
            If Not Functions.isNumberColumn(col) Then
                drGroup = dtGroup.NewRow
                drGroup("列名") = col.ColumnName
                dtGroup.Rows.Add(drGroup)
            End If
        Next

        dgGroupField.DataSource = dtGroup.DefaultView

        dtGroup = getTable()
        For Each col As DataColumn In dtCols.Columns
            If Functions.isNumberColumn(col) Then
                drGroup = dtGroup.NewRow
                drGroup("列名") = col.ColumnName
                drGroup("选择") = True
                dtGroup.Rows.Add(drGroup)
            End If
        Next

        dgTotalField.DataSource = dtGroup.DefaultView

        ' DropDownList limits Text to one of the listed column names, so MinTotalField and
        ' TotalField cannot hold free text.
        Me.cboMinTotalField.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboMinTotalField.Items.Clear()
        For Each col As DataColumn In dtCols.Columns
            ' Only String-typed columns are offered as subtotal or total label fields.
            If col.DataType Is GetType(String) Then
                Me.cboMinTotalField.Items.Add(col.ColumnName)
            End If
        Next

        ' Setting SelectedIndex to 0 on an empty list would throw. When no string column exists,
        ' Text stays empty instead.
        If Me.cboMinTotalField.Items.Count <> 0 Then Me.cboMinTotalField.SelectedIndex = 0

        Me.cboTotalField.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboTotalField.Items.Clear()
        For Each col As DataColumn In dtCols.Columns
            If col.DataType Is GetType(String) Then
                Me.cboTotalField.Items.Add(col.ColumnName)
            End If
        Next

        If Me.cboTotalField.Items.Count <> 0 Then Me.cboTotalField.SelectedIndex = 0
    End Sub

    Private Sub btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectNo2.Click, btnSelectAll2.Click, btnSelectNo.Click, btnSelectAll.Click
        ' The sender is late-bound, so one handler routes all four select buttons by control name.
        Select Case sender.name
            Case btnSelectAll.Name
                Dim drvg As DataView = dgGroupField.DataSource
                For i = 0 To drvg.Count - 1
                    ' The change is written to the underlying DataRow, and the bound grid
                    ' refreshes from it.
                    Dim dr As DataRow = drvg(i).Row
                    dr("选择") = True
                Next
            Case btnSelectNo.Name
                Dim drvg As DataView = dgGroupField.DataSource
                For i = 0 To drvg.Count - 1
                    Dim dr As DataRow = drvg(i).Row
                    dr("选择") = False
                Next
            Case btnSelectAll2.Name
                Dim drvg As DataView = dgTotalField.DataSource
                For i = 0 To drvg.Count - 1
                    Dim dr As DataRow = drvg(i).Row
                    dr("选择") = True
                Next
            Case btnSelectNo2.Name
                Dim drvg As DataView = dgTotalField.DataSource
                For i = 0 To drvg.Count - 1
                    Dim dr As DataRow = drvg(i).Row
                    dr("选择") = False
                Next
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' This commits a checkbox cell that is still in edit mode, so the field properties see the
        ' user's last click.
        dgGroupField.EndEdit()
        dgTotalField.EndEdit()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' DialogResult is not set to OK here, so the caller can treat this close as a cancel.
        Me.Close()
    End Sub

    Private Sub frmStat_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

    End Sub
End Class
