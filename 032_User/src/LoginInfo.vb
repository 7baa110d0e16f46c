' Shared session values for the program; LoginDate takes today's date when the class first
' initializes.
Imports Common

Public Class LoginInfo
    Public Shared Property UserName As String
    Public Shared Property bAdm As Boolean
    Public Shared Property LoginDate As Date = Now.Date
    Public Shared Property ConnString As String
End Class
