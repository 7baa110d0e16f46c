''' <summary>
''' Answers, as a user would, the modal dialogs a job opens (file dialogs, message boxes, the
''' program's own dialogs) while the job waits in ShowDialog: each step is tried on the dialog on
''' top and counts as done when it returns True. Messages shown by message boxes are kept.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Private ReadOnly Steps As New Queue(Of Func(Of Form, Boolean))
    Private WithEvents Tmr As New Windows.Forms.Timer With {.Interval = 100}
    Public ReadOnly Messages As New List(Of String)
    Private Seen As Form, SeenAt As Date

    Public Sub New(ByVal ParamArray answers() As Func(Of Form, Boolean))
        For Each a In answers
            Steps.Enqueue(a)
        Next
        Tmr.Start()
    End Sub

    Private Pending As Boolean

    Private Sub Tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Tmr.Tick
        Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If top Is Nothing OrElse Pending OrElse Not top.IsHandleCreated Then Return
        ' A file dialog lists its folder on a thread of its own; it is answered once that is done.
        If top IsNot Seen Then Seen = top : SeenAt = Date.Now
        If top.GetType.Name = "DialogForm" AndAlso Date.Now < SeenAt.AddSeconds(1.5) Then Return
        ' Mono fires no tick while a tick handler runs, so the answer runs from the message loop and
        ' the timer goes on ticking inside a dialog that the answer opens.
        Pending = True
        top.BeginInvoke(New Action(Sub() Answer(top)))
    End Sub

    Private Sub Answer(ByVal top As Form)
        Pending = False
        If top.GetType.Name = "MessageBoxForm" Then
            Messages.Add(CStr(top.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(top)))
        End If
        If Steps.Count > 0 Then
            ' Taken before it runs, as it may wait in a dialog it opens; put back if top is not its dialog.
            Dim s As Func(Of Form, Boolean) = Steps.Dequeue()
            If s(top) Then Return
            Dim rest = Steps.ToArray()
            Steps.Clear()
            Steps.Enqueue(s)
            For Each r In rest
                Steps.Enqueue(r)
            Next
        End If
        If top.GetType.Name = "MessageBoxForm" Then Click(top, "OK", "Yes")
    End Sub

    ''' <summary>A file dialog: types the path as its file name and presses Save or Open.</summary>
    Public Shared Function FileName(ByVal path As String) As Func(Of Form, Boolean)
        Return Function(f)
                   Dim cbo As ComboBox = f.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   If cbo Is Nothing Then Return False
                   cbo.Text = path
                   Return Click(f, "Save", "Open")
               End Function
    End Function

    ''' <summary>The program's own dialog of type T: act on it.</summary>
    Public Shared Function Form(Of T As Form)(ByVal act As Action(Of T)) As Func(Of Form, Boolean)
        Return Function(f)
                   If Not TypeOf f Is T Then Return False
                   act(CType(f, T))
                   Return True
               End Function
    End Function

    ''' <summary>The program's own (Friend) dialog named name: act on it.</summary>
    Public Shared Function Named(ByVal name As String, ByVal act As Action(Of Form)) As Func(Of Form, Boolean)
        Return Function(f)
                   If f.Name <> name Then Return False
                   act(f)
                   Return True
               End Function
    End Function

    ''' <summary>The control named name on f (a grid, a text box, ...).</summary>
    Public Shared Function Find(Of T As Windows.Forms.Control)(ByVal f As Windows.Forms.Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).First, T)
    End Function

    ''' <summary>Clicks the toolbar button named item on the tool strip named strip, as the mouse does.</summary>
    Public Shared Sub ClickItem(ByVal f As Windows.Forms.Control, ByVal strip As String, ByVal item As String)
        Dim ts As ToolStrip = Find(Of ToolStrip)(f, strip)
        GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(ts, New Object() {New ToolStripItemClickedEventArgs(ts.Items(item))})
    End Sub

    ''' <summary>Presses the first button of f whose text is one of texts.</summary>
    Public Shared Function Click(ByVal f As Windows.Forms.Control, ByVal ParamArray texts() As String) As Boolean
        For Each c As Windows.Forms.Control In f.Controls
            If TypeOf c Is Button AndAlso texts.Contains(c.Text.Replace("&", "")) Then
                CType(c, Button).PerformClick()
                Return True
            End If
            If Click(c, texts) Then Return True
        Next
        Return False
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Tmr.Stop()
        Tmr.Dispose()
    End Sub
End Class
