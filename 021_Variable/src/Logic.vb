' Posts message 2457 to FormMainHandle, which must be set first. The lParam carries the form name,
' copied into unmanaged memory as an ANSI string.
Imports System.Runtime.InteropServices

Public Class Logic

    <DllImport("user32.dll", EntryPoint:="PostMessageA")> Public Shared Function PostMessage(ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer
    End Function
    Public Shared FormMainHandle As IntPtr = Nothing
    Public Shared Sub CloseTabByMsg(ByVal formName As String)
        PostMessage(FormMainHandle, 2457, 0, Marshal.StringToHGlobalAnsi(formName))
    End Sub
End Class
