''' <summary>
''' A TextBox for an IPv4 address: it takes digits, dots and editing keys only.
''' </summary>
Public Class IPTextBox
    Inherits TextBox

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        If Not (Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "."c OrElse Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
        MyBase.OnKeyPress(e)
    End Sub
End Class
