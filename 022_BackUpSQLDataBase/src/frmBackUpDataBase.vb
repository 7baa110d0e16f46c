' Opens a modal dialog that backs up the current connection's database to a .dat file. On load,
' the path box gets a timestamped file in a backup folder beside the executable, and Browse can
' replace it. OK builds a BACKUP DATABASE statement from that path, runs it through the shared
' database helper, reports the outcome and closes.
Imports System.IO


Public Class BackUp

    ''' <summary>
    ''' 显示备份数据库窗口
    ''' </summary>
    Public Shared Sub Show()
        ' ShowDialog blocks the caller until the form closes.
        Dim MyfrmBackUpDataBase As New frmBackUpDataBase
        MyfrmBackUpDataBase.ShowDialog()
    End Sub
End Class

''' <summary>
''' 备份数据库
''' </summary>
Friend Class frmBackUpDataBase

    '浏览
    Private Sub btnPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPath.Click
        Dim saveFileDialog1 As New SaveFileDialog()
        saveFileDialog1.Filter = "*.dat|*.dat"
        ' The suggested name pads each part to two digits, so month 3 becomes 03.
        saveFileDialog1.FileName = Now.Year & "-" & Now.Month.ToString.PadLeft(2, "0"c) & "-" & Now.Day.ToString.PadLeft(2, "0"c) & "-" & Now.Hour.ToString.PadLeft(2, "0"c) & "-" & Now.Minute.ToString.PadLeft(2, "0"c)
        If saveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtPath.Text = saveFileDialog1.FileName
        End If
    End Sub
    '取消
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    '确定
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If Trim(Me.txtPath.Text) = "" Then
            Common.Debug.myMsg("请输入备份路径", "提示")
        Else
            ' Doubling ] keeps the name inside its brackets, and doubling ' keeps the path one
            ' literal.
            Dim sqlCmd As String = "use master Backup database [" & Replace(Common.DataBase.Conn.Database, "]", "]]") & "] to disk='" & Replace(Trim(Me.txtPath.Text), "'", "''") & "'"
            Try
                Common.DataBase.GetDt(sqlCmd)
                Common.Debug.myMsg("数据库备份成功!", "提示")
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
            ' The form closes whether the backup succeeded or failed.
            Me.Close()
        End If

    End Sub

    Private Sub frmBackUpDataBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim path As String = Application.StartupPath + "\\backup" '备份文件夹
        If Not Directory.Exists(path) Then
            Directory.CreateDirectory(path)
        End If
        ' The millisecond timestamp keeps names from separate openings distinct.
        Dim fileName As String = path + "\\" + DateTime.Now.ToString("yyyyMMddHHmmssfff") + ".dat" '备份文件名
        Me.txtPath.Text = fileName
    End Sub
End Class
