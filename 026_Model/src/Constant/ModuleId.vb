' Assigns two-letter codes to ten business modules, such as purchasing, sales, inventory and
' payroll, and converts between those codes and the Chinese module names. ModuleIds lists the
' codes in A01 to A10 order. toModuleId and toModuleName are Select Case lookups that return
' Nothing when the input matches no module.
Imports System.Collections.ObjectModel

Namespace Constant
Public Class ModuleId
    Public Shared ReadOnly Property A01_采购管理() As String
        Get
            ' The codes are upper case here. ModuleIds returns them as written, while toModuleName
            ' matches them regardless of case.
            A01_采购管理 = "PU"
        End Get
    End Property

    Public Shared ReadOnly Property A02_销售管理() As String
        Get
            A02_销售管理 = "SA"
        End Get
    End Property

    Public Shared ReadOnly Property A03_库存管理() As String
        Get
            A03_库存管理 = "ST"
        End Get
    End Property

    Public Shared ReadOnly Property A04_应收管理() As String
        Get
            A04_应收管理 = "YS"
        End Get
    End Property

    Public Shared ReadOnly Property A05_应付管理() As String
        Get
            A05_应付管理 = "YF"
        End Get
    End Property

    Public Shared ReadOnly Property A06_出纳管理() As String
        Get
            A06_出纳管理 = "CN"
        End Get
    End Property

    Public Shared ReadOnly Property A07_生产管理() As String
        Get
            A07_生产管理 = "SC"
        End Get
    End Property

    Public Shared ReadOnly Property A08_存货核算() As String
        Get
            A08_存货核算 = "IA"
        End Get
    End Property

    Public Shared ReadOnly Property A09_工资管理() As String
        Get
            A09_工资管理 = "WA"
        End Get
    End Property

    Public Shared ReadOnly Property A10_帐务管理() As String
        Get
            A10_帐务管理 = "GL"
        End Get
    End Property

    Public Shared Function ModuleIds() As Collection(Of String)
        ' The collection is built anew on each call, so changes to the returned collection do not
        ' carry over to later calls.
        Dim c As New Collection(Of String)

        c.Add(A01_采购管理)
        c.Add(A02_销售管理)
        c.Add(A03_库存管理)
        c.Add(A04_应收管理)
        c.Add(A05_应付管理)
        c.Add(A06_出纳管理)
        c.Add(A07_生产管理)
        c.Add(A08_存货核算)
        c.Add(A09_工资管理)
        c.Add(A10_帐务管理)

        Return c
    End Function

    Public Shared Function toModuleId(ByVal cModuleName As String) As String
        ' Lowercasing leaves the Chinese names unchanged, so the input must equal a listed name
        ' exactly. A Nothing argument throws at ToLower before any case is tried.
        Select Case cModuleName.ToLower()
            Case "采购管理"
                toModuleId = A01_采购管理
            Case "销售管理"
                toModuleId = A02_销售管理
            Case "库存管理"
                toModuleId = A03_库存管理
            Case "应收管理"
                toModuleId = A04_应收管理
            Case "应付管理"
                toModuleId = A05_应付管理
            Case "出纳管理"
                toModuleId = A06_出纳管理
            Case "生产管理"
                toModuleId = A07_生产管理
            Case "存货核算"
                toModuleId = A08_存货核算
            Case "工资管理"
                toModuleId = A09_工资管理
            Case "帐务管理"
                toModuleId = A10_帐务管理
        End Select
    End Function

    Public Shared Function toModuleName(ByVal cModuleId As String) As String
        ' Both the input and each code are lowercased before comparing, so pu, PU and Pu all yield
        ' 采购管理. As in toModuleId, a Nothing argument throws at ToLower.
        Select Case cModuleId.ToLower()
            Case A01_采购管理.ToLower()
                toModuleName = "采购管理"
            Case A02_销售管理.ToLower()
                toModuleName = "销售管理"
            Case A03_库存管理.ToLower()
                toModuleName = "库存管理"
            Case A04_应收管理.ToLower()
                toModuleName = "应收管理"
            Case A05_应付管理.ToLower()
                toModuleName = "应付管理"
            Case A06_出纳管理.ToLower()
                toModuleName = "出纳管理"
            Case A07_生产管理.ToLower()
                toModuleName = "生产管理"
            Case A08_存货核算.ToLower()
                toModuleName = "存货核算"
            Case A09_工资管理.ToLower()
                toModuleName = "工资管理"
            Case A10_帐务管理.ToLower()
                toModuleName = "帐务管理"
        End Select
    End Function

End Class
End Namespace
