' Reads and edits step-time records through the data-access StepTime class, each call standing
' alone with Nothing as the command. getSteps and getTimes differ only in the Boolean passed first
' to Query, False for getSteps and True for getTimes, and each has a second form that also passes
' two dates. Errors are reported through Common.Debug.myMsg; reads then yield the function's
' default value and writes yield Failure.
Namespace WA
Public Class WageStepTime
    Public Function getSteps() As Model.WA.WageStepTime.StepTimeInfoCollection
        Try
            Return DAL.WA.WageStepTime.StepTime.Create().Query(False, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    Public Function getSteps(ByVal dDate1 As Date, ByVal dDate2 As Date) As Model.WA.WageStepTime.StepTimeInfoCollection
        Try
            Return DAL.WA.WageStepTime.StepTime.Create().Query(False, dDate1, dDate2, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    Public Function getTimes() As Model.WA.WageStepTime.StepTimeInfoCollection
        Try
            Return DAL.WA.WageStepTime.StepTime.Create().Query(True, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    ''' <summary>
    ''' dDate1 and dDate2 have no declared type, so they arrive as Object; CDate converts them
    ''' before the call, and a value that cannot be converted throws inside the Try and is reported
    ''' like any other error.
    ''' </summary>
    Public Function getTimes(ByVal dDate1, ByVal dDate2) As Model.WA.WageStepTime.StepTimeInfoCollection
        Try
            Return DAL.WA.WageStepTime.StepTime.Create().Query(True, CDate(dDate1), CDate(dDate2), Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
    ''' <summary>
    ''' Only a failure returns ExecResult.Failure. Success ends without Return.
    ''' </summary>
    Public Function Delete(ByVal Id As Integer) As Common.ExecResult
        Try
            DAL.WA.WageStepTime.StepTime.Create().Delete(Id, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
    Public Function Insert(ByVal mdl As Model.WA.WageStepTime.StepTimeInfo) As Common.ExecResult
        Try
            DAL.WA.WageStepTime.StepTime.Create().Insert(mdl, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
    Public Function Update(ByVal mdl As Model.WA.WageStepTime.StepTimeInfo) As Common.ExecResult
        Try
            DAL.WA.WageStepTime.StepTime.Create().Update(mdl, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
            Return Common.ExecResult.Failure
        End Try
    End Function
    ''' <summary>
    ''' On an error this falls through to the Integer default, so the caller sees 0 rather than an
    ''' exception.
    ''' </summary>
    Public Function getMaxId() As Integer
        Try
            Return DAL.WA.WageStepTime.StepTime.Create().getMaxId(Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message, "提示")
        End Try
    End Function
End Class
End Namespace
