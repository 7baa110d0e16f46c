' Stand-in for AdLibrary.Main, the outside registration / trial service of the program
' (038_View frmMain: Reg(ProjectName, 30) at the end of frmMain_Load, RegForm(ProjectName) on 帮助-注册).
' That service is not to be had here. This stand-in keeps the program unregistered: it makes no key,
' accepts none and passes no check. It counts the trial itself: the day ProjectName first started for
' this user on this machine is kept in the user's application-data folder, and once the trial's days
' have passed every start is told so and ended.
Public Class Main
    ''' <summary>
    ''' The start-up trial check. The first start records its day; a start Days or more days later
    ''' (or one whose record can't be read) tells the user the trial is over and ends the program.
    ''' </summary>
    Public Shared Sub Reg(ByVal ProjectName As String, ByVal Days As Integer)
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "AdLibrary")
        Dim file As String = IO.Path.Combine(folder, ProjectName & ".trial")
        If Not IO.File.Exists(file) Then
            IO.Directory.CreateDirectory(folder)
            IO.File.WriteAllText(file, Date.Today.ToString("yyyy-MM-dd"))
        End If
        Dim firstDay As Date
        If Date.TryParseExact(IO.File.ReadAllText(file).Trim, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, firstDay) _
            AndAlso (Date.Today - firstDay).Days < Days Then Exit Sub
        MessageBox.Show(ProjectName & "的" & Days & "天试用期已到,本软件为未注册版本,程序将退出", "注册", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Environment.Exit(0)
    End Sub

    ''' <summary>
    ''' 帮助-注册: no key can be made or entered here; the user is told the program stays unregistered.
    ''' </summary>
    Public Shared Sub RegForm(ByVal ProjectName As String)
        MessageBox.Show("注册服务不可用," & ProjectName & "仍为未注册版本", "注册", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
