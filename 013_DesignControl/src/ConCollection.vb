''' <summary>
''' Holds a list of Windows Forms controls and reports whether it has any entries.
''' </summary>
Public Class ConCollection
    Inherits System.Collections.ObjectModel.Collection(Of System.Windows.Forms.Control)
    Public Function ExistItem() As Boolean
        If Me.Count = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
End Class
