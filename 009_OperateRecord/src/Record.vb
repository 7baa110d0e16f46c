' The private constructor leaves Create as the only way to get a Record from outside. Each call
' makes sure Upgrade has run once per process and purges old rows. The instance then queries,
' deletes or inserts through Dal. Failures show the exception message, then return Nothing or
' ExecResult 1.
Option Explicit On
Option Strict On

Public Class Record
    Private Sub New()

    End Sub
    ''' <summary>
    ''' This stays False until the first Create runs Upgrade. Because it is Shared, later Create
    ''' calls skip the upgrade.
    ''' </summary>
    Private Shared CheckTable As Boolean


    Public Shared Function Create(Optional ByVal cmd As System.Data.Common.DbCommand = Nothing) As Record
        If CheckTable = False Then
            Upgrade.Create().UpgradeNew(cmd)
            CheckTable = True
        End If
        Dim dEndDate As DateTime
        dEndDate = CDate(Dal.Create.getServerLongTime(Nothing))
        ' The cutoff passed to Delete is server time minus SaveDayNum days; a value of 10 gives
        ' ten days before the server clock. This purge repeats on every Create.
        dEndDate = dEndDate.AddDays(-MustSet.SaveDayNum)
        Dal.Create().Delete(dEndDate, Nothing)

        Return New Record
    End Function

    Public Sub Browse()
        Using fm As New frmOperateRecord
            fm.ShowDialog()
        End Using
    End Sub

    Friend Function Query(ByVal dDate1 As DateTime, ByVal dDate2 As DateTime) As InfoCollection
        ' This stays Nothing if Dal throws, so callers must check for Nothing.
        Dim model As InfoCollection = Nothing
        Try
            model = Dal.Create().Query(dDate1, dDate2, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        Finally

        End Try
        Return model
    End Function
    Friend Function Query(ByVal cUserName As String, ByVal dDate1 As DateTime, ByVal dDate2 As DateTime) As InfoCollection
        Dim model As InfoCollection = Nothing
        Try
            model = Dal.Create().Query(cUserName, dDate1, dDate2, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        Finally

        End Try
        Return model
    End Function

    Friend Function Delete(ByVal dEndDate As DateTime) As Common.ExecResult
        Try
            Dal.Create().Delete(dEndDate, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            ' Failure returns 1, while the success path ends without Return and yields
            ' ExecResult's zero value.
            Return CType(1, Common.ExecResult)
        Finally

        End Try
    End Function

    Public Function Insert(ByVal cComputer As String, ByVal cUserName As String, ByVal cOperate As String) As Common.ExecResult
        Try
            ' Only computer, user and operation are set, so A01_Id and A04_cTime reach Dal as 0
            ' and Nothing.
            Dim Record As New Info
            Record.A02_cComputer = cComputer
            Record.A03_cUserName = cUserName
            Record.A05_cOperate = cOperate
            Dal.Create().Insert(Record, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return CType(1, Common.ExecResult)
        Finally

        End Try
    End Function
End Class
