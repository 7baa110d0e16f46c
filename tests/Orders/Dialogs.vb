''' <summary>
''' Answers the modal windows a job opens (message boxes, InputBox, the parts' own dialogs) from a
''' timer on the UI thread: each step is handed the topmost open window and returns True once it has
''' dealt with it, False while that window is not its own yet.
''' </summary>
Friend Module Dialogs
    ''' <summary>runs the job and gives the number of steps taken</summary>
    Public Function Answer(ByVal job As Action, ByVal ParamArray steps() As Func(Of Form, Boolean)) As Integer
        Dim i As Integer = 0, pending As Boolean
        Using t As New Timer With {.Interval = 100}
            ' Mono fires no tick while a tick handler runs, so each step runs from the message loop
            ' and the timer goes on ticking inside the window the step opens.
            AddHandler t.Tick, Sub()
                                   Dim top As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                   If top Is Nothing OrElse i >= steps.Length OrElse pending Then Return
                                   pending = True
                                   top.BeginInvoke(Sub()
                                                       pending = False
                                                       Dim k As Integer = i
                                                       i += 1
                                                       If Not steps(k)(top) Then i = k
                                                   End Sub)
                               End Sub
            t.Start()
            job()
            t.Stop()
        End Using
        Return i
    End Function

    ''' <summary>the control of that name anywhere on the form</summary>
    Public Function Find(Of T As Windows.Forms.Control)(ByVal f As Form, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True).First(), T)
    End Function

    ''' <summary>presses the button whose caption starts with text</summary>
    Public Function Press(ByVal f As Form, ByVal text As String) As Boolean
        Dim b As Button = All(f).OfType(Of Button).FirstOrDefault(Function(x) x.Text.StartsWith(text))
        If b Is Nothing Then Return False
        b.PerformClick()
        Return True
    End Function

    ''' <summary>clicks the tool strip item of that name</summary>
    Public Function Tool(ByVal f As Form, ByVal name As String) As Boolean
        For Each s As ToolStrip In All(f).OfType(Of ToolStrip)
            For Each item As ToolStripItem In s.Items
                If item.Name = name Then
                    s.GetType().GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(s, {New ToolStripItemClickedEventArgs(item)})
                    Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>answers a message box with Yes (or OK)</summary>
    Public Function Yes(ByVal f As Form) As Boolean
        If Not f.GetType().Name.Contains("MessageBox") Then Return False
        f.DialogResult = DialogResult.Yes
        Return True
    End Function

    ''' <summary>types text into an InputBox titled title and confirms it</summary>
    Public Function Input(ByVal f As Form, ByVal title As String, ByVal text As String) As Boolean
        If f.Text <> title OrElse Not All(f).OfType(Of TextBox).Any() Then Return False
        All(f).OfType(Of TextBox).First().Text = text
        Return Press(f, "OK")
    End Function

    Public Function All(ByVal c As Windows.Forms.Control) As List(Of Windows.Forms.Control)
        Dim l As New List(Of Windows.Forms.Control)
        For Each x As Windows.Forms.Control In c.Controls
            l.Add(x)
            l.AddRange(All(x))
        Next
        Return l
    End Function
End Module
