''' <summary>
''' Asks for the device's web user name and password after an HTTP refusal. OK stores them in
''' Globals and asks the form it was handed to retry; Cancel leaves its RetryAuthentication False.
''' </summary>
Public Class Credentials
    Public Property SetIpForm As SetIP
    Public Property SequenceForm As Sequence

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        _httpUserName = txtUserName.Text
        _httpPassword = txtPassword.Text
        If SetIpForm IsNot Nothing Then SetIpForm.RetryAuthentication = True
        If SequenceForm IsNot Nothing Then SequenceForm.RetryAuthentication = True
    End Sub
End Class
