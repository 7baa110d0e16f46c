Imports Xunit
Imports System.Reflection

''' <summary>
''' The login of the program's start (032_User frmLogin, frmChangePW) on a fresh database: the
''' login settings name it, the dialog opens as frmMain opens it, and the user acts on it.
''' </summary>
Public Class LoginTests

    ''' <summary>
    ''' Looks the named type up in the assembly holding User.LoginInfo; True makes an unknown name
    ''' throw rather than give Nothing.
    ''' </summary>
    Private Shared Function UserType(ByVal name As String) As Type
        Return GetType(User.LoginInfo).Assembly.GetType("User." & name, True)
    End Function

    ' A control of one of the login forms (Friend WithEvents members are read by reflection).
    Private Shared Function Ctl(ByVal f As Form, ByVal name As String) As Object
        ' VB exposes WithEvents fields as properties, hence GetProperty, with NonPublic for Friend
        ' ones; callers use the Object result late bound.
        Return f.GetType().GetProperty(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f, Nothing)
    End Function

    ''' <summary>The login settings (User.Variable) name the Access file of the fresh database.</summary>
    Private Shared Sub UseLoginSettings()
        Dim v As Type = UserType("Variable")
        v.GetProperty("DataBaseType").SetValue(Nothing, "Access", Nothing)
        ' Reads Data Source from the connection string a TestDb has just set, that is the copied
        ' .mdb, so a TestDb must exist before this runs.
        Dim cs As New Data.Common.DbConnectionStringBuilder With {.ConnectionString = Common.DataBase.ConnectionString}
        v.GetProperty("AccessPath").SetValue(Nothing, cs("Data Source"), Nothing)
    End Sub

    ''' <summary>Runs act, answering every message box it raises; gives how many there were.</summary>
    Private Shared Function Answered(ByVal act As Action) As Integer
        Dim n As Integer
        ' A Windows Forms timer ticks on this thread, so only while act sits in a message loop, as
        ' a modal box keeps one running; each tick closes the boxes it finds and counts them,
        ' letting act go on.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' ToArray copies first, since closing a form changes OpenForms
                               ' during the loop.
                               For Each fm As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                   If fm.GetType().Name.Contains("MessageBox") Then
                                       n += 1
                                       fm.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            act()
        Finally
            ' Finally stops the timer even if act throws.
            t.Dispose()
        End Try
        Return n
    End Function

    ' Types the user, password and date into the login dialog and presses 确定.
    Private Shared Function PressOK(ByVal f As Form, ByVal name As String, ByVal pw As String, ByVal dDate As String) As Integer
        Ctl(f, "cboUserName").Text = name
        Ctl(f, "txtPW").Text = pw
        Ctl(f, "txtDate").Text = dDate
        ' The tests read 1 box as a refusal and 0 as an accepted login.
        Return Answered(Sub() Ctl(f, "btnOK").PerformClick())
    End Function

    Private Shared Function OpenLogin() As Form
        Dim f As Form = Activator.CreateInstance(UserType("frmLogin"), True)
        ' Opening must raise no box; DoEvents lets the shown form finish loading before the test
        ' types into it.
        Assert.Equal(0, Answered(Sub() f.Show()))
        Application.DoEvents()
        Return f
    End Function

    <Fact>
    Public Sub LoginCreatesAdminOnEmptyTableAndRefusesWrongUserPasswordOrDate()
        Using db As New TestDb, f As Form = OpenLoginOn(db)
            ' On an empty user table the dialog offers only Admin, who is then the one user: an
            ' administrator with an empty password.
            Assert.Equal(New String() {"Admin"}, CType(Ctl(f, "cboUserName"), ComboBox).Items.Cast(Of String)().ToArray())
            Dim users = User.User.Create().getUsers()
            Assert.True(users.Count = 1 AndAlso users(0).A03_bAdm AndAlso users(0).A02_cPW = "")

            ' Cleared because LoginInfo is shared; it stays empty only if none of the refusals
            ' below logs anyone in.
            User.LoginInfo.UserName = ""
            ' Each wrong input gives exactly one box: unknown user, wrong password, empty date.
            Assert.Equal(1, PressOK(f, "Nobody", "", "2026-12-15"))
            Assert.Equal(1, PressOK(f, "Admin", "x", "2026-12-15"))
            Assert.Equal(1, PressOK(f, "Admin", "", ""))
            Assert.Equal(DialogResult.None, f.DialogResult)
            Assert.Equal("", User.LoginInfo.UserName)

            ' Accepted: no box, result OK, and LoginInfo takes the user, the admin flag and the
            ' date parsed from the text.
            Assert.Equal(0, PressOK(f, "Admin", "", "2026-12-15"))
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal("Admin", User.LoginInfo.UserName)
            Assert.True(User.LoginInfo.bAdm)
            Assert.Equal(#12/15/2026#, User.LoginInfo.LoginDate)
        End Using
    End Sub

    <Fact>
    Public Sub LoginRefusesADateThatIsNotADate()
        Using db As New TestDb, f As Form = OpenLoginOn(db)
            User.LoginInfo.UserName = ""
            Assert.Equal(1, PressOK(f, "Admin", "", "abc"))
            Assert.Equal(DialogResult.None, f.DialogResult)
            Assert.Equal("", User.LoginInfo.UserName)
        End Using
    End Sub

    <Fact>
    Public Sub ChangePasswordNeedsTheOldOneAndTwoEqualNewOnes()
        Using db As New TestDb
            ' Opening the login creates Admin on the fresh database, so it is opened and dropped
            ' before the password is changed.
            OpenLoginOn(db).Dispose()
            Dim changed As Func(Of String, String, String, Boolean) =
                Function(old, new1, new2)
                    Using c As Form = Activator.CreateInstance(UserType("frmChangePW"), New Object() {"Admin"})
                        c.Show()
                        Ctl(c, "txtPW").Text = old
                        Ctl(c, "txtNewPW").Text = new1
                        Ctl(c, "txtNewPW2").Text = new2
                        Answered(Sub() Ctl(c, "btnOK").PerformClick())
                        Return c.DialogResult = DialogResult.OK
                    End Using
                End Function
            ' A wrong old password and two unequal new ones are refused; the empty old one with
            ' two equal new ones is taken.
            Assert.False(changed("x", "abc", "abc"))
            Assert.False(changed("", "abc", "abd"))
            Assert.True(changed("", "abc", "abc"))

            Using f As Form = OpenLoginOn(db)
                ' The change was stored: the old empty password now gives one box and abc is
                ' accepted.
                Assert.Equal(1, PressOK(f, "Admin", "", "2026-12-15"))
                Assert.Equal(0, PressOK(f, "Admin", "abc", "2026-12-15"))
                Assert.Equal(DialogResult.OK, f.DialogResult)
            End Using
        End Using
    End Sub

    ' The login dialog as frmMain opens it, its settings naming the fresh database.
    Private Shared Function OpenLoginOn(ByVal db As TestDb) As Form
        ' db is not read; the connection string its construction set is what the settings take.
        UseLoginSettings()
        Return OpenLogin()
    End Function
End Class
