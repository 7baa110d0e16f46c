''' <summary>
''' Builds a filter expression term by term, for SQL and for ListHelper.Filter alike.
''' </summary>
Public Class Queryer
    Private _Filter As String = ""

    ''' <summary>
    ''' Adds "field op value", joined to the terms before with And. An empty value adds nothing.
    ''' With quote the value is written as a quoted text literal.
    ''' </summary>
    Public Sub Append(ByVal field As String, ByVal op As String, ByVal value As String, ByVal quote As Boolean)
        Append(False, field, op, value, quote, False)
    End Sub

    ''' <summary>
    ''' As Append above, joined with Or when isOr. With bNot the term is negated.
    ''' </summary>
    Public Sub Append(ByVal isOr As Boolean, ByVal field As String, ByVal op As String, ByVal value As String, ByVal quote As Boolean, ByVal bNot As Boolean)
        If value Is Nothing OrElse value = "" Then Return
        If quote Then value = "'" & value.Replace("'", "''") & "'"
        Dim term As String = field & " " & op & " " & value
        If bNot Then term = "not (" & term & ")"
        If _Filter = "" Then
            _Filter = term
        Else
            _Filter = _Filter & IIf(isOr, " or ", " and ") & term
        End If
    End Sub

    ''' <summary>
    ''' The whole expression, "" when nothing was added.
    ''' </summary>
    Public ReadOnly Property Filter() As String
        Get
            Return _Filter
        End Get
    End Property
End Class
