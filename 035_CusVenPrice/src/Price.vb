' Looks up unit prices for vendor and customer price tables and creates the form for each of the
' three price tables. A vendor price comes from the vendor's price list for the item, and falls
' back to the inventory cost. A customer price tries the customer's own list first, then the price
' for the customer's class, then the inventory selling price. A result of zero is treated as "not
' found" and moves on to the next source. The public lookups show any exception through myMsg and
' then return the Double default of 0.
Imports BLL.Base
Imports Model.Base.CustomerVendor
Imports Model.Base
Imports Common
Public Class Price


    ''' <summary>
    ''' Any Forms value outside the three cases reaches End Function and returns Nothing.
    ''' </summary>
    Public Shared Function CreatePriceForm(ByVal FormId As Forms) As Form
        Select Case FormId
            Case Forms.A01供应商价格表
                Return New frmVenPrice
            Case Forms.A02客户价格表
                Return New frmCusPrice
            Case Forms.A03客户分类价格表
                Return New frmCusCPrice
        End Select
    End Function

#Region "General"
    Public Shared Function getVenPrice(ByVal cVenCode As String, ByVal cInvCode As String) As Double
        Try
            Dim BLLs As New BLL.Base.CustomerVendor
            Dim mVenPrc As PriceInfo = BLLs.getVenPrices(cVenCode).byInv(cInvCode)
            Dim iPrice As Double
            If mVenPrc IsNot Nothing Then
                iPrice = mVenPrc.Nuke.A27_iPrice
            End If
            ' This also covers a price that is stored as 0, not only a missing entry.
            If iPrice = 0 Then
                iPrice = Price.getInvCost(cInvCode)
            End If
            Return iPrice
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function
    Public Shared Function getCusPrice(ByVal cCusCode As String, ByVal cInvCode As String) As Double
        Try
            Dim BLL As New BLL.Base.CustomerVendor
            Dim mCusPrc As PriceInfo = BLL.getCusPrices(cCusCode).byInv(cInvCode)
            Dim iPrice As Double
            If mCusPrc IsNot Nothing Then
                iPrice = mCusPrc.Nuke.A27_iPrice
            End If
            If iPrice = 0 Then
                ' The customer's A06_cDWCCode is used as the class code for the class price
                ' lookup.
                Dim mCus As Info = BLL.getCustomers.get_byCode(cCusCode)
                If mCus IsNot Nothing Then
                    iPrice = getCusCPrice(mCus.Nuke.A06_cDWCCode, cInvCode)
                End If
            End If
            If iPrice = 0 Then
                iPrice = getInvPrice(cInvCode)
            End If
            Return iPrice
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function
    Private Shared Function getCusCPrice(ByVal cCusCCode As String, ByVal cInvCode As String) As Double
        Dim bll As New BLL.Base.CustomerVendor
        Dim PriceInfoCollection As PriceInfoCollection = bll.getCusCPrices
        Dim N As PriceInfo.PropertyName = PriceInfo.PN
        ' Keeps only rows whose A08_cCusCCode is a prefix of the given class code. For example,
        ' class "0102" matches rows "01" and "0102".
        Dim Filter As String = "'" & cCusCCode & "' like " & N.A08_cCusCCode & "+'%'"
        ' With a descending sort, "0102" comes before "01", so the more specific class row comes
        ' before the broader one.
        Dim Sort As String = N.A08_cCusCCode & " Desc"
        ListHelper.Filter(PriceInfoCollection, Filter)
        ListHelper.Sort(PriceInfoCollection, Sort)
        Dim mPrc As PriceInfo = PriceInfoCollection.byInv(cInvCode)
        If mPrc IsNot Nothing Then
            Return mPrc.Nuke.A27_iPrice
        Else
            Return 0.0
        End If
    End Function

    ''' <summary>
    ''' Returns the item's A22_iCost, or 0 when the item code is not found.
    ''' </summary>
    Private Shared Function getInvCost(ByVal cInvCode As String) As Double
        Dim BLL As New BLL.Base.Inventory
        Dim mInv As Model.Base.Inventory.InventoryInfo = BLL.getInventoryInfoCollection.byInvCode(cInvCode)
        If mInv IsNot Nothing Then
            Return mInv.Nuke.A22_iCost
        Else
            Return 0.0
        End If
    End Function
    ''' <summary>
    ''' Returns the item's A24_iPrice, or 0 when the item code is not found.
    ''' </summary>
    Private Shared Function getInvPrice(ByVal cInvCode As String) As Double
        Dim BLL As New BLL.Base.Inventory
        Dim mInv As Model.Base.Inventory.InventoryInfo = BLL.getInventoryInfoCollection.byInvCode(cInvCode)
        If mInv IsNot Nothing Then
            Return mInv.Nuke.A24_iPrice
        Else
            Return 0.0
        End If
    End Function
#End Region
End Class
Public Enum Forms
    A01供应商价格表
    A02客户价格表
    A03客户分类价格表
End Enum
