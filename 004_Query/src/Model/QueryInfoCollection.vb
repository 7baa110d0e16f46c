' Adds filtering and ordering queries over a list of QueryInfo settings; each returns a new
' collection or item and leaves this one unchanged. Matching on form id and field name ignores
' case and surrounding spaces, and ordering by display index goes through a DataTable view.
Option Explicit On

Imports System.Collections.ObjectModel
Imports Common

Namespace Model
Friend Class QueryInfoCollection
    Inherits Collection(Of QueryInfo)

    Public ReadOnly Property byFrmId(ByVal cFrmId As String) As QueryInfoCollection
        Get
            Dim c As New QueryInfoCollection

            For Each mdl As QueryInfo In Me
                ' VB's Trim turns Nothing into an empty string, so a missing form id matches a
                ' blank cFrmId instead of throwing.
                If Trim(mdl.A02_cFrmId).ToLower() = Trim(cFrmId).ToLower() Then
                    c.Add(mdl)
                End If
            Next

            Return c
        End Get
    End Property
    Public ReadOnly Property byFieldName(ByVal FieldName As String) As QueryInfo
        Get
            Dim m As QueryInfo

            For Each mdl As QueryInfo In Me
                If Trim(mdl.A03_cFieldName).ToLower = Trim(FieldName).ToLower Then
                    ' Stops at the first match; if none matches, m stays Nothing and the caller
                    ' receives Nothing.
                    m = mdl
                    Exit For
                End If
            Next

            Return m
        End Get
    End Property

    Public Function Sort_byDisplayIndex() As QueryInfoCollection
        Dim c As New QueryInfoCollection

        Dim dt As DataTable = ConvertData.toTable(Me, GetType(QueryInfo))

        dt.DefaultView.Sort = QueryInfo.PN().A06_iDisplayIndex
        For i As Integer = 0 To dt.DefaultView.Count - 1
            Dim row As DataRow = dt.DefaultView(i).Row
            ' Maps the sorted view row back to its table position, which assumes row n was built
            ' from item n; e.g. display indexes 3, 1, 2 yield the second, third, then first item.
            Dim index As Integer = dt.Rows.IndexOf(row)
            c.Add(Me(index))
        Next

        Return c
    End Function

    Public ReadOnly Property byShow(ByVal bShow As Boolean) As QueryInfoCollection
        Get
            Dim c As New QueryInfoCollection

            For Each m As QueryInfo In Me
                If m.A07_bShow = bShow Then
                    c.Add(m)
                End If
            Next

            Return c
        End Get
    End Property

End Class
End Namespace
