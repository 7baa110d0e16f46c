' Thin wrappers over DAL.Other.DataPower.Create for querying by cDataPowerType and for deleting,
' inserting and updating single rows. Every call passes Nothing as the command, so no shared
' command or transaction is set up here.
Namespace Other
    Public Class DataPower
        Public Function getDataPowerInfoCollection(ByVal cDataPowerType As String) As Model.Other.DataPowerInfoCollection
            Try
                Return DAL.Other.DataPower.Create.Query(cDataPowerType, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function
        ''' <summary>
        ''' Success ends without Return and yields the default Common.ExecResult; an exception is
        ''' shown via myMsg and mapped to Failure, the same pattern as Insert and Update.
        ''' </summary>
        Public Function Delete(ByVal Id As Integer) As Common.ExecResult
            Try
                DAL.Other.DataPower.Create.Delete(Id, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        Public Function Insert(ByVal mdl As Model.Other.DataPowerInfo) As Common.ExecResult
            Try
                DAL.Other.DataPower.Create.Insert(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        Public Function Update(ByVal mdl As Model.Other.DataPowerInfo) As Common.ExecResult
            Try
                DAL.Other.DataPower.Create.Update(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
    End Class
End Namespace
