' Builds a filter string for a form id and column table by giving the query object from Create()
' the choose-form list and the zoom handler, then asking it for either a database filter or an
' MSSql filter.
Imports Model
Imports Control

Public Class Query
    Public Shared Function FilterString_forDataBase(ByVal cFrmId As String, ByVal dtCols As DataTable) As String
        Global.Query.Query.Create().ZoomIds = ChooseForm.ChooseForms.getChooseFormList()
        ' Removing before adding keeps repeated calls from subscribing this handler twice on an
        ' object that Create() returns again.
        RemoveHandler Global.Query.Query.Create().AddZoomHandler, AddressOf AddZoomHandler
        AddHandler Global.Query.Query.Create().AddZoomHandler, AddressOf AddZoomHandler

        Return Global.Query.Query.Create().FilterString(cFrmId, dtCols)
    End Function

    Public Shared Function FilterString_forModel(ByVal cFrmId As String, ByVal dtCols As DataTable) As String
        Global.Query.Query.Create().ZoomIds = ChooseForm.ChooseForms.getChooseFormList()
        RemoveHandler Global.Query.Query.Create().AddZoomHandler, AddressOf AddZoomHandler
        AddHandler Global.Query.Query.Create().AddZoomHandler, AddressOf AddZoomHandler

        Return Global.Query.Query.Create().FilterString_ByMSSql(cFrmId, dtCols)
    End Function

    ''' <summary>
    ''' Passes each text box and zoom id from the query's event on to AddHandlers.Add.
    ''' </summary>
    Private Shared Sub AddZoomHandler(ByVal txt As Control.MyTextBox, ByVal ZoomId As String)
        AddHandlers.Add(txt, ZoomId)
    End Sub
End Class
