''' <summary>
''' Creates the __Var table when it does not exist yet, choosing Access or SQL Server DDL from
''' Common.DataBase.Provider. UpgradeNew is the entry point and runs each dated upgrade step in
''' turn.
''' </summary>
Public Class Upgrade
    Dim str As String
    Public Shared Function Create() As Upgrade
        Return New Upgrade()
    End Function

    Public Sub UpgradeNew(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Upgrade20081214(cmd)
    End Sub

    Private Sub Upgrade20081214(Optional ByVal cmd As Data.Common.DbCommand = Nothing)
        Try
            If Not Common.DataBase.ExistTable("__Var", cmd) Then
                ' With any other provider, no table is created.
                Select Case Common.DataBase.Provider
                    Case Common.DataBase.DataProvider.Access
                        str = "CREATE TABLE [__Var] ([Id] autoincrement,[cClass] text(20),[cVarName] text(20),[cValue] text(250))"
                        Common.DataBase.execCmd(str, cmd)
                    Case Common.DataBase.DataProvider.SqlServer
                        str = "CREATE TABLE [dbo].[__Var] ([Id] [int] IDENTITY (1, 1) NOT NULL ,[cClass] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cVarName] [nvarchar] (20) COLLATE Chinese_PRC_CI_AS NULL ,[cValue] [nvarchar] (3500) COLLATE Chinese_PRC_CI_AS NULL ) ON [PRIMARY]"
                        Common.DataBase.execCmd(str, cmd)
                End Select
            End If

        Catch ex As Exception
            ' Errors are only shown through myMsg and never rethrown, so the caller continues.
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Sub

End Class
