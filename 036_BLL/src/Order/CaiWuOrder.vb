' Provides business-layer access to financial documents. Each document is identified by a document
' type (cVouchType) together with a code, and all work goes through DAL.Order.CaiWuOrder.Order.
' Every DAL call here passes Nothing as the command, so no method opens a transaction, and each
' write is a single DAL call. Queries select documents of one type by code, by customer, by vendor
' or by subject. Errors are shown through myMsg and yield Nothing for queries or
' ExecResult.Failure for writes. AccVouch.Delete calls CancelSignPZCode on the same DAL class.
Imports Common
Imports Common.DataBase
Imports DAL.Order.CaiWuOrder
Imports Model.Order.CaiWuOrder
Imports System.Data.Common

Namespace Order
Public Class CaiWuOrder
    ''' <summary>
    ''' 获取指定类型的单据列表
    ''' </summary>
    Public Function getOrderList(ByVal cVouchType As String) As Model.Order.OrderListCollection
        Try
            ' The list is limited to documents of the given type.
            Return DAL.Order.CaiWuOrder.Order.Create.QueryOrderList(cVouchType, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' 获取指定类型的所有单据
    ''' </summary>
    Public Function getOrderInfoCollection(ByVal cVouchType As String) As Model.Order.CaiWuOrder.OrderInfoCollection
        Try
            ' The cast to DbCommand makes the call bind to the two-argument Query that takes a
            ' type and a command.
            Return DAL.Order.CaiWuOrder.Order.Create.Query(cVouchType, CType(Nothing, Data.Common.DbCommand))
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' 查找单张单据信息
    ''' </summary>
    Public Function getOrderInfo(ByVal cVouchType As String, ByVal cOrderCode As String) As Model.Order.CaiWuOrder.OrderInfo
        Try
            ' A document is found by its type and code together, so the same code under another
            ' type refers to a different document.
            Return DAL.Order.CaiWuOrder.Order.Create.Query(cVouchType, cOrderCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' 根据客户代码查找该客户下的所有单据信息
    ''' </summary>
    Public Function getOrderInfoCollection_byCus(ByVal cVouchType As String, ByVal cCusCode As String) As Model.Order.CaiWuOrder.OrderInfoCollection
        Try
            ' Returns all documents of the given type that belong to the given customer code.
            Return DAL.Order.CaiWuOrder.Order.Create.Query_byCus(cVouchType, cCusCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' 根据供应商代码查找该供应商下的所有单据信息
    ''' </summary>
    Public Function getOrderInfoCollection_byVen(ByVal cVouchType As String, ByVal cVenCode As String) As Model.Order.CaiWuOrder.OrderInfoCollection
        Try
            Return DAL.Order.CaiWuOrder.Order.Create.Query_byVen(cVouchType, cVenCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' 获取该科目下的所有业务单据
    ''' </summary>
    Public Function getOrderInfoCollection_byKeMu1(ByVal cVouchType As String, ByVal cKeMuCode As String) As OrderInfoCollection
        Try
            ' Returns documents of the given type that match the subject code through DAL's
            ' Query_byKeMu1.
            Return DAL.Order.CaiWuOrder.Order.Create.Query_byKeMu1(cVouchType, cKeMuCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function

    Public Function getOrderInfoCollection_byKeMu2(ByVal cVouchType As String, ByVal cKeMuCode As String) As OrderInfoCollection
        Try
            ' Works the same way as the KeMu1 lookup but calls DAL's Query_byKeMu2.
            Return DAL.Order.CaiWuOrder.Order.Create.Query_byKeMu2(cVouchType, cKeMuCode, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
        End Try
    End Function

    Public Function Delete(ByVal cVouchType As String, ByVal cOrderCode As String) As ExecResult
        Try
            ' The document is read first. If it does not exist, nothing is deleted and no failure
            ' is returned.
            Dim mdl As OrderInfo = DAL.Order.CaiWuOrder.Order.Create.Query(cVouchType, cOrderCode, Nothing)
            If mdl IsNot Nothing Then
                ' The delete uses the code and type of the loaded record, so it removes exactly
                ' the row that was found.
                DAL.Order.CaiWuOrder.Order.Create.Delete(mdl.A01_cCode, mdl.A02_cVouchType, Nothing)

            End If
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
            Return ExecResult.Failure
        End Try
    End Function
    ''' <summary>
    ''' Runs as a single call with no transaction of its own; any error gives ExecResult.Failure.
    ''' </summary>
    Public Function Insert(ByVal mdl As OrderInfo) As ExecResult
        Try
            DAL.Order.CaiWuOrder.Order.Create.Insert(mdl, Nothing)
        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
            Return ExecResult.Failure
        End Try
    End Function
    Public Function Update(ByVal mdl As OrderInfo) As ExecResult
        Try
            ' The whole model is passed to DAL in one call, with no read beforehand.
            DAL.Order.CaiWuOrder.Order.Create.Update(mdl, Nothing)

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
            Return ExecResult.Failure
        End Try
    End Function

#Region "审核"

    ''' <summary>
    ''' 把单据审核
    ''' </summary>
    Public Function Check(ByVal cVouchType As String, ByVal cOrderCode As String, _
                    ByVal cChecker As String, ByVal dCheckDate As Date) As ExecResult
        Try
            ' The full record is loaded, three check fields are set on its Nuke, and then the
            ' whole record is written back. If the document is missing, nothing happens.
            Dim mdl As OrderInfo = DAL.Order.CaiWuOrder.Order.Create.Query(cVouchType, cOrderCode, Nothing)
            If mdl IsNot Nothing Then
                mdl.Nuke.A34_cChecker = cChecker
                mdl.Nuke.A35_dCheckDate = dCheckDate
                mdl.Nuke.A42_bChecked = True

                ' The read and the write are separate calls with no transaction between them.
                DAL.Order.CaiWuOrder.Order.Create.Update(mdl, Nothing)
            End If

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
            Return ExecResult.Failure
        End Try
    End Function

    Public Function CancelCheck(ByVal cVouchType As String, ByVal cOrderCode As String) As ExecResult
        Try
            Dim mdl As OrderInfo = DAL.Order.CaiWuOrder.Order.Create.Query(cVouchType, cOrderCode, Nothing)
            If mdl IsNot Nothing Then
                ' Undoes Check by clearing the checker, the check date and the checked flag.
                mdl.Nuke.A34_cChecker = ""
                mdl.Nuke.A35_dCheckDate = Nothing
                mdl.Nuke.A42_bChecked = False

                DAL.Order.CaiWuOrder.Order.Create.Update(mdl, Nothing)
            End If

        Catch ex As Exception
            Common.Debug.myMsg(ex.Message)
            Return ExecResult.Failure
        End Try
    End Function

#End Region
End Class
End Namespace
