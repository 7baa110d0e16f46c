Imports Common
''' <summary>
''' 数据连接: where the data is kept, an Access file (单机版) or a SQL Server database (网络版).
''' The choice is kept in the login settings (Variable) and handed to Common.DataBase.
''' </summary>
Friend Class frmDataConnection

    ''' <summary>
    ''' Points Common.DataBase at the connection kept in the login settings.
    ''' </summary>
    Public Shared Sub IniDataConnection()
        ' Only the exact text "SqlServer" selects SQL Server. Anything else, including a setting
        ' never written (""), uses Access.
        SetConnection(IIf(Variable.DataBaseType = "SqlServer", LoginTypes.Type网络版, LoginTypes.Type单机版), Variable.AccessPath, _
            Variable.SqlServer, Variable.SqlDataBase, Variable.SqlUser, Variable.SqlPassword)
    End Sub

    Private Shared Sub SetConnection(ByVal LoginType As LoginTypes, ByVal AccessPath As String, ByVal Server As String, _
        ByVal DataBaseName As String, ByVal UserName As String, ByVal PW As String)
        If LoginType = LoginTypes.Type网络版 Then
            DataBase.Provider = DataBase.DataProvider.SqlServer
            DataBase.ConnectionString = DataBase.SqlServerConnectionString(Server, DataBaseName, UserName, PW)
        Else
            DataBase.Provider = DataBase.DataProvider.Access
            DataBase.ConnectionString = DataBase.AccessConnectionString(AccessPath)
        End If
        ' LoginInfo gets the same string, so both places agree on the current connection.
        LoginInfo.ConnString = DataBase.ConnectionString
    End Sub

    ''' <summary>
    ''' Opens the current connection once: Success when it opens, Failure otherwise.
    ''' </summary>
    Public Shared Function TestDataConnection() As ExecResult
        Try
            ' Uses whatever Provider and ConnectionString were set last. Any exception counts as
            ' Failure, and its message is dropped.
            DataBase.Conn.Open()
            DataBase.Conn.Close()
            Return ExecResult.Success
        Catch ex As Exception
            Return ExecResult.Failure
        End Try
    End Function

    Private Function LoginType() As LoginTypes
        Return IIf(rdoSqlServer.Checked, LoginTypes.Type网络版, LoginTypes.Type单机版)
    End Function

    Private Sub frmDataConnection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rdoSqlServer.Checked = (Variable.DataBaseType = "SqlServer")
        ' Exactly one button ends up checked; Access is the default when nothing is saved.
        rdoAccess.Checked = Not rdoSqlServer.Checked
        txtAccessPath.Text = Variable.AccessPath
        txtServer.Text = Variable.SqlServer
        txtDataBase.Text = Variable.SqlDataBase
        txtUser.Text = Variable.SqlUser
        txtPW.Text = Variable.SqlPassword
    End Sub

    Private Sub rdoAccess_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoAccess.CheckedChanged
        ' Runs whenever rdoAccess changes, including when Load sets it. Only the fields of the
        ' chosen kind can be typed in.
        txtAccessPath.Enabled = rdoAccess.Checked
        txtServer.Enabled = Not rdoAccess.Checked
        txtDataBase.Enabled = Not rdoAccess.Checked
        txtUser.Enabled = Not rdoAccess.Checked
        txtPW.Enabled = Not rdoAccess.Checked
    End Sub

    Private Sub txtAccessPath_ZoomClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccessPath.ZoomClick
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Access 数据库(*.mdb)|*.mdb"
        ' Cancelling the file dialog leaves the path as it was.
        If dlg.ShowDialog() = DialogResult.OK Then txtAccessPath.Text = dlg.FileName
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The new connection is tried before it is kept; on failure the saved one is put back.
        SetConnection(LoginType, txtAccessPath.Text, txtServer.Text, txtDataBase.Text, txtUser.Text, txtPW.Text)
        If TestDataConnection() <> ExecResult.Success Then
            Common.Debug.myMsg("连接数据库失败,请检查设置", "提示")
            ' The settings files are still unchanged at this point, so this restores the
            ' previously working connection.
            IniDataConnection()
            ' Setting DialogResult to None keeps the dialog open so the settings can be corrected.
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        ' Written only after the test succeeds, using the same "SqlServer" text that
        ' IniDataConnection checks. The fields of the kind not chosen are saved too, so switching
        ' back later finds them.
        Variable.DataBaseType = IIf(LoginType() = LoginTypes.Type网络版, "SqlServer", "Access")
        Variable.AccessPath = txtAccessPath.Text
        Variable.SqlServer = txtServer.Text
        Variable.SqlDataBase = txtDataBase.Text
        Variable.SqlUser = txtUser.Text
        Variable.SqlPassword = txtPW.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
