''' <summary>
''' Opens dialogs for archive settings and for one definition's content, and adapts grids and data
''' tables to the configured definitions. For each name in DefineNames, a column whose definition
''' isUse reports as unused is dropped. Each remaining column gets its display text from
''' DefineByName. One shared bll instance serves every call.
''' </summary>
Public Class Define


    ''' <summary>
    ''' Because it is Shared, every static member uses this one instance for the lifetime of the
    ''' application domain.
    ''' </summary>
    Shared bll As New BLL.Other.Define
    ''' <summary>
    ''' 档案设置
    ''' </summary>
    Public Shared Sub SettingDefine()
        Using f As New frmDefineSetting
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Unlike EditDefineContent, this returns the form without showing or disposing it, so the
    ''' caller owns both.
    ''' </summary>
    Public Shared Function CreateEditForm(ByVal DefineId As String) As Form
        Dim f As New frmDefineContent(DefineId)
        Return f
    End Function
    ''' <summary>
    ''' 编辑某个档案的内容
    ''' </summary>
    Public Shared Sub EditDefineContent(ByVal DefineId As String)
        Using f As New frmDefineContent(DefineId)
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' For each name the column is removed before it is renamed, so ChangeHeader's Contains check
    ''' skips a column that was just dropped.
    ''' </summary>
    Public Shared Sub ChangeDataGridViewColumnByDefine(ByVal dg As DataGridView)
        For Each DefineName As String In Model.Constant.DefineId.DefineNames
            RemoveColumn(dg, DefineName)
            ChangeHeader(dg, DefineName)
        Next
    End Sub
    ''' <summary>
    ''' The same order applies here, and removal must look up the original name before the rename
    ''' replaces it.
    ''' </summary>
    Public Shared Sub ChangeDataColumnByDefine(ByVal dt As DataTable)
        For Each DefineName As String In Model.Constant.DefineId.DefineNames
            RemoveDataColumn(dt, DefineName)
            ChangeDataColumnName(dt, DefineName)
        Next
    End Sub

    Private Shared Sub ChangeHeader(ByVal dg As DataGridView, ByVal ColumnName As String)
        If dg.Columns.Contains(ColumnName) = False Then Exit Sub
        Dim DefineId As String = Model.Constant.DefineId.ToDefineId(ColumnName)
        ' Only HeaderText changes, so the column's Name stays as the original and later lookups by
        ' it still work.
        dg.Columns.Item(ColumnName).HeaderText = bll.DefineByName(DefineId, Nothing)
    End Sub
    Private Shared Sub ChangeDataColumnName(ByVal dt As DataTable, ByVal ColumnName As String)
        If dt.Columns.Contains(ColumnName) = False Then Exit Sub
        Dim DefineId As String = Model.Constant.DefineId.ToDefineId(ColumnName)
        Dim DefineName As String = bll.DefineByName(DefineId, Nothing)
        dt.Columns.Item(ColumnName).ColumnName = DefineName
        ' After the rename the column can only be found by its new name, so this lookup uses
        ' DefineName.
        dt.Columns(DefineName).Caption = DefineName
    End Sub
    Private Shared Sub RemoveColumn(ByVal dg As DataGridView, ByVal ColumnName As String)
        If dg.Columns.Contains(ColumnName) Then
            Dim DefineId As String = Model.Constant.DefineId.ToDefineId(ColumnName)
            ' A column is kept whenever isUse returns True, and a name with no matching column is
            ' ignored.
            If bll.isUse(DefineId) = False Then
                dg.Columns.Remove(ColumnName)
            End If
        End If
    End Sub
    Private Shared Sub RemoveDataColumn(ByVal dt As DataTable, ByVal ColumnName As String)
        If dt.Columns.Contains(ColumnName) Then
            Dim DefineId As String = Model.Constant.DefineId.ToDefineId(ColumnName)
            If bll.isUse(DefineId) = False Then
                dt.Columns.Remove(ColumnName)
            End If
        End If
    End Sub
End Class
