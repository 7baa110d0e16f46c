' Maps six base record types between their Chinese names and the two-digit string codes "01" to
' "06", in both directions. The codes come only from the shared read-only properties, so both
' lookups and both lists draw on one source.
Imports Common
Imports System.Collections.ObjectModel


Namespace Constant

Public Class BaseRecordType
    
    ''' <summary>
    ''' Exact match on the name, e.g. "销售类型" gives "03"; any other text, Nothing included, returns
    ''' Nothing.
    ''' </summary>
    Shared Function getBaseRecordTypeId(ByVal BaseRecordTypeName As String) As String

        Select Case BaseRecordTypeName
            Case "仓库档案" : Return A01_仓库档案
            Case "采购类型" : Return A02_采购类型
            Case "销售类型" : Return A03_销售类型
            Case "工资类别" : Return A04_工资类别
            Case "凭证类别" : Return A05_凭证类别
            Case "常用摘要" : Return A06_常用摘要
            Case Else : Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' Reverse of getBaseRecordTypeId. Codes must carry the leading zero, since "3" matches no case
    ''' and returns Nothing.
    ''' </summary>
    Shared Function getBaseRecordTypeName(ByVal BaseRecordTypeId As String) As String

        Select Case BaseRecordTypeId
            Case A01_仓库档案 : Return "仓库档案"
            Case A02_采购类型 : Return "采购类型"
            Case A03_销售类型 : Return "销售类型"
            Case A04_工资类别 : Return "工资类别"
            Case A05_凭证类别 : Return "凭证类别"
            Case A06_常用摘要 : Return "常用摘要"
            Case Else : Return Nothing
        End Select

    End Function

    Shared ReadOnly Property A01_仓库档案() As String
        Get
            Return "01"
        End Get
    End Property

    Shared ReadOnly Property A02_采购类型() As String
        Get
            Return "02"
        End Get
    End Property

    Shared ReadOnly Property A03_销售类型() As String
        Get
            Return "03"
        End Get
    End Property

    Shared ReadOnly Property A04_工资类别() As String
        Get
            Return "04"
        End Get
    End Property

    Shared ReadOnly Property A05_凭证类别() As String
        Get
            Return "05"
        End Get
    End Property

    Shared ReadOnly Property A06_常用摘要() As String
        Get
            Return "06"
        End Get
    End Property

  
    ''' <summary>
    ''' Builds a new collection on every call, in code order, so a caller can change it without
    ''' affecting other callers.
    ''' </summary>
    Shared Function BaseRecordTypeIds() As Collection(Of String)
        Dim c As New Collection(Of String)

        c.Add(A01_仓库档案)
        c.Add(A02_采购类型)
        c.Add(A03_销售类型)
        c.Add(A04_工资类别)
        c.Add(A05_凭证类别)
        c.Add(A06_常用摘要)

        Return c
    End Function

    ''' <summary>
    ''' Names come out in the same order as BaseRecordTypeIds, so index i of both lists refers to
    ''' the same type.
    ''' </summary>
    Shared Function BaseRecordTypeNames() As Collection(Of String)
        Dim c As New Collection(Of String)

        For Each id As String In BaseRecordTypeIds()
            c.Add(getBaseRecordTypeName(id))
        Next

        Return c
    End Function

End Class
End Namespace
