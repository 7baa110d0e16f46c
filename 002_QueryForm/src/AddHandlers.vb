' Attaches a lookup handler to a query text box, chosen by a zoom identifier string. The single
' shared method Add matches the identifier against the ChooseForms members and makes exactly one
' addHandlers call on the matching chooser class. Most identifiers come in adjacent pairs, a code
' variant and a name variant, that differ only in the ShowWay value passed. Archive-based choosers
' also get a type constant that selects which archive they serve. An identifier that matches no
' case attaches nothing.
Option Strict Off

Imports ChooseForm
Imports ChooseForm.Base
Imports Control
Imports Model

''' <summary>
''' Holds no state, so Add can be called for any number of text boxes in any order, and each call
''' affects only the box passed in.
''' </summary>
Class AddHandlers

    ''' <summary>
    ''' There is no Case Else, so an identifier that matches none of the listed ChooseForms members
    ''' leaves txt without a handler and raises no error. Calling Add twice for the same box repeats
    ''' whatever the chosen addHandlers does, because this method keeps no record of boxes it has
    ''' already handled.
    ''' </summary>
    Public Shared Sub Add(ByVal txt As MyTextBox, ByVal cZoomId As String)
        ' Each case is tested in order and the first match wins. A member listed twice would be
        ' served only by its earlier case.
        Select Case cZoomId
            Case ChooseForms.A01_部门编码
                ' Every GradeBase call passes True as the last argument, so the graded archives
                ' differ only by GradeBaseType and ShowWay. For example, A01 sends (txt, code,
                ' A01_部门档案, True) and A02 sends the same call with name.
                GradeBase.addHandlers(txt, ShowWay.code, Constant.GradeBaseType.A01_部门档案, True)
            Case ChooseForms.A02_部门名称
                GradeBase.addHandlers(txt, ShowWay.name, Constant.GradeBaseType.A01_部门档案, True)
            Case ChooseForms.A03_职员编码
                ' Person receives False here and in the name variant below, and no case passes
                ' True to it.
                Person.addHandlers(txt, ShowWay.code, False)
            Case ChooseForms.A04_职员名称
                Person.addHandlers(txt, ShowWay.name, False)
            Case ChooseForms.A05_客户分类编码
                GradeBase.addHandlers(txt, ShowWay.code, Constant.GradeBaseType.A02_客户分类, True)
            Case ChooseForms.A06_客户分类名称
                GradeBase.addHandlers(txt, ShowWay.name, Constant.GradeBaseType.A02_客户分类, True)
            Case ChooseForms.A07_客户编码
                ' The third argument separates the two sides of CustomerVendor. It is False for
                ' the customer pair and True for the supplier pair at A11 and A12. The fourth
                ' argument is False in all four calls.
                CustomerVendor.addHandlers(txt, ShowWay.code, False, False)
            Case ChooseForms.A08_客户名称
                CustomerVendor.addHandlers(txt, ShowWay.name, False, False)
            Case ChooseForms.A09_供应商分类编码
                GradeBase.addHandlers(txt, ShowWay.code, Constant.GradeBaseType.A03_供应商分类, True)
            Case ChooseForms.A10_供应商分类名称
                GradeBase.addHandlers(txt, ShowWay.name, Constant.GradeBaseType.A03_供应商分类, True)
            Case ChooseForms.A11_供应商编码
                ' A11 therefore resolves to CustomerVendor.addHandlers(txt, code, True, False),
                ' which differs from A07 only in the third argument.
                CustomerVendor.addHandlers(txt, ShowWay.code, True, False)
            Case ChooseForms.A12_供应商名称
                CustomerVendor.addHandlers(txt, ShowWay.name, True, False)
            Case ChooseForms.A13_地区分类编码
                GradeBase.addHandlers(txt, ShowWay.code, Constant.GradeBaseType.A04_地区分类, True)
            Case ChooseForms.A14_地区分类名称
                GradeBase.addHandlers(txt, ShowWay.name, Constant.GradeBaseType.A04_地区分类, True)
            Case ChooseForms.A15_存货分类编码
                GradeBase.addHandlers(txt, ShowWay.code, Constant.GradeBaseType.A07_存货分类, True)
            Case ChooseForms.A16_存货分类名称
                GradeBase.addHandlers(txt, ShowWay.name, Constant.GradeBaseType.A07_存货分类, True)
            Case ChooseForms.A17_存货编码
                ' Inventory is called with False in both of its cases.
                Inventory.addHandlers(txt, ShowWay.code, False)
            Case ChooseForms.A18_存货名称
                Inventory.addHandlers(txt, ShowWay.name, False)
            Case ChooseForms.A19_产品编码
                ' ProductStructure takes only the box and the display mode, with no archive type
                ' or flag.
                ProductStructure.addHandlers(txt, ShowWay.code)
            Case ChooseForms.A20_产品名称
                ProductStructure.addHandlers(txt, ShowWay.name)
            Case ChooseForms.A21_科目编码
                GradeBase.addHandlers(txt, ShowWay.code, Constant.GradeBaseType.A05_科目档案, True)
            Case ChooseForms.A22_科目名称
                GradeBase.addHandlers(txt, ShowWay.name, Constant.GradeBaseType.A05_科目档案, True)
            Case ChooseForms.A23_结算方式编码
                GradeBase.addHandlers(txt, ShowWay.code, Constant.GradeBaseType.A06_结算方式, True)
            Case ChooseForms.A24_结算方式名称
                GradeBase.addHandlers(txt, ShowWay.name, Constant.GradeBaseType.A06_结算方式, True)
            Case ChooseForms.A25_仓库编码
                ' BaseRecord takes a BaseRecordType and no boolean. The same pattern serves
                ' warehouses, purchase types, sales types, wage categories and voucher categories
                ' in the code and name pairs that follow.
                BaseRecord.addHandlers(txt, ShowWay.code, Constant.BaseRecordType.A01_仓库档案)
            Case ChooseForms.A26_仓库名称
                BaseRecord.addHandlers(txt, ShowWay.name, Constant.BaseRecordType.A01_仓库档案)
            Case ChooseForms.A27_入库类别编码
                GradeBase.addHandlers(txt, ShowWay.code, Constant.GradeBaseType.A08_入库类别, True)
            Case ChooseForms.A28_入库类别名称
                GradeBase.addHandlers(txt, ShowWay.name, Constant.GradeBaseType.A08_入库类别, True)
            Case ChooseForms.A29_出库类别编码
                GradeBase.addHandlers(txt, ShowWay.code, Constant.GradeBaseType.A09_出库类别, True)
            Case ChooseForms.A30_出库类别名称
                GradeBase.addHandlers(txt, ShowWay.name, Constant.GradeBaseType.A09_出库类别, True)
            Case ChooseForms.A31_采购类型编码
                BaseRecord.addHandlers(txt, ShowWay.code, Constant.BaseRecordType.A02_采购类型)
            Case ChooseForms.A32_采购类型名称
                BaseRecord.addHandlers(txt, ShowWay.name, Constant.BaseRecordType.A02_采购类型)
            Case ChooseForms.A33_销售类型编码
                BaseRecord.addHandlers(txt, ShowWay.code, Constant.BaseRecordType.A03_销售类型)
            Case ChooseForms.A34_销售类型名称
                BaseRecord.addHandlers(txt, ShowWay.name, Constant.BaseRecordType.A03_销售类型)
            Case ChooseForms.A35_工资类别编码
                BaseRecord.addHandlers(txt, ShowWay.code, Constant.BaseRecordType.A04_工资类别)
            Case ChooseForms.A36_工资类别名称
                BaseRecord.addHandlers(txt, ShowWay.name, Constant.BaseRecordType.A04_工资类别)
            Case ChooseForms.A37_凭证类别编码
                BaseRecord.addHandlers(txt, ShowWay.code, Constant.BaseRecordType.A05_凭证类别)
            Case ChooseForms.A38_凭证类别名称
                BaseRecord.addHandlers(txt, ShowWay.name, Constant.BaseRecordType.A05_凭证类别)
            Case ChooseForms.A39_常用摘要
                ' The memo chooser gets no ShowWay, so this identifier has a single variant
                ' instead of a code and name pair.
                ChooseForm.Base.Memo.addHandlers(txt)
            Case ChooseForms.A40_客户自定义项1
                ' Each Define call passes one DefineId and no ShowWay. There are three ids each
                ' for customer, supplier and inventory, plus two free-item ids.
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.Cus01)
            Case ChooseForms.A41_客户自定义项2
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.Cus02)
            Case ChooseForms.A42_客户自定义项3
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.Cus03)
            Case ChooseForms.A43_供应商自定义项1
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.Ven01)
            Case ChooseForms.A44_供应商自定义项2
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.Ven02)
            Case ChooseForms.A45_供应商自定义项3
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.Ven03)
            Case ChooseForms.A46_存货自定义项1
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.Inv01)
            Case ChooseForms.A47_存货自定义项2
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.Inv02)
            Case ChooseForms.A48_存货自定义项3
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.Inv03)
            Case ChooseForms.A49_存货自由项1
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.Free01)
            Case ChooseForms.A50_存货自由项2
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.Free02)
            
            ' The header items pass M01 to M05 and the body items pass D01 to D05, all through the
            ' same Define chooser.
            Case ChooseForms.A51_表头自定义项1
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.M01)
            Case ChooseForms.A52_表头自定义项2
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.M02)
            Case ChooseForms.A53_表头自定义项3
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.M03)
            Case ChooseForms.A54_表头自定义项4
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.M04)
            Case ChooseForms.A55_表头自定义项5
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.M05)
            Case ChooseForms.A56_表体自定义项1
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.D01)
            Case ChooseForms.A57_表体自定义项2
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.D02)
            Case ChooseForms.A58_表体自定义项3
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.D03)
            Case ChooseForms.A59_表体自定义项4
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.D04)
            Case ChooseForms.A60_表体自定义项5
                ChooseForm.Base.Define.addHandlers(txt, Constant.DefineId.D05)


            Case ChooseForms.A61_是否
                ' The only true-or-false case passes ShowWay.code, and there is no name
                ' counterpart.
                ChooseForm.Other.TrueFalse.addHandlers(txt, ShowWay.code)
            Case ChooseForms.A62_单据类型编码
                ' VouchType follows the code and name pairing, with the name variant at A63.
                ChooseForm.Other.VouchType.addHandlers(txt, ShowWay.code)
            Case ChooseForms.A63_单据类型名称
                ChooseForm.Other.VouchType.addHandlers(txt, ShowWay.name)
            Case ChooseForms.A64_批号
                ' Batch and Users take only the box, so neither has a display mode or type to
                ' choose.
                ChooseForm.Other.Batch.addHandlers(txt)
            Case ChooseForms.A65_用户名
                ChooseForm.Other.Users.addHandlers(txt)
            Case ChooseForms.A66_工序编码
                ' InventoryStep closes the list with a code and name pair, written with full
                ' qualification like Memo and Define.
                ChooseForm.Base.InventoryStep.addHandlers(txt, ShowWay.code)
            Case ChooseForms.A67_工序名称
                ChooseForm.Base.InventoryStep.addHandlers(txt, ShowWay.name)
        End Select
    End Sub
End Class
