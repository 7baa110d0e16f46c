' Holds OrdersInfo records and offers helpers over them: appending another collection, copying,
' filtering by code, warehouse, date or row type, finding one record by inventory code plus two
' free fields, and summing each numeric column. Filters return a new OrdersInfoCollection, so they
' can be chained before a total, e.g. byCode(x).byBTWhCode(y).Total_byMoney(). Text matches ignore
' case and surrounding spaces. No state is kept beyond the list itself.
Imports System.Collections.ObjectModel

Namespace Order.CommonOrder
Public Class OrdersInfoCollection
    Inherits Collection(Of OrdersInfo)

    ''' <summary>
    ''' Appends every item of mdls to the end of this list with no duplicate check, so merging the
    ''' same collection twice holds each item twice.
    ''' </summary>
    Public Sub Merge(ByVal mdls As OrdersInfoCollection)
        For Each mdl As OrdersInfo In mdls
            Me.Add(mdl)
        Next
    End Sub

    ''' <summary>
    ''' Builds a separate list with the same items in the same order, so adding to or removing from
    ''' the copy leaves this list unchanged.
    ''' </summary>
    Public Function Clone() As OrdersInfoCollection
        Dim mdls As New OrdersInfoCollection
        For Each mdl As OrdersInfo In Me
            mdls.Add(mdl)
        Next
        Return mdls
    End Function

    ''' <summary>
    ''' Returns every record whose A02_cCode matches after trimming and lowercasing both sides, so "
    ''' AB1" matches "ab1 "; with no match the result is an empty collection, not Nothing.
    ''' </summary>
    Public ReadOnly Property byCode(ByVal cCode As String) As OrdersInfoCollection
        Get
            Dim mdls As New OrdersInfoCollection
            For Each mdl As OrdersInfo In Me
                If Trim(mdl.A02_cCode).ToLower = Trim(cCode).ToLower Then
                    mdls.Add(mdl)
                End If
            Next
            Return mdls
        End Get
    End Property

    ''' <summary>
    ''' Unlike the filters, yields a single record: the first whose inventory code and both free
    ''' fields all match, ignoring case and surrounding spaces, or Nothing if none does.
    ''' </summary>
    Public ReadOnly Property byInv(ByVal cInvCode As String, ByVal cFree1 As String, ByVal cFree2 As String) As OrdersInfo
        Get
            For Each mdl As OrdersInfo In Me
                ' And, not AndAlso, so all three comparisons are evaluated on every item.
                If (Trim(mdl.B05_cInvCode).ToLower = Trim(cInvCode).ToLower And Trim(mdl.B14_cFree1).ToLower = Trim(cFree1).ToLower And Trim(mdl.B15_cFree2).ToLower = Trim(cFree2).ToLower) Then
                    Return mdl
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property byBTWhCode(ByVal cWhCode As String) As OrdersInfoCollection
        Get
            Dim mdls As New OrdersInfoCollection
            For Each mdl As OrdersInfo In Me
                If Trim(mdl.B03_cWhCode).ToLower = Trim(cWhCode).ToLower Then
                    mdls.Add(mdl)
                End If
            Next
            Return mdls
        End Get
    End Property

    ''' <summary>
    ''' Date equality includes the time of day, so a record dated 1 Jan 10:00 is not returned for a
    ''' dDate of 1 Jan 00:00.
    ''' </summary>
    Public ReadOnly Property byDate(ByVal dDate As Date) As OrdersInfoCollection
        Get
            Dim mdls As New OrdersInfoCollection
            For Each mdl As OrdersInfo In Me
                If mdl.A08_dDate = dDate Then
                    mdls.Add(mdl)
                End If
            Next
            Return mdls
        End Get
    End Property

    ''' <summary>
    ''' Same trimmed, case-insensitive match as byCode, applied to B02_cRowType.
    ''' </summary>
    Public ReadOnly Property byRowType(ByVal cRowType As String) As OrdersInfoCollection
        Get
            Dim mdls As New OrdersInfoCollection
            For Each mdl As OrdersInfo In Me
                If Trim(mdl.B02_cRowType).ToLower = Trim(cRowType).ToLower Then
                    mdls.Add(mdl)
                End If
            Next
            Return mdls
        End Get
    End Property

    ''' <summary>
    ''' Each Total_ function adds into its own implicit return variable, which starts at 0, so an
    ''' empty collection totals 0.
    ''' </summary>
    Public Function Total_byQuantity() As Double
        For Each mdl As OrdersInfo In Me
            Total_byQuantity += mdl.B22_iQuantity
        Next
    End Function

    Public Function Total_byNum() As Double
        For Each mdl As OrdersInfo In Me
            Total_byNum += mdl.B23_iNum
        Next
    End Function

    Public Function Total_byMoney() As Double
        For Each mdl As OrdersInfo In Me
            Total_byMoney += mdl.B25_iMoney
        Next
    End Function

    Public Function Total_byTax() As Double
        For Each mdl As OrdersInfo In Me
            Total_byTax += mdl.B27_iTax
        Next
    End Function

    Public Function Total_byTaxMoney() As Double
        For Each mdl As OrdersInfo In Me
            Total_byTaxMoney += mdl.B29_iTaxMoney
        Next
    End Function

    Public Function Total_byCheckQuantity() As Double
        For Each mdl As OrdersInfo In Me
            Total_byCheckQuantity += mdl.B31_iCheckQuantity
        Next
    End Function

    Public Function Total_byCheckNum() As Double
        For Each mdl As OrdersInfo In Me
            Total_byCheckNum += mdl.B32_iCheckNum
        Next
    End Function

    Public Function Total_byIOQuantity() As Double
        For Each mdl As OrdersInfo In Me
            Total_byIOQuantity += mdl.B33_iIOQuantity
        Next
    End Function

    Public Function Total_byIONum() As Double
        For Each mdl As OrdersInfo In Me
            Total_byIONum += mdl.B34_iIONum
        Next
    End Function

    Public Function Total_byUsedQuantity() As Double
        For Each mdl As OrdersInfo In Me
            Total_byUsedQuantity += mdl.B41_iUsedQuantity
        Next
    End Function

    Public Function Total_byUsedNum() As Double
        For Each mdl As OrdersInfo In Me
            Total_byUsedNum += mdl.B42_iUsedNum
        Next
    End Function

    Public Function Total_byUnusedQuantity() As Double
        For Each mdl As OrdersInfo In Me
            Total_byUnusedQuantity += mdl.B43_iUnusedQuantity
        Next
    End Function

    ''' <summary>
    ''' Same summing pattern as the other totals, over B44_iUnusedNum.
    ''' </summary>
    Public Function Total_byUnusedNum() As Double
        For Each mdl As OrdersInfo In Me
            Total_byUnusedNum += mdl.B44_iUnusedNum
        Next
    End Function

End Class
End Namespace
