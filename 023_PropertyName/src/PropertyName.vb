' Renames columns, grid column names, grid headers and filter text by pairing the properties of
' two objects. Each property of the first object holds an existing name, and the same-named
' property on the second object supplies the replacement. Every public method looks up that
' partner through the private helper. Each method catches errors per property, so a pair that
' fails is skipped and the loop goes on.
Imports System.Data
Imports System.Reflection
Imports System.Windows.Forms

Public Class PropertyName
    ''' <summary>
    ''' Names are compared after ToLower, so the match ignores case. When no property matches,
    ''' Nothing is returned, and the caller's GetValue then throws into its Catch.
    ''' </summary>
    Private Shared Function getPropertyInfo(ByVal mdl As Object, ByVal Name As String) As PropertyInfo
        For Each Item As PropertyInfo In mdl.GetType.GetProperties
            If Item.Name.ToLower = Name.ToLower Then
                Return Item
            End If
        Next
        Return Nothing
    End Function

    Public Shared Sub ChangeDataColumnName(ByVal cols As DataColumnCollection, ByVal ColNames As Object, ByVal NewColNames As Object)
        For Each Item As PropertyInfo In ColNames.GetType.GetProperties
            Try
                Dim oldName As String = Item.GetValue(ColNames, Nothing)
                ' Old names that the collection lacks are left unchanged.
                If cols.Contains(oldName) Then
                    cols.Item(oldName).ColumnName = getPropertyInfo(NewColNames, Item.Name).GetValue(NewColNames, Nothing)
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub
    Public Shared Sub ChangeDataGridViewColumnName(ByVal cols As DataGridViewColumnCollection, ByVal ColNames As Object, ByVal NewColNames As Object)
        For Each Item As PropertyInfo In ColNames.GetType.GetProperties
            Try
                Dim oldName As String = Item.GetValue(ColNames, Nothing)
                If cols.Contains(oldName) Then
                    cols.Item(oldName).Name = getPropertyInfo(NewColNames, Item.Name).GetValue(NewColNames, Nothing)
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub
    Public Shared Sub ChangeDataGridViewColumnHeader(ByVal cols As DataGridViewColumnCollection, ByVal ColNames As Object, ByVal HeaderNames As Object)
        For Each Item As PropertyInfo In ColNames.GetType.GetProperties
            Try
                Dim oldName As String = Item.GetValue(ColNames, Nothing)
                If cols.Contains(oldName) Then
                    ' Only the header text changes, so the column keeps its Name for later
                    ' lookups.
                    cols.Item(oldName).HeaderText = getPropertyInfo(HeaderNames, Item.Name).GetValue(HeaderNames, Nothing)
                End If
            Catch ex As Exception
            End Try
        Next
    End Sub

    Public Shared Function Replace(ByVal Filter As String, ByVal OldCols As Object, ByVal NewCols As Object) As String
        Dim newColName As String
        Dim oldColName As String
        For Each item As PropertyInfo In OldCols.GetType.GetProperties
            Try
                oldColName = item.GetValue(OldCols, Nothing)
                newColName = getPropertyInfo(NewCols, item.Name).GetValue(NewCols, Nothing)
                ' Only a name right after "isNull(" or between a comma and ")" is rewritten. For
                ' example, with OldCols.A="Qty" and NewCols.A="Amount", "isNull(Qty,0)" becomes
                ' "isNull(Amount,0)".
                Filter = Filter.Replace("isNull(" & oldColName & ",", "isNull(" & newColName & ",")
                Filter = Filter.Replace("," & oldColName & ")", "," & newColName & ")")
            Catch ex As Exception
            End Try
        Next
        Return Filter
    End Function
End Class
