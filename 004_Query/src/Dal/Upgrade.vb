' Brings the database schema up to date by creating the __QuerySetting table that the QuerySetting
' data class reads and writes. UpgradeNew is the single entry point and runs the private upgrade
' step. That step checks for the table first, so calling it again on an existing database does
' nothing. The columns it creates match the ones that QuerySetting's statements name.
Imports Common

Namespace Dal
    Public Class Upgrade
        ''' <summary>
        ''' Holds the CREATE TABLE text of the branch taken.
        ''' </summary>
        Dim str As String
        Public Shared Function Create() As Upgrade
            Return New Upgrade()
        End Function
        ''' <summary>
        ''' Should run before any QuerySetting call on a new database, because those statements
        ''' assume the table exists.
        ''' </summary>
        Public Sub UpgradeNew(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Upgrade20081219(cmd)
        End Sub
        Private Sub Upgrade20081219(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing)
            Try
                ' The guard makes the step repeatable: when the table already exists, no statement
                ' is built.
                If Not DataBase.ExistTable("__QuerySetting", cmd) Then
                    ' Only Access and SQL Server get a table. Any other provider falls through the
                    ' Select Case and leaves the database unchanged.
                    Select Case DataBase.Provider
                        Case DataBase.DataProvider.Access
                            ' Id autoincrement supplies the generated key that Insert relies on
                            ' when it leaves Id out.
                            str = "CREATE TABLE [__QuerySetting] (" & _
                            "[Id] autoincrement," & _
                            "[cFrmId] text(50) ," & _
                            "[cFieldName] text(20) ," & _
                            "[cCaption] text(20) ," & _
                            "[bType] bit," & _
                            "[iDisplayIndex] int," & _
                            "[bShow] bit," & _
                            "[bMustWrite] bit," & _
                            "[cZoomId] text(20) " & _
                            ")"
                            DataBase.execCmd(str, cmd)
                        Case DataBase.DataProvider.SqlServer
                            ' IDENTITY (1, 1) numbers rows from 1 upward in steps of 1, so the
                            ' order by Id in Query lists settings in the order they were added.
                            str = "CREATE TABLE [dbo].[__QuerySetting] (" & _
                            "[Id] [int] IDENTITY (1, 1) NOT NULL ," & _
                            "[cFrmId] [nvarchar] (50) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cFieldName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[cCaption] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ," & _
                            "[bType] [bit] NULL ," & _
                            "[iDisplayIndex] [int] NULL ," & _
                            "[bShow] [bit] NULL ," & _
                            "[bMustWrite] [bit] NULL ," & _
                            "[cZoomId] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL " & _
                            ") ON [PRIMARY]"
                            DataBase.execCmd(str, cmd)
                    End Select
                End If
            Catch ex As Exception
                ' A failure in the existence check or in the create is shown as a message and not
                ' rethrown, so the caller continues as if the upgrade had succeeded.
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Sub
    End Class

End Namespace
