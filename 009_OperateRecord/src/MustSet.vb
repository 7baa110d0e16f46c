' A shared retention day count, default 10, read by Record.Create.
Option Strict On
Public Class MustSet
    Public Shared Property SaveDayNum() As Int32 = 10
End Class
