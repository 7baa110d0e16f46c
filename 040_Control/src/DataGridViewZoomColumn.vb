''' <summary>
''' A grid column whose cells are edited in a MyDataGridViewEditingControl with a zoom button.
''' The button raises ZoomClick and the end of a cell edit raises EndEdit, both with the column as
''' sender; the chooser then keeps the picked pair on Text and Value. Tag is a bag of settings.
''' </summary>
Public Class DataGridViewZoomColumn
    Inherits DataGridViewColumn

    Private WithEvents dgv As DataGridView
    Public Event EndEdit As EventHandler
    Public Event ZoomClick As EventHandler
    Public Property Text As String
    Public Property Value As Object
    Public Shadows Property Tag As New Hashtable

    Public Sub New()
        MyBase.New(New DataGridViewZoomCell)
    End Sub

    Protected Overrides Sub OnDataGridViewChanged()
        MyBase.OnDataGridViewChanged()
        dgv = DataGridView
    End Sub

    Private Sub dgv_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgv.CellEndEdit
        ' A column the template took out keeps its old Index on Mono, so the column itself is compared.
        If dgv.Columns(e.ColumnIndex) Is Me Then RaiseEvent EndEdit(Me, EventArgs.Empty)
    End Sub

    Friend Sub OnZoomClick()
        ' The typed text goes into the cell first, so the chooser filters by it.
        If DataGridView IsNot Nothing AndAlso DataGridView.IsCurrentCellInEditMode Then DataGridView.CommitEdit(DataGridViewDataErrorContexts.Commit)
        RaiseEvent ZoomClick(Me, EventArgs.Empty)
    End Sub
End Class

''' <summary>A grid column edited as a date, typed or picked from the calendar.</summary>
Public Class DataGridViewDateColumn
    Inherits DataGridViewColumn

    Public Sub New()
        MyBase.New(New DataGridViewZoomCell)
    End Sub
End Class

''' <summary>The cell of both columns above; the editor takes its kind from the column.</summary>
Public Class DataGridViewZoomCell
    Inherits DataGridViewTextBoxCell

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(MyDataGridViewEditingControl)
        End Get
    End Property

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' Mono's text-box cell would put its own TextBox editor in place of this one.
        If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        Dim ec As MyDataGridViewEditingControl = TryCast(DataGridView.EditingControl, MyDataGridViewEditingControl)
        If ec Is Nothing Then Return
        ec.Column = OwningColumn
        ec.Caption = ""
        ec.TextBoxType = If(TypeOf OwningColumn Is DataGridViewDateColumn, TextBoxType.TypeTime, TextBoxType.TypeZoom)
        ec.Text = Convert.ToString(initialFormattedValue)
        ec.EditingControlValueChanged = False
    End Sub
End Class

''' <summary>The cell editor: a MyTextBox hosted in the grid.</summary>
Public Class MyDataGridViewEditingControl
    Inherits MyTextBox
    Implements IDataGridViewEditingControl

    Friend Column As DataGridViewColumn
    Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
    Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
    Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged

    Public Sub New()
        BorderStyle = Windows.Forms.BorderStyle.None
    End Sub

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Text
        End Get
        Set(ByVal value As Object)
            Text = Convert.ToString(value)
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursors.IBeam
        End Get
    End Property

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Font = dataGridViewCellStyle.Font
        BackColor = dataGridViewCellStyle.BackColor
        txt.BackColor = dataGridViewCellStyle.BackColor
        txt.ForeColor = dataGridViewCellStyle.ForeColor
    End Sub

    Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.Delete
                Return True
        End Select
        Return Not dataGridViewWantsInputKey
    End Function

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Text
    End Function

    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        If selectAll Then txt.SelectAll() Else txt.SelectionStart = txt.TextLength
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        EditingControlValueChanged = True
        If EditingControlDataGridView IsNot Nothing Then EditingControlDataGridView.NotifyCurrentCellDirty(True)
    End Sub

    ' The grid focuses the editor itself (not the shadowing Focus), and Mono hands the focus on to no child: the
    ' text box takes it, so typed keys reach the cell.
    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        If Not txt.Focused Then txt.Focus()
    End Sub

    Protected Overrides Sub OnZoomClick()
        Dim col As DataGridViewZoomColumn = TryCast(Column, DataGridViewZoomColumn)
        If col IsNot Nothing Then col.OnZoomClick() Else MyBase.OnZoomClick()
    End Sub
End Class
