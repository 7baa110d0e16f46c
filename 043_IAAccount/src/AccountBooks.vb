''' <summary>The costing books the 存货核算 menu opens.</summary>
Public Enum AccountBooks
    存货汇总表
    存货台帐
End Enum
