' Defines fixed string ids for the custom fields of document headers and bodies, customers,
' vendors and inventory, plus two inventory free items. It converts between those ids, Chinese
' display names, category names and field lengths. DefineIds is the single list of all 21 ids, and
' both DefineNames and ToDefineId walk it, so an id that has a property but is not added there
' cannot be listed or looked up by name. Lookups that find no match return Nothing rather than
' raising an error.
Imports System.Collections.ObjectModel

Namespace Constant
Public Class DefineId
    '//表头自定义项
    Public Shared ReadOnly Property M01() As String
        Get
            ' Each getter assigns to the property's own name, which VB uses as the return value,
            ' so every call yields the same constant string. The other properties in this file
            ' follow the same pattern.
            M01 = "cDef1_M"
        End Get
    End Property

    Public Shared ReadOnly Property M02() As String
        Get
            M02 = "cDef2_M"
        End Get
    End Property

    Public Shared ReadOnly Property M03() As String
        Get
            M03 = "cDef3_M"
        End Get
    End Property

    Public Shared ReadOnly Property M04() As String
        Get
            M04 = "cDef4_M"
        End Get
    End Property

    Public Shared ReadOnly Property M05() As String
        Get
            M05 = "cDef5_M"
        End Get
    End Property

    '表体自定义项

    Public Shared ReadOnly Property D01() As String
        Get
            D01 = "cDef1_D"
        End Get

    End Property
    Public Shared ReadOnly Property D02() As String
        Get
            D02 = "cDef2_D"
        End Get

    End Property
    Public Shared ReadOnly Property D03() As String
        Get
            D03 = "cDef3_D"
        End Get

    End Property
    Public Shared ReadOnly Property D04() As String
        Get
            D04 = "cDef4_D"
        End Get

    End Property
    Public Shared ReadOnly Property D05() As String
        Get
            D05 = "cDef5_D"
        End Get

    End Property
    '客户自定义项
    Public Shared ReadOnly Property Cus01() As String
        Get
            Cus01 = "cDef1_Cus"
        End Get
    End Property

    Public Shared ReadOnly Property Cus02() As String
        Get
            Cus02 = "cDef2_Cus"
        End Get
    End Property

    Public Shared ReadOnly Property Cus03() As String
        Get
            Cus03 = "cDef3_Cus"
        End Get
    End Property

    '供应商自定义项
    Public Shared ReadOnly Property Ven01() As String
        Get
            Ven01 = "cDef1_Ven"
        End Get
    End Property

    Public Shared ReadOnly Property Ven02() As String
        Get
            Ven02 = "cDef2_Ven"
        End Get
    End Property

    Public Shared ReadOnly Property Ven03() As String
        Get
            Ven03 = "cDef3_Ven"
        End Get
    End Property
    '自由项
    Public Shared ReadOnly Property Free01() As String
        Get
            Free01 = "cFree1"
        End Get
    End Property
    Public Shared ReadOnly Property Free02() As String
        Get
            Free02 = "cFree2"
        End Get

    End Property
    '存货自定义项
    Public Shared ReadOnly Property Inv01() As String
        Get
            Inv01 = "cDef1_Inv"
        End Get
    End Property

    Public Shared ReadOnly Property Inv02() As String
        Get
            Inv02 = "cDef2_Inv"
        End Get
    End Property

    Public Shared ReadOnly Property Inv03() As String
        Get
            Inv03 = "cDef3_Inv"
        End Get
    End Property

    ''' <summary>
    ''' Reverse lookup: it builds the id list, asks DefineName for each id's display name and
    ''' returns the first id whose name equals the input. For example, 表体自定义项3 matches on the ninth
    ''' id and yields cDef3_D. When nothing matches, the loop ends and the function returns Nothing.
    ''' </summary>
    Public Shared Function ToDefineId(ByVal cDefineName As String) As String
        '遍历所有档案类型，转化为Id
        For Each cDefineId As String In DefineIds()
            If DefineName(cDefineId) = cDefineName Then
                ToDefineId = cDefineId
                Exit Function
            End If
        Next

    End Function

    Public Shared Function DefineName(ByVal cDefineId As String) As String

        ' Select Case compares against the property values, so an id outside the 21 listed falls
        ' through every case and the function returns Nothing. ToDefineId depends on these 21
        ' names all being distinct.
        Select Case cDefineId
            Case Cus01
                DefineName = "客户自定义项1"
            Case Cus02
                DefineName = "客户自定义项2"
            Case Cus03
                DefineName = "客户自定义项3"
            Case D01
                DefineName = "表体自定义项1"
            Case D02
                DefineName = "表体自定义项2"
            Case D03
                DefineName = "表体自定义项3"
            Case D04
                DefineName = "表体自定义项4"
            Case D05
                DefineName = "表体自定义项5"
            Case Free01
                DefineName = "存货自由项1"
            Case Free02
                DefineName = "存货自由项2"
            Case Inv01
                DefineName = "存货自定义项1"
            Case Inv02
                DefineName = "存货自定义项2"
            Case Inv03
                DefineName = "存货自定义项3"
            Case M01
                DefineName = "表头自定义项1"
            Case M02
                DefineName = "表头自定义项2"
            Case M03
                DefineName = "表头自定义项3"
            Case M04
                DefineName = "表头自定义项4"
            Case M05
                DefineName = "表头自定义项5"
            Case Ven01
                DefineName = "供应商自定义项1"
            Case Ven02
                DefineName = "供应商自定义项2"
            Case Ven03
                DefineName = "供应商自定义项3"
        End Select

    End Function

    '基础信息里的档级编码体系的 分类名称
    Public Shared Function ClassName(ByVal DefineId As String) As String

        ' Groups ids by owner. The two free items share the inventory category with Inv01 to
        ' Inv03, and an unknown id returns Nothing.
        Select Case DefineId
            Case Cus01, Cus02, Cus03
                ClassName = "客户"
            Case Ven01, Ven02, Ven03
                ClassName = "供应商"
            Case D01, D02, D03, D04, D05
                ClassName = "表体"
            Case M01, M02, M03, M04, M05
                ClassName = "表头"
            Case Inv01, Inv02, Inv03, Free01, Free02
                ClassName = "存货"
        End Select
    End Function

    Public Shared Function DataType(ByVal DefineId As String) As String
        ' The input is ignored, so every id, known or not, reports the same data type.
        Return "字符"
    End Function

    Public Shared Function DataLength(ByVal DefineId As String) As Integer
        ' The third and fourth header and body fields get 50 and the fifth get 100. Every other
        ' id, including customer, vendor, inventory and free-item ids and unknown strings, falls
        ' through to 20. So DataLength(cDef3_M) is 50 and DataLength(cDef1_Cus) is 20.
        If DefineId = D03 Or DefineId = D04 Or DefineId = M03 Or DefineId = M04 Then
            Return 50
        End If
        If DefineId = D05 Or DefineId = M05 Then
            Return 100
        End If
        Return 20
    End Function

    Public Shared Function DefineIds() As Collection(Of String)
        ' A new collection is built on each call, so callers may change the returned list without
        ' affecting later calls. The order is customer, vendor, body, header, inventory, then free
        ' items.
        Dim c As New Collection(Of String)


        c.Add(Cus01)
        c.Add(Cus02)
        c.Add(Cus03)
        c.Add(Ven01)
        c.Add(Ven02)
        c.Add(Ven03)
        c.Add(D01)
        c.Add(D02)
        c.Add(D03)
        c.Add(D04)
        c.Add(D05)
        c.Add(M01)
        c.Add(M02)
        c.Add(M03)
        c.Add(M04)
        c.Add(M05)
        c.Add(Inv01)
        c.Add(Inv02)
        c.Add(Inv03)
        c.Add(Free01)
        c.Add(Free02)

        Return c
    End Function


    Public Shared Function DefineNames() As Collection(Of String)
        Dim c As New Collection(Of String)
        ' Names are added in DefineIds order, so position i in this list is the display name of
        ' position i in DefineIds.
        Dim sc As Collection(Of String) = DefineIds()

        For Each cID As String In sc
            c.Add(DefineName(cID))
        Next

        Return c
    End Function

    ''' <summary>
    ''' The argument is not examined; every id, known or not, is reported as allowing content to be
    ''' set.
    ''' </summary>
    Public Shared Function CanSetContent(ByVal DefineId As String) As Boolean
        Return True
    End Function
End Class
End Namespace
