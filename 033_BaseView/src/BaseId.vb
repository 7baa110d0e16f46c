''' <summary>
''' Numbers the base records 0 to 23: only the first is set, and each following member adds one.
''' </summary>
Public Enum BaseId
    A01部门档案 = 0
    A02职员档案
    A03客户分类
    A04客户档案
    A05供应商分类
    A06供应商档案
    A07地区分类
    A08存货分类
    A09计量单位
    A10存货档案
    A11存货自由项组
    A12工序档案
    A13产品结构
    A14科目档案
    A15科目设置
    A16结算方式
    A17凭证类别
    A18仓库档案
    A19入库类别
    A20出库类别
    A21采购类型
    A22销售类型
    A23工资类别
    A24常用摘要
End Enum
