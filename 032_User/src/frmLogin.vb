Imports Common
''' <summary>
''' Login form that prepares a local Access data file, checks the database connection, lists the
''' users who may log in and validates the chosen user's credentials. On load, IniConnection creates
''' the data file from a template if needed and picks Access when no database type is set. The
''' connection is then initialized and tested, and only on success is the schema upgraded and the
''' user list filled. A successful OK writes LoginInfo and closes with DialogResult.OK. The
''' change-password and change-connection buttons hide this form while their modal dialog runs, and
''' a changed connection reruns the upgrade and user list.
''' </summary>
Friend Class frmLogin


    Private Sub ShowUsers()
        Dim list As Model.UsersInfoCollection
        Dim info As Model.UsersInfo
        Dim ui As Model.UsersInfo
        Dim cName As String
        Try
            cboUserName.Items.Clear()
            cboUserName.Text = ""
            list = Bll.Users.Create().getUsersInfoCollection()
            ' On an empty user table an "Admin" account with the admin flag is inserted and the
            ' list is re-read, so a first run has a user to pick.
            If list.Count = 0 Then              '首次运行，添加管理员帐户
                info = New Model.UsersInfo()
                info.Nuke().A01_cName = "Admin"
                info.Nuke().A03_bAdm = True
                Bll.Users.Create().Insert(info)
                list = Bll.Users.Create().getUsersInfoCollection()
            End If
            For Each ui In list
                '使用中的用户
                If ui.A05_bStop = False Or ui.A03_bAdm = True Then
                    cboUserName.Items.Add(ui.A01_cName)
                End If
            Next ui
            ' Any nonzero count selects the first user.
            If cboUserName.Items.Count Then
                cboUserName.SelectedIndex = 0
            End If
            cName = Variable.DefaultUser
            ' The stored default user then replaces that selection; since Text is set, a name not
            ' in the list still shows.
            If cName <> "" Then '默认用户
                cboUserName.Text = cName
            End If
            btnOK.Enabled = True
            btnChangePW.Enabled = True
        Catch ex As Exception
            ' If reading users fails, both buttons are disabled so no login or password change is
            ' attempted.
            btnOK.Enabled = False
            btnChangePW.Enabled = False
            Common.Debug.myMsg("读取用户出错:" & ex.Message, "提示")
        End Try
    End Sub
    Private Sub IniConnection()
        Try
            Dim AppDataPath As String = Application.StartupPath & "\Data"
            If System.IO.Directory.Exists(AppDataPath) = False Then
                System.IO.Directory.CreateDirectory(AppDataPath)
            End If

            Dim ResFileStr As String = Application.StartupPath & "\DataTemplate.mdb"
            Dim DestFileStr As String = Application.StartupPath & "\Data\Data.mdb"
            ' The template is copied only when Data.mdb is absent, so an existing data file is
            ' never overwritten.
            If System.IO.File.Exists(DestFileStr) = False Then
                System.IO.File.Copy(ResFileStr, DestFileStr)
            End If
            ' An existing database type is kept; only a blank one falls back to Access with the
            ' copied file.
            If Trim(Variable.DataBaseType) = "" Then
                Variable.DataBaseType = "Access"
                Variable.AccessPath = DestFileStr
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.BackColor = System.Drawing.Color.FromArgb(174, 225, 249)
        Label1.Text = System.Configuration.ConfigurationManager.AppSettings("SoftName")
        ' IniConnection runs first, so the data file and default Access settings exist before the
        ' connection is initialized and tested.
        IniConnection()
        txtDate.Text = Now.Date
        frmDataConnection.IniDataConnection()
        If frmDataConnection.TestDataConnection() = Common.ExecResult.Success Then
            ' Upgrade and user listing run only on a working connection.
            Dal.Upgrade.Create().UpgradeNew(Nothing)
            ShowUsers()
        Else
            Common.Debug.myMsg("连接数据库失败,请修改连接", "提示")
        End If
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        '登录信息
        Variable.DefaultUser = cboUserName.Text
        ' The typed name is saved as default before any check, so a failed attempt still remembers
        ' it.
        Dim info As Model.UsersInfo = Dal.Users.Create().Query(cboUserName.Text, Nothing)
        If txtDate.Text = "" Then
            Common.Debug.myMsg("登录日期不能为空", "提示")
            ' Setting None keeps the form open after a failed check.
            DialogResult = DialogResult.None
        ElseIf Not IsDate(txtDate.Text) Then
            Common.Debug.myMsg("登录日期不正确", "提示")
            DialogResult = DialogResult.None
        ElseIf info Is Nothing Then
            Common.Debug.myMsg("用户名不正确", "提示")
            DialogResult = DialogResult.None
        ElseIf info.A05_bStop = True And info.A03_bAdm = False Then
            Common.Debug.myMsg("用户已停用", "提示")
            DialogResult = DialogResult.None
        ElseIf info.A02_cPW <> txtPW.Text Then
            Common.Debug.myMsg("密码不正确", "提示")
            DialogResult = DialogResult.None
        Else
            ' The IsDate check above means CDate always gets a parseable date here.
            LoginInfo.LoginDate = CDate(txtDate.Text)
            LoginInfo.UserName = cboUserName.Text
            LoginInfo.bAdm = info.A03_bAdm
            DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    Private Sub btnChangePW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangePW.Click
        ' The current password must match before the change dialog opens; the stopped flag is not
        ' checked here.
        Dim info As Model.UsersInfo = Dal.Users.Create().Query(cboUserName.Text, Nothing)
        If info Is Nothing Then
            Common.Debug.myMsg("用户名不正确", "提示")
        ElseIf info.A02_cPW <> txtPW.Text Then
            Common.Debug.myMsg("密码不正确", "提示")
        Else
            Dim frm As New frmChangePW(cboUserName.Text)
            Me.Visible = False
            frm.ShowDialog()
            Me.Visible = True
        End If

    End Sub

    Private Sub btnChangeConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeConnection.Click

        Try
            ' Admin and password checks run only when the connection test succeeds; if it fails or
            ' throws, the connection dialog opens without them.
            If frmDataConnection.TestDataConnection() = Common.ExecResult.Success Then
                Dim info As Model.UsersInfo = Dal.Users.Create().Query(cboUserName.Text, Nothing)
                If info Is Nothing Then
                    Common.Debug.myMsg("用户名不正确", "提示")
                    Exit Sub
                ElseIf info.A03_bAdm = False Then
                    Common.Debug.myMsg("非管理员,不能修改连接", "提示")
                    Exit Sub
                ElseIf info.A02_cPW <> txtPW.Text Then
                    Common.Debug.myMsg("密码不正确", "提示")
                    Exit Sub
                End If
            End If
        Catch ex As Exception


        End Try

        Dim frm As New frmDataConnection()
        '将当前窗体隐藏
        Me.Visible = False
        If frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' A changed connection may point at another database, so it is upgraded and the user
            ' list reloaded.
            Dal.Upgrade.Create().UpgradeNew(Nothing)
            ShowUsers()
        End If
        Me.Visible = True
    End Sub


End Class
