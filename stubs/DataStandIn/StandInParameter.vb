' Stand-in for OleDbParameter / SqlParameter and their collections: a value bound to a Jet "?" marker (by position)
' or to a SQL Server @name (by name).
Imports System.Data.Common

''' <summary>
''' Infers DbType from the value until DbType is set explicitly. The collection is a plain list,
''' found by index or by name with any leading @, : or ? ignored.
''' </summary>
Public Class StandInParameter
    Inherits DbParameter

    Private _type As DbType = DbType.String
    Private _typeSet As Boolean
    Private _value As Object

    Public Overrides Property DbType() As DbType
        Get
            If Not _typeSet AndAlso _value IsNot Nothing AndAlso Not TypeOf _value Is DBNull Then
                ' Int16 and Byte give Int32, Single gives Double, and other types such as Guid or
                ' byte arrays fall to String, where the real parameters give each its own DbType.
                Select Case Type.GetTypeCode(_value.GetType())
                    Case TypeCode.Boolean : Return DbType.Boolean
                    Case TypeCode.Int16, TypeCode.Int32, TypeCode.Byte : Return DbType.Int32
                    Case TypeCode.Int64 : Return DbType.Int64
                    Case TypeCode.Double, TypeCode.Single : Return DbType.Double
                    Case TypeCode.Decimal : Return DbType.Decimal
                    Case TypeCode.DateTime : Return DbType.DateTime
                End Select
            End If
            Return _type
        End Get
        Set(ByVal value As DbType)
            _type = value
            _typeSet = True
        End Set
    End Property

    Public Overrides Sub ResetDbType()
        _type = DbType.String
        _typeSet = False
    End Sub

    Public Overrides Property Direction() As ParameterDirection = ParameterDirection.Input
    Public Overrides Property IsNullable() As Boolean
    Public Overrides Property ParameterName() As String = ""
    Public Overrides Property Size() As Integer
    Public Overrides Property SourceColumn() As String = ""
    Public Overrides Property SourceColumnNullMapping() As Boolean
    Public Overrides Property SourceVersion() As DataRowVersion = DataRowVersion.Current

    Public Overrides Property Value() As Object
        Get
            Return _value
        End Get
        Set(ByVal value As Object)
            _value = value
        End Set
    End Property
End Class

Public Class StandInParameterCollection
    Inherits DbParameterCollection

    Private ReadOnly list As New List(Of DbParameter)

    Private Function Named(ByVal name As String) As Integer
        Dim n As String = name.TrimStart("@"c, ":"c, "?"c)
        Return list.FindIndex(Function(p) String.Equals(p.ParameterName.TrimStart("@"c, ":"c, "?"c), n, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Overrides Function Add(ByVal value As Object) As Integer
        list.Add(CType(value, DbParameter))
        Return list.Count - 1
    End Function

    Public Overrides Sub AddRange(ByVal values As Array)
        For Each v As Object In values : Add(v) : Next
    End Sub

    Public Overrides Sub Clear()
        list.Clear()
    End Sub

    Public Overrides Function Contains(ByVal value As Object) As Boolean
        Return list.Contains(TryCast(value, DbParameter))
    End Function

    Public Overrides Function Contains(ByVal value As String) As Boolean
        Return Named(value) >= 0
    End Function

    Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
        CType(list, ICollection).CopyTo(array, index)
    End Sub

    Public Overrides ReadOnly Property Count() As Integer
        Get
            Return list.Count
        End Get
    End Property

    Public Overrides Function GetEnumerator() As IEnumerator
        Return list.GetEnumerator()
    End Function

    Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
        Return list(index)
    End Function

    Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
        Dim i As Integer = Named(parameterName)
        If i < 0 Then Throw New IndexOutOfRangeException("An SqlParameter with ParameterName '" & parameterName & "' is not contained by this collection.")
        Return list(i)
    End Function

    Public Overrides Function IndexOf(ByVal value As Object) As Integer
        Return list.IndexOf(TryCast(value, DbParameter))
    End Function

    Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
        Return Named(parameterName)
    End Function

    Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
        list.Insert(index, CType(value, DbParameter))
    End Sub

    Public Overrides Sub Remove(ByVal value As Object)
        list.Remove(TryCast(value, DbParameter))
    End Sub

    Public Overrides Sub RemoveAt(ByVal index As Integer)
        list.RemoveAt(index)
    End Sub

    ''' <summary>
    ''' A name not in the list gives index -1, so List.RemoveAt throws ArgumentOutOfRangeException
    ''' where the real collections throw IndexOutOfRangeException.
    ''' </summary>
    Public Overrides Sub RemoveAt(ByVal parameterName As String)
        list.RemoveAt(IndexOf(parameterName))
    End Sub

    Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
        list(index) = value
    End Sub

    Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
        list(IndexOf(parameterName)) = value
    End Sub

    Public Overrides ReadOnly Property SyncRoot() As Object
        Get
            Return list
        End Get
    End Property
End Class
