' Maps eleven DataPowerType codes, the two-digit strings "01" to "11", to their Chinese names and
' back. The same strings are used by BaseRecordType with other meanings: the warehouse record is
' "05" here but "01" there, and the wage category is "06" here but "04" there. A code therefore
' only means something together with the class that produced it.
Imports Common

Namespace Constant

Public Class DataPowerType
    ''' <summary>
    ''' Looks the code up among the shared properties. Unknown codes, or codes without the leading
    ''' zero such as "5", return Nothing.
    ''' </summary>
    Shared Function getDataPowerTypeName(ByVal cDataPowerType As String) As String
        Select Case cDataPowerType
            Case A01_职员档案 : Return "职员档案"
            Case A02_客户档案 : Return "客户档案"
            Case A03_供应商档案 : Return "供应商档案"
            Case A04_存货档案 : Return "存货档案"
            Case A05_仓库档案 : Return "仓库档案"
            Case A06_工资类别 : Return "工资类别"
            Case A07_用户 : Return "用户"
            Case A08_部门档案 : Return "部门档案"
            Case A09_客户分类 : Return "客户分类"
            Case A10_供应商分类 : Return "供应商分类"
            Case A11_存货分类 : Return "存货分类"

            Case Else : Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Exact match on the name, e.g. "存货分类" gives "11"; any other text, Nothing included, returns
    ''' Nothing.
    ''' </summary>
    Shared Function getDataPowerType(ByVal cDataPowerTypeName As String) As String
        Select Case cDataPowerTypeName
            Case "职员档案" : Return A01_职员档案
            Case "客户档案" : Return A02_客户档案
            Case "供应商档案" : Return A03_供应商档案
            Case "存货档案" : Return A04_存货档案
            Case "仓库档案" : Return A05_仓库档案
            Case "工资类别" : Return A06_工资类别
            Case "用户" : Return A07_用户
            Case "部门档案" : Return A08_部门档案
            Case "客户分类" : Return A09_客户分类
            Case "供应商分类" : Return A10_供应商分类
            Case "存货分类" : Return A11_存货分类

            Case Else : Return Nothing
        End Select
    End Function



    Shared ReadOnly Property A01_职员档案() As String
        Get
            Return "01"
        End Get
    End Property

    Shared ReadOnly Property A02_客户档案() As String
        Get
            Return "02"
        End Get
    End Property

    Shared ReadOnly Property A03_供应商档案() As String
        Get
            Return "03"
        End Get
    End Property

    Shared ReadOnly Property A04_存货档案() As String
        Get
            Return "04"
        End Get
    End Property

    Shared ReadOnly Property A05_仓库档案() As String
        Get
            Return "05"
        End Get
    End Property

    Shared ReadOnly Property A06_工资类别() As String
        Get
            Return "06"
        End Get
    End Property

    Shared ReadOnly Property A07_用户() As String
        Get
            Return "07"
        End Get
    End Property

    Shared ReadOnly Property A08_部门档案() As String
        Get
            Return "08"
        End Get
    End Property

    Shared ReadOnly Property A09_客户分类() As String
        Get
            Return "09"
        End Get
    End Property

    Shared ReadOnly Property A10_供应商分类() As String
        Get
            Return "10"
        End Get
    End Property

    Shared ReadOnly Property A11_存货分类() As String
        Get
            Return "11"
        End Get
    End Property
End Class
End Namespace
