' Writes DataTemplate.mdb (see make-template.sh): an empty file through the stand-in provider, the table __Menu
' (integer MenuId, FMenuId, Sort and IsMenu, text MenuName, as frmMain.MakeTree reads it), and its rows from
' FormMenu.MakeTree2DB.
Imports System.Reflection

Module MakeTemplate
    Sub Main(ByVal args() As String)
        DataStandIn.StandInFactory.Register()
        Dim file As String = args(0)
        If IO.File.Exists(file) Then IO.File.Delete(file)
        IO.File.WriteAllBytes(file, New Byte() {})
        Global.Common.DataBase.Provider = Global.Common.DataBase.DataProvider.Access
        Global.Common.DataBase.ConnectionString = Global.Common.DataBase.AccessConnectionString(file)
        Global.Common.DataBase.execCmd("CREATE TABLE [__Menu] ([MenuId] int, [MenuName] text(50), [FMenuId] int, [Sort] int, [IsMenu] int)")
        Dim form As New FormMenu()
        GetType(FormMenu).GetMethod("MakeTree2DB", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, Nothing)
        Console.WriteLine(file & ": " & Global.Common.DataBase.execCmd("select count(*) from __Menu").ToString() & " menu rows")
    End Sub
End Module
