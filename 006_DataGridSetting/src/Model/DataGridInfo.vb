' Holds one stored column-layout row per DataGridInfo, plus a collection type that the Dal fills
' and the grid code searches. DataGridInfoCollection filters by form, grid or column name,
' comparing trimmed, lower-cased text. Each DataGridInfo keeps its eight values in private fields
' behind properties. It also exposes a PropertyNuke bound to itself, through which the save path
' and the Dal write and read those same fields. Two shared PropertyName objects give, for each
' property, either its identifier or a Chinese display label.
Namespace Model

    ''' <summary>
    ''' Keeps the order in which items were added. The Dal adds rows in iDisplayIndex order, and the
    ''' filtering properties preserve it.
    ''' </summary>
    Friend Class DataGridInfoCollection
        Inherits System.Collections.ObjectModel.Collection(Of DataGridInfo)

        ''' <summary>
        ''' 根据窗体标识返回历史例数配置数据实体（集合）
        ''' </summary>
        ''' <param name="cFrmId">窗体标识</param>
        ''' <returns>历史例数配置数据实体（集合）</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property byFrmId(ByVal cFrmId As String) As DataGridInfoCollection
            Get
                ' A fresh collection is built on each call and is empty when nothing matches. It
                ' holds the same DataGridInfo objects as this collection, so changes to them show
                ' in both.
                Dim mdls As New DataGridInfoCollection
                For Each mdl As DataGridInfo In Me
                    ' Both sides are trimmed and lower-cased, so " Main " matches "main". Trim
                    ' turns Nothing into an empty string, so a model with no form id matches an
                    ' empty or Nothing argument.
                    If Trim(mdl.A02_cFrmId).ToLower = Trim(cFrmId).ToLower Then mdls.Add(mdl)
                Next
                Return mdls
            End Get
        End Property

        ''' <summary>
        ''' 根据表格标识返回历史例数配置数据实体（集合）
        ''' </summary>
        ''' <param name="cDataGridId">表格标识</param>
        ''' <returns>历史例数配置数据实体（集合）</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property byDataGridId(ByVal cDataGridId As String) As DataGridInfoCollection
            Get
                Dim mdls As New DataGridInfoCollection
                For Each mdl As DataGridInfo In Me
                    ' Uses the same trimmed, case-insensitive comparison as byFrmId, applied to
                    ' the grid id.
                    If Trim(mdl.A03_cDataGridId).ToLower = Trim(cDataGridId).ToLower Then mdls.Add(mdl)
                Next
                Return mdls
            End Get
        End Property

        ''' <summary>
        ''' 根据列名返回历史例数配置数据实体
        ''' </summary>
        ''' <param name="cColumnName">列名</param>
        ''' <returns>历史例数配置数据实体</returns>
        ''' <remarks></remarks>
        Public ReadOnly Property byColumnName(ByVal cColumnName As String) As DataGridInfo
            Get
                ' Returns the first match in collection order. With no match the getter ends
                ' without a Return and yields Nothing, which SettingDataGridView treats as a
                ' column with no saved settings.
                For Each mdl As DataGridInfo In Me
                    If Trim(mdl.A04_cColumnName).ToLower = Trim(cColumnName).ToLower Then Return mdl
                Next
            End Get
        End Property

    End Class

    ''' <summary>
    ''' One row of __DataGridSetting. Its fields keep their type defaults (0, Nothing, False) until
    ''' Query or the save path sets them.
    ''' </summary>
    Class DataGridInfo
        '主键
        Private _A01_Id As Integer
        '窗体标识
        Private _A02_cFrmId As String
        '数据表格标识
        Private _A03_cDataGridId As String
        '列名
        Private _A04_cColumnName As String
        '列标题
        Private _A05_cColumnHeader As String
        '宽度
        Private _A06_iWidth As Integer
        '显示位置
        Private _A07_iDisplayIndex As Integer
        '是否显示
        Private _A08_bShow As Boolean

        ''' <summary>
        ''' Created once in the constructor and bound to this instance for its whole lifetime.
        ''' </summary>
        Dim _Nuke As PropertyNuke
        ''' <summary>
        ''' Constructed with True, so its properties return identifiers; _PM below uses False and
        ''' returns display labels. Both are shared by all instances.
        ''' </summary>
        Dim Shared _PN As New PropertyName(True)
        Dim Shared _PM As New PropertyName(False)

        ''' <summary>
        ''' This is a method that returns the accessor object, so callers write mdl.Nuke.A02_cFrmId
        ''' = value. The assignment goes to the returned PropertyNuke, which forwards it into this
        ''' model.
        ''' </summary>
        Public Function Nuke() As PropertyNuke
            Return _Nuke
        End Function

        Public Shared Function PN() As PropertyName
            Return _PN
        End Function

        Public Shared Function PM() As PropertyName
            Return _PM
        End Function

        ''' <summary>
        ''' Without this line Nuke would return Nothing, and every read or write through it would
        ''' fail.
        ''' </summary>
        Public Sub New()
            _Nuke = New PropertyNuke(Me)
        End Sub

        ''' <summary>
        ''' 主键
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property A01_Id() As Integer
            Get
                Return Me._A01_Id
            End Get
            Set(ByVal Value As Integer)
                Me._A01_Id = Value
            End Set
        End Property

        ''' <summary>
        ''' 窗体标识
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property A02_cFrmId() As String
            Get
                Return Me._A02_cFrmId
            End Get
            Set(ByVal Value As String)
                Me._A02_cFrmId = Value
            End Set
        End Property

        ''' <summary>
        ''' 数据表格标识
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property A03_cDataGridId() As String
            Get
                Return Me._A03_cDataGridId
            End Get
            Set(ByVal Value As String)
                Me._A03_cDataGridId = Value
            End Set
        End Property

        ''' <summary>
        ''' 列名
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property A04_cColumnName() As String
            Get
                Return Me._A04_cColumnName
            End Get
            Set(ByVal Value As String)
                Me._A04_cColumnName = Value
            End Set
        End Property

        ''' <summary>
        ''' 列标题
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property A05_cColumnHeader() As String
            Get
                Return Me._A05_cColumnHeader
            End Get
            Set(ByVal Value As String)
                Me._A05_cColumnHeader = Value
            End Set
        End Property

        ''' <summary>
        ''' 宽度
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property A06_iWidth() As Integer
            Get
                Return Me._A06_iWidth
            End Get
            Set(ByVal Value As Integer)
                Me._A06_iWidth = Value
            End Set
        End Property

        ''' <summary>
        ''' 显示位置
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property A07_iDisplayIndex() As Integer
            Get
                Return Me._A07_iDisplayIndex
            End Get
            Set(ByVal Value As Integer)
                Me._A07_iDisplayIndex = Value
            End Set
        End Property

        ''' <summary>
        ''' 是否显示
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property A08_bShow() As Boolean
            Get
                Return Me._A08_bShow
            End Get
            Set(ByVal Value As Boolean)
                Me._A08_bShow = Value
            End Set
        End Property

        '赋值器
        Public Class PropertyNuke
            ''' <summary>
            ''' The model whose properties this accessor reads and writes. The accessor keeps no
            ''' values of its own, so a change made through either path is seen by the other.
            ''' </summary>
            Dim mdl As DataGridInfo

            ''' <summary>
            ''' Declared Friend, so only code in this assembly can bind an accessor; DataGridInfo
            ''' does so in its own constructor.
            ''' </summary>
            Friend Sub New(ByVal mdl As DataGridInfo)
                Me.mdl = mdl
            End Sub

            ''' <summary>
            ''' Setting A01_Id here changes only the model. The database uses it only as the key in
            ''' Update's where clause, and Insert ignores it.
            ''' </summary>
            Public Property A01_Id() As Integer
                Get
                    ' Each property forwards to the matching public property of the model, so
                    ' logic added to those properties also applies to reads and writes through
                    ' Nuke.
                    Return mdl.A01_Id
                End Get
                Set(ByVal Value As Integer)
                    mdl.A01_Id = value
                End Set
            End Property

            Public Property A02_cFrmId() As String
                Get
                    Return mdl.A02_cFrmId
                End Get
                Set(ByVal Value As String)
                    mdl.A02_cFrmId = value
                End Set
            End Property

            Public Property A03_cDataGridId() As String
                Get
                    Return mdl.A03_cDataGridId
                End Get
                Set(ByVal Value As String)
                    mdl.A03_cDataGridId = value
                End Set
            End Property

            Public Property A04_cColumnName() As String
                Get
                    Return mdl.A04_cColumnName
                End Get
                Set(ByVal Value As String)
                    mdl.A04_cColumnName = value
                End Set
            End Property

            Public Property A05_cColumnHeader() As String
                Get
                    Return mdl.A05_cColumnHeader
                End Get
                Set(ByVal Value As String)
                    mdl.A05_cColumnHeader = value
                End Set
            End Property

            Public Property A06_iWidth() As Integer
                Get
                    Return mdl.A06_iWidth
                End Get
                Set(ByVal Value As Integer)
                    mdl.A06_iWidth = value
                End Set
            End Property

            Public Property A07_iDisplayIndex() As Integer
                Get
                    Return mdl.A07_iDisplayIndex
                End Get
                Set(ByVal Value As Integer)
                    mdl.A07_iDisplayIndex = value
                End Set
            End Property

            Public Property A08_bShow() As Boolean
                Get
                    Return mdl.A08_bShow
                End Get
                Set(ByVal Value As Boolean)
                    mdl.A08_bShow = value
                End Set
            End Property

        End Class

        '属性名
        Public Class PropertyName
            ''' <summary>
            ''' True selects property identifiers and False selects display labels; the value is
            ''' fixed when the object is built.
            ''' </summary>
            Dim bType As Boolean

            Friend Sub New(ByVal bType As Boolean)
                Me.bType = bType
            End Sub


            '主键
            Public ReadOnly Property A01_Id() As String
                Get
                    ' IIf evaluates both strings and returns Object, which is converted here to
                    ' String. For example, the _PN instance returns "A01_Id" and the _PM instance
                    ' returns the label.
                    Return IIf(bType, "A01_Id", "编号")
                End Get
            End Property

            '窗体标识
            Public ReadOnly Property A02_cFrmId() As String
                Get
                    Return IIf(bType, "A02_cFrmId", "窗口标识")
                End Get
            End Property

            '数据表格标识
            Public ReadOnly Property A03_cDataGridId() As String
                Get
                    Return IIf(bType, "A03_cDataGridId", "表格标识")
                End Get
            End Property

            '列名
            Public ReadOnly Property A04_cColumnName() As String
                Get
                    Return IIf(bType, "A04_cColumnName", "列名")
                End Get
            End Property

            '列标题
            Public ReadOnly Property A05_cColumnHeader() As String
                Get
                    Return IIf(bType, "A05_cColumnHeader", "列标题")
                End Get
            End Property

            '宽度
            Public ReadOnly Property A06_iWidth() As String
                Get
                    Return IIf(bType, "A06_iWidth", "宽度")
                End Get
            End Property

            '显示位置
            Public ReadOnly Property A07_iDisplayIndex() As String
                Get
                    Return IIf(bType, "A07_iDisplayIndex", "显示位置")
                End Get
            End Property

            '是否显示
            Public ReadOnly Property A08_bShow() As String
                Get
                    Return IIf(bType, "A08_bShow", "是否显示")
                End Get
            End Property

        End Class
    End Class

End Namespace
