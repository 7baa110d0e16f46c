' Shows a modal dialog where the user picks rows from a DataTable, either filtered by a value
' across the given fields or arranged by grade information. Each public call builds a new dialog,
' sets the base button's visibility from the stored flag, shows it and returns the picked rows.
' The dialog's setting and save events are passed on through this class's own events, so handlers
' must be attached before a call. Delegates declares the handler signatures those events use.
Imports System.Collections.ObjectModel

Public Class Choose

    ''' <summary>
    ''' Sets the visibility of the dialog's base button and stays False when the parameterless
    ''' constructor is used.
    ''' </summary>
    Private bShowBase As Boolean

    Public Sub New()
    End Sub

    ''' <summary>
    ''' 基准方式
    ''' </summary>
    Public Sub New(ByVal bShowBase As String)
        ' The String argument is converted to Boolean on assignment, so it must read as a Boolean
        ' value such as "True" or "False".
        Me.bShowBase = bShowBase
    End Sub


#Region "根据字段或表达式条件选择"
    Public Function ChooseRows(ByVal dt As DataTable, ByVal FilterValue As String, ByVal ParamArray FilterFields() As String) As Collection(Of DataRow)
        ' Each call replaces the previous dialog, and the WithEvents field moves the Handles
        ' bindings to the new instance.
        frmChoose = New frmChoose(dt, FilterValue, FilterFields)
        frmChoose.TbtnBase.Visible = bShowBase
        Return ChooseRows()
    End Function

    Public Function ChooseRow(ByVal dt As DataTable, ByVal FilterValue As String, ByVal ParamArray FilterFields() As String) As DataRow
        With ChooseRows(dt, FilterValue, FilterFields)
            ' A nonzero Count counts as True. When nothing was picked, the function ends without a
            ' Return and so gives Nothing.
            If .Count Then
                Return .Item(0)
            Else
            End If
        End With
    End Function

    Public Function ChooseRows(ByVal GradeInfos As Control.MyTreeView.GradeInfoCollection, ByVal dt As DataTable, ByVal GradeCodeField As String, ByVal FilterValue As String, ByVal ParamArray FilterFields() As String) As Collection(Of DataRow)
        ' The grade overload builds the dialog with grade information and the field holding each
        ' row's grade code.
        frmChoose = New frmChoose(GradeInfos, dt, GradeCodeField, FilterValue, FilterFields)
        frmChoose.TbtnBase.Visible = bShowBase
        Return ChooseRows()
    End Function

    Public Function ChooseRow(ByVal GradeInfos As Control.MyTreeView.GradeInfoCollection, ByVal dt As DataTable, ByVal GradeCodeField As String, ByVal FilterValue As String, ByVal ParamArray FilterFields() As String) As DataRow
        With ChooseRows(GradeInfos, dt, GradeCodeField, FilterValue, FilterFields)
            If .Count Then
                Return .Item(0)
            Else
            End If
        End With
    End Function

    Private WithEvents frmChoose As frmChoose


    Public Event BaseClick As EventHandler
    Public Event SettingForm As Delegates.OperateFormHandler
    Public Event SettingDataGridView As Delegates.OperateDataGridViewHandler
    Public Event SaveFormSetting As Delegates.OperateFormHandler
    Public Event SaveDataGridViewSetting As Delegates.OperateDataGridViewHandler

    Private Sub frmChoose_SaveFormSetting(ByVal frm As System.Windows.Forms.Form) Handles frmChoose.SaveFormSetting
        ' Forwards the dialog itself rather than the received argument.
        RaiseEvent SaveFormSetting(frmChoose)
    End Sub

    Private Sub frmChoose_SaveDataGridViewSetting(ByVal dg As System.Windows.Forms.DataGridView) Handles frmChoose.SaveDataGridViewSetting
        ' Forwards the dialog's dg1 grid rather than the received argument.
        RaiseEvent SaveDataGridViewSetting(frmChoose.dg1)
    End Sub


    Private Sub frmChoose_DoSettingForm(ByVal frm As System.Windows.Forms.Form) Handles frmChoose.DoSettingForm
        RaiseEvent SettingForm(frm)
    End Sub
    Private Sub frmChoose_DoSettingDataGridView(ByVal dg As System.Windows.Forms.DataGridView) Handles frmChoose.DoSettingDataGridView
        RaiseEvent SettingDataGridView(dg)
    End Sub
    Private Sub frmChoose_DoBaseClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmChoose.DoBaseClick
        ' Closing the form ends the ShowDialog call in ChooseRows, and BaseClick is raised after
        ' that close request.
        frmChoose.Close()
        RaiseEvent BaseClick(sender, e)
    End Sub

    Protected Function ChooseRows() As Collection(Of DataRow)
        ' A closed modal dialog is only hidden, so it is disposed once its result is read.
        Try
            ' SelectedRows is returned only for an OK result. Any other result gives a new empty
            ' collection.
            If frmChoose.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Return frmChoose.SelectedRows
            Else
                Return New Collection(Of DataRow)
            End If
        Finally
            frmChoose.Dispose()
        End Try
    End Function
#End Region

End Class

Public Class Delegates
    ''' <summary>
    ''' These are the signatures for the form and grid setting events that Choose raises.
    ''' </summary>
    Public Delegate Sub OperateFormHandler(ByVal frm As System.Windows.Forms.Form)
    Public Delegate Sub OperateDataGridViewHandler(ByVal dg As System.Windows.Forms.DataGridView)

End Class
