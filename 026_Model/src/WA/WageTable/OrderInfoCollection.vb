' A list of OrderInfo records with linear-scan lookups by id, and by code with or without a year
' and month. Code matching ignores case and surrounding spaces, and the single-result lookups
' return the first match or Nothing.
Namespace WA.WageTable
Public Class OrderInfoCollection
    Inherits System.Collections.ObjectModel.Collection(Of OrderInfo)

    ''' <summary>
    ''' Returns the first item whose A01_Id equals Id, or Nothing if none does; later duplicates are
    ''' never reached.
    ''' </summary>
    Public Overloads ReadOnly Property byId(ByVal Id As Integer) As OrderInfo
        Get
            Dim c As OrderInfo
            Dim d As OrderInfo
            For Each d In Me
                If d.A01_Id = Id Then
                    c = d

                    Exit For
                End If
            Next
            Return c
        End Get
    End Property

    Public Overloads ReadOnly Property byWTCode(ByVal cWTCode As String) As OrderInfoCollection
        Get
            Dim c As New OrderInfoCollection
            Dim d As OrderInfo
            For Each d In Me
                ' Trim and ToLower make " AB " match "ab". Trim turns a Nothing code into an empty
                ' string, so a Nothing code matches blank codes instead of failing.
                If Trim(d.A05_cWTCode).ToLower = Trim(cWTCode).ToLower Then
                    c.Add(d)
                End If
            Next
            Return c
        End Get
    End Property

    Public Overloads ReadOnly Property byWTCode(ByVal iYear As Integer, ByVal iMonth As Integer, ByVal cWTCode As String) As OrderInfo
        Get
            Dim c As OrderInfo
            Dim d As OrderInfo
            For Each d In Me
                ' And does not short-circuit, so all three tests run for each item; the first item
                ' that matches year, month and code wins.
                If d.A02_iYear = iYear And d.A03_iMonth = iMonth And Trim(d.A05_cWTCode).ToLower = Trim(cWTCode).ToLower Then
                    c = d

                    Exit For
                End If
            Next
            Return c
        End Get
    End Property

End Class
End Namespace
