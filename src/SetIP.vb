Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.IO
Imports System.Text

''' <summary>
''' Form that shows a device's network settings, checks HTTP access to the device, and sends new
''' address settings to it over UDP.
''' </summary>
Public Class SetIP
    ''' <summary>
    ''' IPSettings must have at least eight entries: index 2 is the DHCP flag ("on" means enabled),
    ''' 3 to 6 are address, mask, gateway and DNS, and 7 is the HTTP port; indices 0 and 1 are not
    ''' read here.
    ''' </summary>
    Public Sub New(ByVal IPSettings As String())
        MyBase.New()
        InitializeComponent()
        ' With DHCP on, the manual boxes start disabled, matching what chkDHCP_CheckStateChanged
        ' does later.
        If (IPSettings(2) = "on") Then
            _DHCP = True
            txtIPAddress.Enabled = False
            txtSubnetMask.Enabled = False
            txtGateway.Enabled = False
            txtDNS.Enabled = False
        Else
            _DHCP = False
            txtIPAddress.Enabled = True
            txtSubnetMask.Enabled = True
            txtGateway.Enabled = True
            txtDNS.Enabled = True
        End If
        _IPAddress = IPSettings(3)
        _SubnetMask = IPSettings(4)
        _Gateway = IPSettings(5)
        _DNS1 = IPSettings(6)
        _httpPort = IPSettings(7)

        chkDHCP.Checked = _DHCP
        txtIPAddress.Text = _IPAddress
        txtSubnetMask.Text = _SubnetMask
        txtGateway.Text = _Gateway
        txtDNS.Text = _DNS1

        _domain = _IPAddress
        Dim portVal As Integer = 0
        If (Integer.TryParse(_httpPort, portVal)) Then
            If portVal > 0 And portVal <> 80 Then
                _domain += ":" + _httpPort
            End If
        End If

        ' SendRequest runs inside the constructor, so any credentials dialog it opens appears
        ' before this form is shown.
        SendRequest()

    End Sub

    Private Sub chkDHCP_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDHCP.CheckStateChanged
        If (chkDHCP.Checked = True) Then
            txtIPAddress.Enabled = False
            txtSubnetMask.Enabled = False
            txtGateway.Enabled = False
            txtDNS.Enabled = False
        Else
            txtIPAddress.Enabled = True
            txtSubnetMask.Enabled = True
            txtGateway.Enabled = True
            txtDNS.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sends one command to UDP port 54632 at the address the form was loaded with, not the edited
    ''' one, then holds the UI thread in a DoEvents loop until a reply arrives or 30 seconds pass.
    ''' </summary>
    Private Sub SendCommunication(ByVal send As String)
        Dim udpClientR As New UdpClient
        Dim ip As New IPEndPoint(IPAddress.Parse(_IPAddress), Port:=54632)

        Dim state As UDPState
        state = New UDPState()
        state.e = ip
        state.u = udpClientR

        Try
            Dim data = Encoding.ASCII.GetBytes(send)
            udpClientR.Send(data, send.Length(), ip)
            udpClientR.BeginReceive(New AsyncCallback(AddressOf ReceiveCallback), state)


            Timer1.Interval = 30000
            Timer1.Start()

            ' timesUp is set by Timer1_Tick or by ReceiveCallback on a reply; after a failed
            ' receive, messageReceived makes the loop post another BeginReceive.
            Do Until timesUp
                If (messageReceived) Then
                    messageReceived = False
                    udpClientR.BeginReceive(New AsyncCallback(AddressOf ReceiveCallback), state)
                End If
                ' DoEvents keeps the form responsive and lets Timer1's Tick run, since that timer
                ' raises Tick on this same thread.
                Application.DoEvents()
                System.Threading.Thread.Sleep(10)
            Loop
            ' Closing ends any pending receive; ReceiveCallback checks u.Client so a late callback
            ' does nothing.
            udpClientR.Close()

            If (_msgs.Count = 0) Then
                MsgBox("No response from client.")
            End If

            ' The main form rediscovers devices, since the device may now answer at a new address.
            If (Not DiscoverForm Is Nothing) Then
                DiscoverForm.Discover()
            End If

            Me.Close()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The first field is "on" or a single space, and every field, the last included, ends with a
    ''' comma; the address fields are sent even when DHCP is on.
    ''' </summary>
    Private Sub btnAppy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAppy.Click
        Dim CommandString As String = "SetIP:"
        'SetIP:on,10.0.0.51,255.255.255.0,10.0.0.100,10.0.0.100,"
        If (chkDHCP.Checked = True) Then
            CommandString += "on,"
        Else
            CommandString += " ,"
        End If

        CommandString += txtIPAddress.Text + ","
        CommandString += txtSubnetMask.Text + ","
        CommandString += txtGateway.Text + ","
        CommandString += txtDNS.Text + ","

        SendCommunication(CommandString)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Ends the wait in SendCommunication when no reply has come within the interval.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        timesUp = True

    End Sub

    Public Class UDPState
        Public Property e As IPEndPoint
        Public Property u As UdpClient
    End Class

    ''' <summary>
    ''' Runs on a thread-pool thread; it only records the reply and sets flags, leaving everything
    ''' else to the SendCommunication loop.
    ''' </summary>
    Private Sub ReceiveCallback(ByVal ar As IAsyncResult)

        Dim u As UdpClient = CType(ar.AsyncState, UDPState).u

        Dim e As IPEndPoint = CType(ar.AsyncState, UDPState).e

        ' After udpClientR.Close the socket is gone, so a callback that fires late returns before
        ' calling EndReceive.
        If u.Client Is Nothing Then Return

        Try
            Dim receiveBytes As Byte() = u.EndReceive(ar, e)
            Dim receiveString As String = Encoding.UTF7.GetString(receiveBytes)
            ' Replies are joined with CRLF, but because timesUp is set here, the wait ends after
            ' the first one.
            If (String.IsNullOrEmpty(_msgs) = False) Then
                _msgs += vbCrLf
            End If
            _msgs += receiveString
            timesUp = True

        Catch ex As SocketException
            ' A failed receive still lets SendCommunication start the next one.
            messageReceived = True
        Catch ex As Exception
            messageReceived = True
        End Try

    End Sub

    ''' <summary>
    ''' timesUp, messageReceived and _msgs are shared between the UI loop and ReceiveCallback.
    ''' </summary>
    Dim timesUp As Boolean = False, _DHCP As Boolean,
    _IPAddress As String, _SubnetMask As String,
    _Gateway As String, _DNS1 As String,
    _httpPort As String

    Private _msgs As String = ""
    Private messageReceived As Boolean = False
    Private _domain As String

    ''' <summary>
    ''' Fetches the device's settings page with the stored credentials to confirm access; the body
    ''' is read and then discarded.
    ''' </summary>
    Public Sub SendRequest()
        _authenticationFailed = False
        Me.RetryAuthentication = False

        Dim request As HttpWebRequest = CType(WebRequest.Create("http://" + _domain + "/settings/DeviceSettings.zhtml"), HttpWebRequest)
        request.Method = "GET"
        request.Credentials = New NetworkCredential(_httpUserName, _httpPassword)
        ' PreAuthenticate lets repeated requests to this URI send credentials without waiting for
        ' a challenge.
        request.PreAuthenticate = True

        Dim httpResponse As HttpWebResponse = Nothing
        Try
            httpResponse = CType(request.GetResponse, HttpWebResponse)

            Console.WriteLine("Content length is {0}", httpResponse.ContentLength)
            Console.WriteLine("Content type is {0}", httpResponse.ContentType)

            'Get response stream into StreamReader
            Dim newStream As Stream = httpResponse.GetResponseStream()
            Dim myStreamReader As New StreamReader(newStream, System.Text.Encoding.UTF7)

            Dim result As String = myStreamReader.ReadToEnd()
            httpResponse.Close()
            myStreamReader.Close()

        Catch ex As WebException
            ' A protocol error, such as a 401, opens the Credentials dialog, which receives this
            ' form so it can set RetryAuthentication; any other failure shows its message.
            If ex.Status = WebExceptionStatus.ProtocolError Then
                ex.Response.Close()
                Dim credentialsDialog As New Credentials
                credentialsDialog.SetIpForm = Me
                credentialsDialog.ShowDialog()
                _authenticationFailed = True
            Else
                MsgBox(ex.Message)
                _authenticationFailed = True
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Each retry recurses, and SendRequest clears RetryAuthentication at its start so each
            ' dialog is asked again; with no retry, any failure closes the form.
            If Me.RetryAuthentication = True Then
                SendRequest()
            ElseIf _authenticationFailed = True Then
                Me.Close()
            End If
        End Try
    End Sub

    Private _authenticationFailed As Boolean
    Public Property RetryAuthentication As Boolean

    Private _DiscoverForm As frmMain
    Public Property DiscoverForm() As frmMain
        Get
            Return _DiscoverForm
        End Get
        Set(ByVal value As frmMain)
            _DiscoverForm = value
        End Set
    End Property

    ''' <summary>
    ''' Clearing the shared credentials here keeps them from carrying over to the next form opened.
    ''' </summary>
    Private Sub SetIP_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        _httpUserName = ""
        _httpPassword = ""
    End Sub
End Class
