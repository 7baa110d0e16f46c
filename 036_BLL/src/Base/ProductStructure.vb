' Manages product structures, each made of one header row (PSInfo) and its line rows (PSsInfo),
' which callers receive together as an AnPSInfo. Reads fetch the header and the lines separately
' and pair them. Delete, Insert and Update route every header and line write through one DbCommand
' bound to a transaction on the shared DataBase.Conn; they open that connection and close it in
' Finally, so either all row changes commit or the transaction is rolled back. Lines are tied to
' their header by A01_Id, which Insert and Update stamp onto each supplied line. Check and
' CancelCheck change only the header's checker fields, outside any transaction.
Imports Common

Namespace Base

    Public Class ProductStructure

        Public Function getPSInfoCollection() As Model.Base.ProductStructure.PSInfoCollection
            Try
                Return DAL.Base.ProductStructure.ProductStructure.Create().Query(CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Builds the pair by header id. The header is picked out of the full Query() result with
        ''' byId, and the lines are queried separately with the same id.
        ''' </summary>
        Public Function getAnPSInfo(ByVal Id As Integer) As Model.Base.ProductStructure.AnPSInfo
            Try
                Dim mdl As New Model.Base.ProductStructure.AnPSInfo
                mdl.PSInfo = DAL.Base.ProductStructure.ProductStructure.Create().Query().byId(Id)
                mdl.PSsInfos = DAL.Base.ProductStructure.ProductStructures.Create().Query(Id)
                Return mdl
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' The same pairing, keyed by inventory code plus the two free-item values, so structures
        ''' for one inventory that differ only in cFree1 or cFree2 are kept apart.
        ''' </summary>
        Public Function getAnPSInfo(ByVal cInvCode As String, ByVal cFree1 As String, ByVal cFree2 As String) As Model.Base.ProductStructure.AnPSInfo
            Try
                Dim mdl As New Model.Base.ProductStructure.AnPSInfo
                mdl.PSInfo = DAL.Base.ProductStructure.ProductStructure.Create().Query().byInvCode(cInvCode, cFree1, cFree2)
                mdl.PSsInfos = DAL.Base.ProductStructure.ProductStructures.Create().Query(cInvCode, cFree1, cFree2)
                Return mdl
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        Public Function Delete(ByVal Id As Integer) As ExecResult
            Dim cmd As System.Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand()
            cmd.Connection = DataBase.Conn
            ' The command and transaction are declared outside Try so that Catch and Finally can
            ' reach them. TNs starts as Nothing, so Rollback runs only if BeginTransaction
            ' succeeded.
            Dim TNs As System.Data.Common.DbTransaction = Nothing
            Try

                DataBase.Conn.Open()
                TNs = DataBase.Conn.BeginTransaction
                cmd.Transaction = TNs
                ' Lines are read through the transactional command and deleted one by one by
                ' B01_AutoId before the header, so a failure anywhere rolls back the lines and the
                ' header together.
                Dim psiCollection As Model.Base.ProductStructure.PSsInfoCollection = DAL.Base.ProductStructure.ProductStructures.Create().Query(Id, cmd)
                For Each psi As Model.Base.ProductStructure.PSsInfo In psiCollection
                    DAL.Base.ProductStructure.ProductStructures.Create().Delete(psi.B01_AutoId, cmd)
                Next
                Dim psim As Model.Base.ProductStructure.PSInfo
                psim = DAL.Base.ProductStructure.ProductStructure.Create().Query(cmd).byId(Id)
                ' A missing header is not an error: the lines found for that id are still deleted
                ' and the transaction commits.
                If Not psim Is Nothing Then
                    DAL.Base.ProductStructure.ProductStructure.Create().Delete(psim, cmd)
                End If
                TNs.Commit()
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                If Not TNs Is Nothing Then TNs.Rollback()
                Return ExecResult.Failure
            Finally
                ' Closing in Finally leaves the shared connection closed on both success and
                ' failure, which the next Open on it requires, since opening an already open
                ' connection throws.
                DataBase.Conn.Close()
            End Try
        End Function
        Public Function Insert(ByVal mdl As Model.Base.ProductStructure.AnPSInfo) As ExecResult
            Dim cmd As System.Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand()
            cmd.Connection = DataBase.Conn
            Dim TNs As System.Data.Common.DbTransaction = Nothing
            Try

                DataBase.Conn.Open()
                TNs = DataBase.Conn.BeginTransaction()
                cmd.Transaction = TNs
                DAL.Base.ProductStructure.ProductStructure.Create().Insert(mdl.PSInfo, cmd)
                ' The new header's id is read back as the highest id inside the same transaction.
                ' For example, if existing headers run up to 41 and the insert created 42, every
                ' line gets A01_Id 42.
                Dim psId As Integer = DAL.Base.ProductStructure.ProductStructure.Create().getMaxId(cmd)
                ' With no lines supplied, only the header is saved.
                If Not mdl.PSsInfos Is Nothing Then
                    For Each psm As Model.Base.ProductStructure.PSsInfo In mdl.PSsInfos
                        ' This overwrites A01_Id on the caller's own line objects, so mdl carries
                        ' the saved header id afterwards.
                        psm.Nuke.A01_Id = psId
                        DAL.Base.ProductStructure.ProductStructures.Create().Insert(psm, cmd)
                    Next
                End If
                TNs.Commit()
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                If Not TNs Is Nothing Then TNs.Rollback()
                Return ExecResult.Failure
            Finally
                DataBase.Conn.Close()
            End Try
        End Function
        Public Function Update(ByVal mdl As Model.Base.ProductStructure.AnPSInfo) As ExecResult
            Dim cmd As System.Data.Common.DbCommand = DataBase.DBProviderFactory.CreateCommand()
            cmd.Connection = DataBase.Conn
            Dim TNs As System.Data.Common.DbTransaction = Nothing
            Try

                DataBase.Conn.Open()
                TNs = DataBase.Conn.BeginTransaction
                cmd.Transaction = TNs
                DAL.Base.ProductStructure.ProductStructure.Create().Update(mdl.PSInfo, cmd)
                Dim psId As String = mdl.PSInfo.A01_Id
                ' Lines are replaced rather than matched: all stored lines of this header are
                ' deleted and the supplied ones inserted anew. A Nothing or empty PSsInfos
                ' therefore leaves the header with no lines.
                Dim psICollection As Model.Base.ProductStructure.PSsInfoCollection = DAL.Base.ProductStructure.ProductStructures.Create().Query(psId, cmd)
                For Each psi As Model.Base.ProductStructure.PSsInfo In psICollection
                    DAL.Base.ProductStructure.ProductStructures.Create().Delete(psi.B01_AutoId, cmd)
                Next
                If Not mdl.PSsInfos Is Nothing Then
                    For Each psi1 As Model.Base.ProductStructure.PSsInfo In mdl.PSsInfos
                        ' Each new line is stamped with the header's A01_Id, so it attaches to
                        ' this header whatever value the caller left in it.
                        psi1.Nuke.A01_Id = psId
                        DAL.Base.ProductStructure.ProductStructures.Create().Insert(psi1, cmd)
                    Next
                End If
                TNs.Commit()
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                If Not TNs Is Nothing Then TNs.Rollback()
                Return ExecResult.Failure
            Finally
                DataBase.Conn.Close()
            End Try
        End Function

        ''' <summary>
        ''' Marks a header as checked by recording cChecker and dCheckDate on it, and an unknown Id
        ''' changes nothing. The update uses the DAL's command-less overload, so it runs outside any
        ''' transaction.
        ''' </summary>
        Public Function Check(ByVal Id As Integer, ByVal cChecker As String, ByVal dCheckDate As Date) As ExecResult
            Try
                Dim mdl As Model.Base.ProductStructure.PSInfo = DAL.Base.ProductStructure.ProductStructure.Create().Query().byId(Id)
                If Not mdl Is Nothing Then
                    With mdl.Nuke
                        .A16_cChecker = cChecker
                        .A17_dCheckDate = dCheckDate
                    End With
                    DAL.Base.ProductStructure.ProductStructure.Create().Update(mdl)
                End If
            Catch ex As Exception
                Debug.myMsg(ex.Message, "提示")
                Return ExecResult.Failure
            End Try
        End Function

        ''' <summary>
        ''' Reverses Check by clearing the checker to an empty string and the date to Nothing.
        ''' Unlike Check, a failure here is reported only through ExecResult.Failure, not through
        ''' Debug.myMsg.
        ''' </summary>
        Public Function CancelCheck(ByVal Id As Integer) As ExecResult
            Try
                Dim mdl As Model.Base.ProductStructure.PSInfo = DAL.Base.ProductStructure.ProductStructure.Create().Query().byId(Id)
                If Not mdl Is Nothing Then
                    With mdl.Nuke
                        .A16_cChecker = ""
                        .A17_dCheckDate = Nothing
                    End With
                    DAL.Base.ProductStructure.ProductStructure.Create().Update(mdl)
                End If
            Catch ex As Exception
                Return ExecResult.Failure
            End Try
        End Function


    End Class
End Namespace
