''' <summary>
''' Holds shared read-only string properties, each named A&lt;number&gt;_&lt;text&gt; and returning
''' the text after the underscore. Callers pass these as a chooser's BaseId, as ProductStructure
''' does with A19_产品编码. getChooseFormList turns the type into a DataTable with
''' Common.ConvertData.toTable and takes the segment after the first underscore of each column name,
''' keeping column order. The list therefore follows the properties as long as toTable makes one
''' column per property, named after it. A new property of this form joins the list without further
''' changes. A name without an underscore would make Split(...)(1) throw.
''' </summary>
Public Class ChooseForms
    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A01_部门编码() As String
        Get
            Return "部门编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A02_部门名称() As String
        Get
            Return "部门名称"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A03_职员编码() As String
        Get
            Return "职员编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A04_职员名称() As String
        Get
            Return "职员名称"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A05_客户分类编码() As String
        Get
            Return "客户分类编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A06_客户分类名称() As String
        Get
            Return "客户分类名称"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A07_客户编码() As String
        Get
            Return "客户编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A08_客户名称() As String
        Get
            Return "客户名称"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A09_供应商分类编码() As String
        Get
            Return "供应商分类编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A10_供应商分类名称() As String
        Get
            Return "供应商分类名称"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A11_供应商编码() As String
        Get
            Return "供应商编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A12_供应商名称() As String
        Get
            Return "供应商名称"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A13_地区分类编码() As String
        Get
            Return "地区分类编码"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A14_地区分类名称() As String
        Get
            Return "地区分类名称"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A15_存货分类编码() As String
        Get
            Return "存货分类编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A16_存货分类名称() As String
        Get
            Return "存货分类名称"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A17_存货编码() As String
        Get
            Return "存货编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A18_存货名称() As String
        Get
            Return "存货名称"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A19_产品编码() As String
        Get
            Return "产品编码"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A20_产品名称() As String
        Get
            Return "产品名称"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A21_科目编码() As String
        Get
            Return "科目编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A22_科目名称() As String
        Get
            Return "科目名称"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A23_结算方式编码() As String
        Get
            Return "结算方式编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A24_结算方式名称() As String
        Get
            Return "结算方式名称"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A25_仓库编码() As String
        Get
            Return "仓库编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A26_仓库名称() As String
        Get
            Return "仓库名称"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A27_入库类别编码() As String
        Get
            Return "入库类别编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A28_入库类别名称() As String
        Get
            Return "入库类别名称"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A29_出库类别编码() As String
        Get
            Return "出库类别编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A30_出库类别名称() As String
        Get
            Return "出库类别名称"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A31_采购类型编码() As String
        Get
            Return "采购类型编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A32_采购类型名称() As String
        Get
            Return "采购类型名称"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A33_销售类型编码() As String
        Get
            Return "销售类型编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A34_销售类型名称() As String
        Get
            Return "销售类型名称"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A35_工资类别编码() As String
        Get
            Return "工资类别编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A36_工资类别名称() As String
        Get
            Return "工资类别名称"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A37_凭证类别编码() As String
        Get
            Return "凭证类别编码"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A38_凭证类别名称() As String
        Get
            Return "凭证类别名称"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A39_常用摘要() As String
        Get
            Return "常用摘要"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A40_客户自定义项1() As String
        Get
            Return "客户自定义项1"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A41_客户自定义项2() As String
        Get
            Return "客户自定义项2"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A42_客户自定义项3() As String
        Get
            Return "客户自定义项3"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A43_供应商自定义项1() As String
        Get
            Return "供应商自定义项1"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A44_供应商自定义项2() As String
        Get
            Return "供应商自定义项2"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A45_供应商自定义项3() As String
        Get
            Return "供应商自定义项3"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A46_存货自定义项1() As String
        Get
            Return "存货自定义项1"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A47_存货自定义项2() As String
        Get
            Return "存货自定义项2"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A48_存货自定义项3() As String
        Get
            Return "存货自定义项3"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A49_存货自由项1() As String
        Get
            Return "存货自由项1"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A50_存货自由项2() As String
        Get
            Return "存货自由项2"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A51_表头自定义项1() As String
        Get
            Return "表头自定义项1"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A52_表头自定义项2() As String
        Get
            Return "表头自定义项2"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A53_表头自定义项3() As String
        Get
            Return "表头自定义项3"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A54_表头自定义项4() As String
        Get
            Return "表头自定义项4"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A55_表头自定义项5() As String
        Get
            Return "表头自定义项5"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A56_表体自定义项1() As String
        Get
            Return "表体自定义项1"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A57_表体自定义项2() As String
        Get
            Return "表体自定义项2"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A58_表体自定义项3() As String
        Get
            Return "表体自定义项3"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A59_表体自定义项4() As String
        Get
            Return "表体自定义项4"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A60_表体自定义项5() As String
        Get
            Return "表体自定义项5"
        End Get
    End Property

    ''' <summary>
    ''' 不需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A61_是否() As String
        Get
            Return "是否"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A62_单据类型编码() As String
        Get
            Return "单据类型编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A63_单据类型名称() As String
        Get
            Return "单据类型名称"
        End Get
    End Property


    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A64_批号() As String
        Get
            Return "批号"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A65_用户名() As String
        Get
            Return "用户名"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A66_工序编码() As String
        Get
            Return "工序编码"
        End Get
    End Property

    ''' <summary>
    ''' 需要窗体
    ''' </summary>
    Public Shared ReadOnly Property A67_工序名称() As String
        Get
            Return "工序名称"
        End Get
    End Property

    Public Shared Function getChooseFormList() As ObjectModel.Collection(Of String)
        Dim dt As DataTable = Common.ConvertData.toTable(GetType(ChooseForms))

        Dim vSource As New ObjectModel.Collection(Of String)

        Dim Value As String

        For Each dc As DataColumn In dt.Columns
            Value = dc.ColumnName.Split("_"c)(1)
            vSource.Add(Value)
        Next

        Return vSource
    End Function
End Class
