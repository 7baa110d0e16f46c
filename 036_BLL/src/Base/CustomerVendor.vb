' Business-layer front for customer and vendor records, their price settings, and their balance
' and dated amounts; every method forwards to the object returned by a DAL type's Create and
' passes Nothing where the DAL takes a DbCommand. A Boolean bType picks the side throughout: False
' for customers and True for vendors, as getCustomers, getVendors and BeginBalance show. Price
' queries pick with an integer instead: 0 with cCusCode, 1 with cCusCCode and 2 with cVenCode.
' Most methods catch exceptions, show the message through Common.Debug.myMsg and return their
' type's default value, while the six price getters let exceptions reach the caller.
Namespace Base
    Public Class CustomerVendor

        ''' <summary>
        ''' Query with False yields the customer list. If it throws, the message is shown and the
        ''' function ends without a Return, so callers receive Nothing and must check for it.
        ''' </summary>
        Public Function getCustomers() As Model.Base.CustomerVendor.InfoCollection
            Try
                ' Casting Nothing to DbCommand gives the argument a type, so overload resolution
                ' settles on the Query overload whose second parameter is a DbCommand.
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.Query(False, CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Same query with True, the vendor value of the flag.
        ''' </summary>
        Public Function getVendors() As Model.Base.CustomerVendor.InfoCollection
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.Query(True, CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Delete with False removes by customer code. On success no Return runs, so the caller
        ''' gets ExecResult's default value; only the Catch path returns ExecResult.Failure
        ''' explicitly, and the insert and update methods below follow the same convention.
        ''' </summary>
        Public Function DeleteCustomer(ByVal cCusCode As String) As Common.ExecResult
            Try
                DAL.Base.CustomerVendor.CustomerVendor.Create.Delete(False, cCusCode, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        ''' <summary>
        ''' Vendor counterpart of DeleteCustomer, passing True.
        ''' </summary>
        Public Function DeleteVendor(ByVal cVenCode As String) As Common.ExecResult
            Try
                DAL.Base.CustomerVendor.CustomerVendor.Create.Delete(True, cVenCode, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        ''' <summary>
        ''' The model goes to the DAL unchecked here, so any rejected value surfaces only as an
        ''' exception turned into ExecResult.Failure.
        ''' </summary>
        Public Function InsertInfo(ByVal mdl As Model.Base.CustomerVendor.Info) As Common.ExecResult
            Try
                DAL.Base.CustomerVendor.CustomerVendor.Create.Insert(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        Public Function UpdateInfo(ByVal mdl As Model.Base.CustomerVendor.Info) As Common.ExecResult
            Try
                DAL.Base.CustomerVendor.CustomerVendor.Create.Update(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        ''' <summary>
        ''' None of the six price getters has a Try block, so DAL exceptions propagate to the caller
        ''' instead of being shown here. This form calls the two-argument Query with type 0 and the
        ''' cast command.
        ''' </summary>
        Public Function getCusPrices() As Model.Base.CustomerVendor.PriceInfoCollection
            Return DAL.Base.CustomerVendor.PriceSetting.Create.Query(0, CType(Nothing, Data.Common.DbCommand))
        End Function

        ''' <summary>
        ''' With a code the three-argument Query is used; type 0 goes with customer codes, the same
        ''' pairing DeleteCusPrice relies on when it filters with byCus.
        ''' </summary>
        Public Function getCusPrices(ByVal cCusCode As String) As Model.Base.CustomerVendor.PriceInfoCollection
            Return DAL.Base.CustomerVendor.PriceSetting.Create.Query(0, cCusCode, Nothing)
        End Function

        ''' <summary>
        ''' Type 1 goes with cCusCCode values, filtered by byCusC in DeleteCusCPrice.
        ''' </summary>
        Public Function getCusCPrices() As Model.Base.CustomerVendor.PriceInfoCollection
            Return DAL.Base.CustomerVendor.PriceSetting.Create.Query(1, CType(Nothing, Data.Common.DbCommand))
        End Function

        Public Function getCusCPrices(ByVal cCusCCode As String) As Model.Base.CustomerVendor.PriceInfoCollection
            Return DAL.Base.CustomerVendor.PriceSetting.Create.Query(1, cCusCCode, Nothing)
        End Function

        ''' <summary>
        ''' Type 2 goes with vendor codes, filtered by byVen in DeleteVenPrice.
        ''' </summary>
        Public Function getVenPrices() As Model.Base.CustomerVendor.PriceInfoCollection
            Return DAL.Base.CustomerVendor.PriceSetting.Create.Query(2, CType(Nothing, Data.Common.DbCommand))
        End Function

        Public Function getVenPrices(ByVal cVenCode As String) As Model.Base.CustomerVendor.PriceInfoCollection
            Return DAL.Base.CustomerVendor.PriceSetting.Create.Query(2, cVenCode, Nothing)
        End Function

        ''' <summary>
        ''' Deletes the price row for one customer and one inventory code. The DAL query narrows by
        ''' cCusCode, then byCus and byInv narrow in memory to a single PriceInfo, whose A01_Id is
        ''' what the DAL delete needs; for example, customer C001 with item I005 finds that pair's
        ''' row and deletes it by its Id.
        ''' </summary>
        Public Function DeleteCusPrice(ByVal cCusCode As String, ByVal cInvCode As String) As Common.ExecResult
            Dim res As Model.Base.CustomerVendor.PriceInfoCollection
            Dim mdl As Model.Base.CustomerVendor.PriceInfo
            Try
                res = DAL.Base.CustomerVendor.PriceSetting.Create.Query(0, cCusCode, Nothing)
                mdl = res.byCus(cCusCode).byInv(cInvCode)
                ' A missing pair is not treated as an error: the delete is skipped and the success
                ' value is returned.
                If Not (mdl Is Nothing) Then
                    DAL.Base.CustomerVendor.PriceSetting.Create.Delete(mdl.A01_Id, Nothing)
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        ''' <summary>
        ''' Same lookup-then-delete as DeleteCusPrice, with type 1 and byCusC.
        ''' </summary>
        Public Function DeleteCusCPrice(ByVal cCusCCode As String, ByVal cInvCode As String) As Common.ExecResult
            Dim res As Model.Base.CustomerVendor.PriceInfoCollection
            Dim mdl As Model.Base.CustomerVendor.PriceInfo
            Try
                res = DAL.Base.CustomerVendor.PriceSetting.Create.Query(1, cCusCCode, Nothing)
                mdl = res.byCusC(cCusCCode).byInv(cInvCode)
                If Not (mdl Is Nothing) Then
                    DAL.Base.CustomerVendor.PriceSetting.Create.Delete(mdl.A01_Id, Nothing)
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        ''' <summary>
        ''' Same lookup-then-delete with type 2 and byVen.
        ''' </summary>
        Public Function DeleteVenPrice(ByVal cVenCode As String, ByVal cInvCode As String) As Common.ExecResult
            Dim res As Model.Base.CustomerVendor.PriceInfoCollection
            Dim mdl As Model.Base.CustomerVendor.PriceInfo
            Try
                res = DAL.Base.CustomerVendor.PriceSetting.Create.Query(2, cVenCode, Nothing)
                mdl = res.byVen(cVenCode).byInv(cInvCode)
                If Not (mdl Is Nothing) Then
                    DAL.Base.CustomerVendor.PriceSetting.Create.Delete(mdl.A01_Id, Nothing)
                End If
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        ''' <summary>
        ''' Insert and update take the whole PriceInfo, unlike the deletes above, which first have
        ''' to look up its A01_Id.
        ''' </summary>
        Public Function InsertPriceInfo(ByVal mdl As Model.Base.CustomerVendor.PriceInfo) As Common.ExecResult
            Try
                DAL.Base.CustomerVendor.PriceSetting.Create.Insert(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function

        Public Function UpdatePriceInfo(ByVal mdl As Model.Base.CustomerVendor.PriceInfo) As Common.ExecResult
            Try
                DAL.Base.CustomerVendor.PriceSetting.Create.Update(mdl, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
                Return Common.ExecResult.Failure
            End Try
        End Function
        ''' <summary>
        ''' Passes the side flag and code to the DAL check; an exception yields False, the Boolean
        ''' default.
        ''' </summary>
        Public Function CanChangeBalance(ByVal bType As Boolean, ByVal cDWCode As String) As Boolean
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.CanChangeBalance(bType, cDWCode, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Reads the stored A18_iBalance of one customer (bType False) or vendor (True) by loading
        ''' that whole list through getCustomers or getVendors and picking the record with
        ''' get_byCode. When no record has the code, or anything throws, the function returns 0, the
        ''' same value as a stored zero balance.
        ''' </summary>
        Public Function BeginBalance(ByVal bType As Boolean, ByVal cDWCode As String) As Double
            Dim resInfo As Model.Base.CustomerVendor.Info
            Dim ex As Exception
            Try
                If bType = False Then
                    resInfo = getCustomers.get_byCode(cDWCode)
                ElseIf bType = True Then
                    resInfo = getVendors.get_byCode(cDWCode)
                End If
                If Not (resInfo Is Nothing) Then
                    Return resInfo.A18_iBalance
                End If
            Catch ex
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Balance as computed by the DAL for the side and code; the overload below adds an end
        ''' date. An exception yields 0.
        ''' </summary>
        Public Overloads Function Balance(ByVal bType As Boolean, ByVal cDWCode As String) As Double
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.Balance(bType, cDWCode, CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' End-date form; dEndDate reaches the DAL unchanged.
        ''' </summary>
        Public Overloads Function Balance(ByVal bType As Boolean, ByVal cDWCode As String, ByVal dEndDate As Date) As Double
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.Balance(bType, cDWCode, dEndDate, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' YS and SK take a customer code, and YF and FK a vendor code. Each has a form with one
        ''' dEndDate and a form with dDate1 and dDate2, all passed to the DAL unchanged, and each
        ''' returns 0 when an exception occurs.
        ''' </summary>
        Public Overloads Function YS(ByVal cCusCode As String, ByVal dEndDate As Date) As Double
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.YS(cCusCode, dEndDate, CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Two-date form; the order of dDate1 and dDate2 is not checked here.
        ''' </summary>
        Public Overloads Function YS(ByVal cCusCode As String, ByVal dDate1 As Date, ByVal dDate2 As Date) As Double
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.YS(cCusCode, dDate1, dDate2, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Customer-code query like YS, with the same two forms.
        ''' </summary>
        Public Overloads Function SK(ByVal cCusCode As String, ByVal dEndDate As Date) As Double
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.SK(cCusCode, dEndDate, CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        Public Overloads Function SK(ByVal cCusCode As String, ByVal dDate1 As Date, ByVal dDate2 As Date) As Double
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.SK(cCusCode, dDate1, dDate2, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Vendor-code counterpart of YS, with the same two forms.
        ''' </summary>
        Public Overloads Function YF(ByVal cVenCode As String, ByVal dEndDate As Date) As Double
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.YF(cVenCode, dEndDate, CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        Public Overloads Function YF(ByVal cVenCode As String, ByVal dDate1 As Date, ByVal dDate2 As Date) As Double
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.YF(cVenCode, dDate1, dDate2, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        ''' <summary>
        ''' Vendor-code counterpart of SK.
        ''' </summary>
        Public Overloads Function FK(ByVal cVenCode As String, ByVal dEndDate As Date) As Double
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.FK(cVenCode, dEndDate, CType(Nothing, Data.Common.DbCommand))
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

        Public Overloads Function FK(ByVal cVenCode As String, ByVal dDate1 As Date, ByVal dDate2 As Date) As Double
            Try
                Return DAL.Base.CustomerVendor.CustomerVendor.Create.FK(cVenCode, dDate1, dDate2, Nothing)
            Catch ex As Exception
                Common.Debug.myMsg(ex.Message, "提示")
            End Try
        End Function

    End Class
End Namespace
