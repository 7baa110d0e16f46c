Imports System.Data.Common

Public Class InventoryBalance

    ' True - 代表是; False - 代表否
    Public Shared Property HasCheck_STBalance(Optional ByVal cmd As DbCommand = Nothing) As Boolean
        Get
            ' Only the exact string "1" reads as checked. A missing value reads as unchecked.
            Dim strGroupName As String = "库存管理"
            ' The getter and setter must use the same group and variable names, because changing
            ' the text on only one side would leave a saved flag unreadable.
            Dim strVarName As String = "库存期初审核"
            Dim strValue As String = Var.Var.Create(cmd).getValue(strGroupName, strVarName, cmd)
            Return IIf(strValue = "1", True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim strGroupName As String = "库存管理"
            Dim strVarName As String = "库存期初审核"
            ' The setter writes only "1" or "0", so reading back after a save returns the same
            ' boolean that was written.
            Dim strValue As String = IIf(value, "1", "0")
            Var.Var.Create(cmd).Save(strGroupName, strVarName, strValue, cmd)
        End Set
    End Property

    ' True - 代表已审核; False - 代表未审核
    Public Shared Property HasCheck_IABalance(Optional ByVal cmd As DbCommand = Nothing) As Boolean
        Get
            ' This follows the same pattern as HasCheck_STBalance but uses a different group and
            ' variable, so the two flags are stored and read separately.
            Dim strGroupName As String = "存货核算"
            Dim strVarName As String = "存货期初审核"
            Dim strValue As String = Var.Var.Create(cmd).getValue(strGroupName, strVarName, cmd)
            ' As above, only "1" reads as checked.
            Return IIf(strValue = "1", True, False)
        End Get
        Set(ByVal value As Boolean)
            Dim strGroupName As String = "存货核算"
            Dim strVarName As String = "存货期初审核"
            Dim strValue As String = IIf(value, "1", "0")
            Var.Var.Create(cmd).Save(strGroupName, strVarName, strValue, cmd)
        End Set
    End Property

End Class
