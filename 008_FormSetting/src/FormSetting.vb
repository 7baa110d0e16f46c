' Public entry point that records and restores a window's size by form id. Create makes sure the
' table exists once per process. SaveFormSetting replaces the stored row by deleting it and then
' inserting a new one. SettingForm applies the stored width and height only when a row exists.
Imports System.Windows
Imports Common
Imports FormSetting.Model

Public Class FormSetting

    Private Shared CheckTable As Boolean

    Public Shared Function Create() As FormSetting

        If Not CheckTable Then '检查表
            Dal.Upgrade.Create.UpgradeNew()
            ' The flag is set even when the upgrade failed, because UpgradeNew reports its own
            ' errors instead of throwing.
            CheckTable = True
        End If

        Return New FormSetting()

    End Function

    Public Sub SaveFormSetting(ByVal cFrmId As String, ByVal frm As Windows.Forms.Form)
        Bll.FormSetting.Create.DeleteFormInfo(cFrmId)

        Dim info As New FormInfo()
        info.Nuke.A01_cFrmId = cFrmId
        info.Nuke.A02_iFrmWidth = frm.Width
        info.Nuke.A03_iFrmHeight = frm.Height

        Bll.FormSetting.Create.InsertFormInfo(info)
    End Sub

    Public Sub SettingForm(ByVal cFrmId As String, ByVal frm As Windows.Forms.Form)
        Try
            Dim info As Model.FormInfo = Bll.FormSetting.Create.getFormInfo(cFrmId)
            If info IsNot Nothing Then
                frm.Width = info.A02_iFrmWidth
                frm.Height = info.A03_iFrmHeight
            End If
        Catch ex As Exception
            Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

End Class
