''' <summary>
''' One field of the query dialog's first page: a caption and a from/to pair of text boxes
''' (bType = True), or a caption and one text box (bType = False).
''' </summary>
Friend Class MyTextBox
    Inherits UserControl

    Friend WithEvents lbl1 As New Label
    Friend WithEvents txt1 As New Control.MyTextBox
    Friend WithEvents lbl2 As New Label
    Friend WithEvents txt2 As New Control.MyTextBox

    Public Sub New()
        Me.Height = 27
        Me.Width = 400
        lbl1.AutoSize = False
        lbl1.TextAlign = ContentAlignment.MiddleLeft
        lbl1.SetBounds(3, 3, 90, 21)
        txt1.SetBounds(95, 3, 135, 21)
        lbl2.Text = "至"
        lbl2.AutoSize = False
        lbl2.TextAlign = ContentAlignment.MiddleCenter
        lbl2.SetBounds(232, 3, 20, 21)
        txt2.SetBounds(255, 3, 135, 21)
        Me.Controls.AddRange(New Windows.Forms.Control() {lbl1, txt1, lbl2, txt2})
    End Sub

    Public Property Caption() As String
        Get
            Return lbl1.Text
        End Get
        Set(ByVal value As String)
            lbl1.Text = value
        End Set
    End Property

    Private _TextBoxType As Control.TextBoxType
    Public Property TextBoxType() As Control.TextBoxType
        Get
            Return _TextBoxType
        End Get
        Set(ByVal value As Control.TextBoxType)
            _TextBoxType = value
            txt1.TextBoxType = value
            txt2.TextBoxType = value
        End Set
    End Property

    Private _bType As Boolean = True
    ''' <summary>
    ''' True: a range (from, to); False: a single value, the second box is hidden.
    ''' </summary>
    Public Property bType() As Boolean
        Get
            Return _bType
        End Get
        Set(ByVal value As Boolean)
            _bType = value
            lbl2.Visible = value
            txt2.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' A new box with the same name, caption, type and values.
    ''' </summary>
    Public Function Clone() As MyTextBox
        Dim t As New MyTextBox
        t.Name = Me.Name
        t.Caption = Me.Caption
        t.TextBoxType = Me.TextBoxType
        t.bType = Me.bType
        t.txt1.Text = Me.txt1.Text
        t.txt2.Text = Me.txt2.Text
        Return t
    End Function
End Class

Friend Class MyTextBoxCollection
    Inherits System.Collections.ObjectModel.Collection(Of MyTextBox)

    ''' <summary>
    ''' The box of a field, ignoring case; Nothing when there is none.
    ''' </summary>
    Public ReadOnly Property byName(ByVal Name As String) As MyTextBox
        Get
            For Each t As MyTextBox In Me
                If t.Name.ToLower = Name.ToLower Then Return t
            Next
            Return Nothing
        End Get
    End Property
End Class
