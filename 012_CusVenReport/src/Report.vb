' Maps each Forms value to a new report window. frmBalance, frmSum and frmDetail all take a first
' flag that is True for the supplier variants and False for the customer ones. frmBalance takes a
' second flag that is True for the balance reports and False for the opening-balance ones.
Imports Microsoft.VisualBasic
Imports System
Imports Common
Imports Model.Base
Imports BLL.Base

Public Class Report

    Public Shared Function CreateForm(ByVal FormId As Forms) As System.Windows.Forms.Form
        ' A value outside these eight cases matches no branch, so the function returns Nothing.
        Select Case FormId
            Case Forms.A01客户期初余额
                Return New frmBalance(False, False)
            Case Forms.A02应收帐簿
                Return New frmSum(False)
            Case Forms.A03客户往来明细帐
                Return New frmDetail(False)
            Case Forms.A04客户余额
                Return New frmBalance(False, True)
            Case Forms.A05供应商期初余额
                Return New frmBalance(True, False)
            Case Forms.A06应付帐簿
                Return New frmSum(True)
            Case Forms.A07供应商往来明细帐
                Return New frmDetail(True)
            Case Forms.A08供应商余额
                Return New frmBalance(True, True)
        End Select
    End Function

End Class
Public Enum Forms
    A01客户期初余额
    A02应收帐簿
    A03客户往来明细帐
    A04客户余额
    A05供应商期初余额
    A06应付帐簿
    A07供应商往来明细帐
    A08供应商余额
End Enum
