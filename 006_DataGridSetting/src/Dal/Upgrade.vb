' Creates the __DataGridSetting table when it is missing, choosing Access or SQL Server DDL from
' Common.DataBase.Provider. UpgradeNew runs the single upgrade step, which calls ExistTable before
' creating, so calling it again on a database that already has the table does nothing.
Imports System.Windows.Forms
Imports System.Data.Common

Namespace Dal

Public Class Upgrade

    Public Shared Function Create() As Upgrade
        Return New Upgrade
    End Function

    Private str As String

    Public Sub UpgradeNew(Optional ByVal cmd As DbCommand = Nothing)
        Upgrade20081218(cmd)
    End Sub

    Private Sub Upgrade20081218(Optional ByVal cmd As DbCommand = Nothing)
        Try
            If Not Common.DataBase.ExistTable("__DataGridSetting", cmd) Then
                ' Providers other than Access and SQL Server match no case, so no table is created
                ' for them.
                Select Case Common.DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        str = "CREATE TABLE [__DataGridSetting] " & _
                            "([Id] autoincrement,[cFrmId] text(50),[cDataGridId] text(20),[cColumnName] text(20),[cColumnHeader] text(20),[iWidth] int,[iDisplayIndex] int,[bShow] bit)"
                        Common.DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[__DataGridSetting] " & _
                            "([Id] [int] IDENTITY (1, 1) NOT NULL ," & _
                            "[cFrmId] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cDataGridId] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cColumnName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cColumnHeader] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[iWidth] [int] NULL ," & _
                            "[iDisplayIndex] [int] NULL ," & _
                            "[bShow] [bit] NULL " & _
                            ") ON [PRIMARY]"
                        Common.DataBase.execCmd(str, cmd)
                End Select
            End If
        Catch ex As Exception
            ' A failed check or create is shown in a message and swallowed, so the caller is not
            ' told that the table may still be missing.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

End Class

End Namespace
