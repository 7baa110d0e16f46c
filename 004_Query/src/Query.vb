' Offers one shared entry point that shows the query dialog for a form and returns the filter text
' the user built. Create runs a table upgrade before handing out the instance, and the class
' relays zoom requests from text boxes to subscribers through its event.
Option Explicit On

Imports System.Collections.ObjectModel
Imports Common
Imports Control
Imports Query.Dal
Imports Query.Model

Public Class Query
    Private Shared _Query As New Query
    Private Shared CheckTable As Boolean

    Private Sub New()

    End Sub

    Public Shared Function Create() As Query
        If Not CheckTable Then
            Upgrade.Create().UpgradeNew(Nothing)
            ' Set only after UpgradeNew returns, so if it throws, the next Create call tries the
            ' upgrade again.
            CheckTable = True
        End If

        Return _Query
    End Function


    Public Event AddZoomHandler(ByVal txt As Control.MyTextBox, ByVal ZoomId As String)
    ''' <summary>
    ''' Friend so that code inside this assembly can raise the public event that outside code
    ''' subscribes to.
    ''' </summary>
    Friend Sub OnAddZoomHandler(ByVal txt As Control.MyTextBox, ByVal ZoomId As String)
        RaiseEvent AddZoomHandler(txt, ZoomId)
    End Sub

    Public Property ZoomIds As Collection(Of String)


    Public Function FilterString(ByVal cFrmId As String, ByVal dtCols As DataTable) As String
        Try
            Dim oQuery As New frmQuery(cFrmId, dtCols, DataBase.Provider)
            If oQuery.ShowDialog() = DialogResult.OK Then
                ' Returns Nothing when the dialog closes without OK or an error message is shown,
                ' since the function then ends without a Return.
                Return oQuery.FilterString()
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function

    Public Function FilterString_ByMSSql(ByVal cFrmId As String, ByVal dtCols As DataTable) As String
        Try
            ' Same as FilterString, but the dialog is built for SQL Server instead of the
            ' configured DataBase.Provider.
            Dim oQuery As New frmQuery(cFrmId, dtCols, DataBase.DataProvider.SqlServer)
            If oQuery.ShowDialog() = DialogResult.OK Then
                Return oQuery.FilterString()
            End If
        Catch ex As Exception
            myMsg(ex.Message, "提示")
        End Try
    End Function
End Class
