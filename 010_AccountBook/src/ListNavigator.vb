Namespace Global.ListNavigator
    ''' <summary>
    ''' Walks through a list (first, previous, next, last, or to the entry a typed value finds).
    ''' CurrentItem is the entry at the current position, Nothing when the list is empty; removing
    ''' the current entry from DataSource makes the one after it current.
    ''' </summary>
    Public Class ListNavigator
        Private _DataSource As IList
        Private Index As Integer = -1

        Public Property DataSource() As IList
            Get
                Return _DataSource
            End Get
            Set(ByVal value As IList)
                _DataSource = value
                Index = IIf(value Is Nothing OrElse value.Count = 0, -1, 0)
            End Set
        End Property

        Public Property CurrentItem() As Object
            Get
                If _DataSource Is Nothing OrElse _DataSource.Count = 0 OrElse Index < 0 Then Return Nothing
                If Index >= _DataSource.Count Then Index = _DataSource.Count - 1
                Return _DataSource(Index)
            End Get
            Set(ByVal value As Object)
                If _DataSource Is Nothing OrElse value Is Nothing Then
                    Index = -1
                Else
                    Index = _DataSource.IndexOf(value)
                End If
            End Set
        End Property

        Public Sub NavigationFirst()
            MoveTo(0)
        End Sub

        Public Sub NavigationPrevious()
            MoveTo(Math.Max(Index - 1, 0))
        End Sub

        Public Sub NavigationNext()
            MoveTo(Index + 1)
        End Sub

        Public Sub NavigationLast()
            If _DataSource IsNot Nothing Then MoveTo(_DataSource.Count - 1)
        End Sub

        Private Sub MoveTo(ByVal i As Integer)
            If _DataSource Is Nothing OrElse _DataSource.Count = 0 Then
                Index = -1
            Else
                Index = Math.Min(Math.Max(i, 0), _DataSource.Count - 1)
            End If
        End Sub

        ''' <summary>
        ''' 定位: asks for a value and makes current the first entry whose field (a property, or a
        ''' column of a DataRow) equals it. Fail on cancel or when nothing matches.
        ''' </summary>
        Public Function Place(ByVal FieldName As String) As Common.ExecResult
            If _DataSource Is Nothing Then Return Common.ExecResult.Failure
            Dim s As String = InputBox("请输入要定位的值:", "定位")
            If s = "" Then Return Common.ExecResult.Failure
            For i As Integer = 0 To _DataSource.Count - 1
                Dim o As Object = _DataSource(i)
                Dim v As Object
                If TypeOf o Is DataRow Then
                    v = CType(o, DataRow)(FieldName)
                Else
                    v = CallByName(o, FieldName, CallType.Get)
                End If
                If Common.ConvertData.tostr(v, True) = s Then
                    Index = i
                    Return Common.ExecResult.Success
                End If
            Next
            Common.Debug.myMsg("没有找到[" & s & "]", "提示")
            Return Common.ExecResult.Failure
        End Function
    End Class
End Namespace
