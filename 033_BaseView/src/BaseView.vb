Imports Model.Constant
Public Class BaseView
    ''' <summary>
    ''' Maps each BaseId to the form that maintains it. Kinds that share a form class are told apart
    ''' by the type constant passed to its constructor.
    ''' </summary>
    Public Shared Function CreateForm(ByVal BaseId As BaseId) As Form
        ' Each matched case constructs a new form, so every call returns a separate instance
        ' rather than a shared one.
        Select Case BaseId
            Case BaseId.A01部门档案
                ' GradeBaseType constants pair with BaseId by name, not by number. For example,
                ' BaseId.A08存货分类 maps to GradeBaseType.A07_存货分类 and A14科目档案 maps to A05_科目档案, so
                ' match names when adding a kind.
                Return New GradeBase(GradeBaseType.A01_部门档案)
            Case BaseId.A02职员档案
                Return New Person
            Case BaseId.A03客户分类
                Return New GradeBase(GradeBaseType.A02_客户分类)
            Case BaseId.A04客户档案
                ' The Boolean argument alone separates the two CustomerVendor cases: False here
                ' for A04客户档案, and True below for A06供应商档案.
                Return New CustomerVendor(False)
            Case BaseId.A05供应商分类
                Return New GradeBase(GradeBaseType.A03_供应商分类)
            Case BaseId.A06供应商档案
                Return New CustomerVendor(True)
            Case BaseId.A07地区分类
                Return New GradeBase(GradeBaseType.A04_地区分类)
            Case BaseId.A08存货分类
                Return New GradeBase(GradeBaseType.A07_存货分类)
            Case BaseId.A09计量单位
                ' From here through A15, every id except A14 gets its own form class, built
                ' without arguments.
                Return New ComputationGroup
            Case BaseId.A10存货档案
                Return New Inventory
            Case BaseId.A11存货自由项组
                Return New InventoryFree
            Case BaseId.A12工序档案
                Return New InventoryStep
            Case BaseId.A13产品结构
                Return New ProductStructure
            Case BaseId.A14科目档案
                Return New GradeBase(GradeBaseType.A05_科目档案)
            Case BaseId.A15科目设置
                Return New KeMuSetting
            Case BaseId.A16结算方式
                Return New GradeBase(GradeBaseType.A06_结算方式)
            Case BaseId.A17凭证类别
                ' BaseRecordType numbering also ignores BaseId order: A17凭证类别 takes A05_凭证类别,
                ' while A18仓库档案 takes A01_仓库档案.
                Return New BaseRecord(BaseRecordType.A05_凭证类别)
            Case BaseId.A18仓库档案
                Return New BaseRecord(BaseRecordType.A01_仓库档案)
            Case BaseId.A19入库类别
                Return New GradeBase(GradeBaseType.A08_入库类别)
            Case BaseId.A20出库类别
                Return New GradeBase(GradeBaseType.A09_出库类别)
            Case BaseId.A21采购类型
                Return New BaseRecord(BaseRecordType.A02_采购类型)
            Case BaseId.A22销售类型
                Return New BaseRecord(BaseRecordType.A03_销售类型)
            Case BaseId.A23工资类别
                Return New BaseRecord(BaseRecordType.A04_工资类别)
            Case BaseId.A24常用摘要
                Return New BaseRecord(BaseRecordType.A06_常用摘要)
        End Select
        ' Ids not listed above give Nothing, so callers must check for it before showing the form.
        Return Nothing
    End Function
End Class
