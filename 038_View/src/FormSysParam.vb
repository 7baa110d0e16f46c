' Shows and saves the exit-time backup setting: the checkbox maps to "1" or "0" in IsBackUpDB,
' which the button also writes to app config.
Imports Common
Imports View.Share

Public Class FormSysParam

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If CheckBox1.Checked = True Then
            '退出提示备份数据库(0不提示，不备份,1提示，弹出备份操作)
            IsBackUpDB = "1"
        Else
            IsBackUpDB = "0"
        End If
        SetAppConfig("IsBackUpDB", IsBackUpDB)
        MessageBox.Show("保存成功!")
    End Sub

    ''' <summary>
    ''' Any value other than "1" leaves the checkbox in its designer state.
    ''' </summary>
    Private Sub FormSysParam_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '退出提示备份数据库(0不提示，不备份,1提示，弹出备份操作)
        If IsBackUpDB = "1" Then CheckBox1.Checked = True
    End Sub
End Class
