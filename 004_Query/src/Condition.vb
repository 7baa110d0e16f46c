''' <summary>
''' One row of the query dialog's second page: relation to the row above (并且/或者), field,
''' comparison and value.
''' </summary>
Friend Class Condition
    Inherits UserControl

    ''' <summary>
    ''' Raised from cboField's SelectedIndexChanged with this row as sender, so the owner learns
    ''' which row's field changed.
    ''' </summary>
    Public Event CurrentFieldChanged(ByVal sender As Object, ByVal e As EventArgs)

    Friend WithEvents cboRelation As New ComboBox
    Friend WithEvents cboField As New ComboBox
    Friend WithEvents cboCompare As New ComboBox
    Friend WithEvents txtValue As New Control.MyTextBox

    Public Sub New()
        Me.Height = 27
        ' All three lists use DropDownList, so only listed items can be chosen and no text can be
        ' typed.
        For Each c As ComboBox In New ComboBox() {cboRelation, cboField, cboCompare}
            c.DropDownStyle = ComboBoxStyle.DropDownList
        Next
        cboRelation.Items.AddRange(New Object() {"并且", "或者"})
        cboCompare.Items.AddRange(New Object() {"=", "<>", ">", ">=", "<", "<=", "包含"})
        ' Controls sit left to right at x 3, 66, 189 and 252, each 3 pixels past the previous
        ' right edge (3+60=63, plus 3 gives 66).
        cboRelation.SetBounds(3, 3, 60, 21)
        cboField.SetBounds(66, 3, 120, 21)
        cboCompare.SetBounds(189, 3, 60, 21)
        txtValue.SetBounds(252, 3, 150, 21)
        Me.Controls.AddRange(New Windows.Forms.Control() {cboRelation, cboField, cboCompare, txtValue})
    End Sub

    ''' <summary>
    ''' Reads and writes the value box's TextBoxType directly; the row keeps no copy of its own.
    ''' </summary>
    Public Property TextBoxType() As Control.TextBoxType
        Get
            Return txtValue.TextBoxType
        End Get
        Set(ByVal value As Control.TextBoxType)
            txtValue.TextBoxType = value
        End Set
    End Property

    Private Sub cboField_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboField.SelectedIndexChanged
        RaiseEvent CurrentFieldChanged(Me, e)
    End Sub
End Class

Friend Class ConditionCollection
    Inherits System.Collections.ObjectModel.Collection(Of Condition)

    ''' <summary>
    ''' A new collection ordered by the rows' Top, top row first when bAsc.
    ''' </summary>
    Public Function Sort_byTop(ByVal bAsc As Boolean) As ConditionCollection
        ' This collection is left unchanged; a new one holding the same row controls is returned.
        Dim cs As New ConditionCollection
        Dim l As New List(Of Condition)(Me)
        ' For bAsc False the comparison swaps operands, so rows with Top 0, 27 and 54 come back as
        ' 54, 27, 0.
        l.Sort(Function(a, b) IIf(bAsc, a.Top.CompareTo(b.Top), b.Top.CompareTo(a.Top)))
        For Each c As Condition In l
            cs.Add(c)
        Next
        Return cs
    End Function
End Class
