' Maps nine archive or classification table kinds to the two-digit codes 01 to 09 and back to
' their Chinese names. ToGradeBaseType and GradeBaseName are inverse Select Case lookups that
' return Nothing for input they do not list. GradeBaseTypes gives the codes in ascending order,
' and GradeBaseNames derives the names from that list, so both lists line up by position.
Imports System.Collections.ObjectModel

Namespace Constant
Public Class GradeBaseType
    '档案表或分类表，档级结构        
    Public Shared ReadOnly Property A01_部门档案() As String
        Get
            A01_部门档案 = "01"
        End Get
    End Property

    Public Shared ReadOnly Property A02_客户分类() As String
        Get
            A02_客户分类 = "02"
        End Get
    End Property

    Public Shared ReadOnly Property A03_供应商分类() As String
        Get
            A03_供应商分类 = "03"
        End Get
    End Property

    Public Shared ReadOnly Property A04_地区分类() As String
        Get
            A04_地区分类 = "04"
        End Get
    End Property

    Public Shared ReadOnly Property A05_科目档案() As String
        Get
            A05_科目档案 = "05"
        End Get
    End Property

    Public Shared ReadOnly Property A06_结算方式() As String
        Get
            A06_结算方式 = "06"
        End Get
    End Property

    Public Shared ReadOnly Property A07_存货分类() As String
        Get
            A07_存货分类 = "07"
        End Get
    End Property

    Public Shared ReadOnly Property A08_入库类别() As String
        Get
            A08_入库类别 = "08"
        End Get
    End Property
    Public Shared ReadOnly Property A09_出库类别() As String
        Get
            A09_出库类别 = "09"
        End Get
    End Property
    ''' <summary>
    ''' 档级相关联的中文。
    ''' 主要是为了用于 VBA
    ''' 中文名称
    ''' </summary>
    Public Shared Function ToGradeBaseType(ByVal GradeBaseName As String) As String
        ' Matching is on the exact Chinese name. For example, 存货分类 yields 07, and any other text
        ' leaves the result as Nothing.
        Select Case GradeBaseName
            Case "部门档案"
                ToGradeBaseType = A01_部门档案
            Case "客户分类"
                ToGradeBaseType = A02_客户分类
            Case "供应商分类"
                ToGradeBaseType = A03_供应商分类
            Case "地区分类"
                ToGradeBaseType = A04_地区分类
            Case "科目档案"
                ToGradeBaseType = A05_科目档案
            Case "结算方式"
                ToGradeBaseType = A06_结算方式
            Case "存货分类"
                ToGradeBaseType = A07_存货分类
            Case "入库类别"
                ToGradeBaseType = A08_入库类别
            Case "出库类别"
                ToGradeBaseType = A09_出库类别
        End Select


    End Function
   
    ''' <summary>
    ''' No return type is declared, so the result is typed Object. Each matched case stores a
    ''' String, and an unlisted code leaves it as Nothing.
    ''' </summary>
    Public Shared Function GradeBaseName(ByVal cGradeBaseType As String)
        Select Case cGradeBaseType
            Case A01_部门档案
                GradeBaseName = "部门档案"
            Case A02_客户分类
                GradeBaseName = "客户分类"
            Case A03_供应商分类
                GradeBaseName = "供应商分类"
            Case A04_地区分类
                GradeBaseName = "地区分类"
            Case A05_科目档案
                GradeBaseName = "科目档案"
            Case A06_结算方式
                GradeBaseName = "结算方式"
            Case A07_存货分类
                GradeBaseName = "存货分类"
            Case A08_入库类别
                GradeBaseName = "入库类别"
            Case A09_出库类别
                GradeBaseName = "出库类别"
        End Select

    End Function

    ''' <summary>
    ''' 自定义的(设置了)档案的档级类型
    ''' </summary>
    Public Shared Function GradeBaseTypes() As Collection(Of String)
        ' A fresh collection is built on each call, holding the codes in ascending order from 01
        ' to 09.
        Dim c As New Collection(Of String)

        c.Add(A01_部门档案)
        c.Add(A02_客户分类)
        c.Add(A03_供应商分类)
        c.Add(A04_地区分类)
        c.Add(A05_科目档案)
        c.Add(A06_结算方式)
        c.Add(A07_存货分类)
        c.Add(A08_入库类别)
        c.Add(A09_出库类别)

        Return c

    End Function

    ' 自定义的(设置了)档案的档级名称
    Public Shared Function GradeBaseNames() As Collection(Of String)
        Dim c As New Collection(Of String)
        Dim GradeBaseTypes As Collection(Of String)
        ' The local variable has the same name as the shared function, so the call is fully
        ' qualified to reach the function rather than the local.
        GradeBaseTypes = Constant.GradeBaseType.GradeBaseTypes

        For Each cgbt As String In GradeBaseTypes
            ' Each code is turned back into its name, so position i here matches position i in
            ' GradeBaseTypes.
            c.Add(Constant.GradeBaseType.GradeBaseName(cgbt))
        Next

        Return c

    End Function
End Class
End Namespace
