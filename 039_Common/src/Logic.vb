Imports System.Runtime.InteropServices

Public Module Logic
    <DllImport("user32.dll", EntryPoint:="PostMessageA")> Private Function PostMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The main window, the target of CloseTabByMsg. 038_View sets it at start.
    ''' </summary>
    Public FormMainHandle As IntPtr = Nothing

    ''' <summary>
    ''' Asks the main window to close the tab of the child form named formName (message 2457,
    ''' the name as an ANSI string in lParam).
    ''' </summary>
    Public Sub CloseTabByMsg(ByVal formName As String)
        PostMessage(FormMainHandle, 2457, 0, Marshal.StringToHGlobalAnsi(formName))
    End Sub
End Module
