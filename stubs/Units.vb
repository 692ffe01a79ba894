' A stand-in for the power distribution units that the program talks to; it is not the device.
' Each unit answers, on its own loopback address only (127.0.0.0/8), what the program's code sends
' (UDP 54632, HTTP, TCP 60000), computed from the unit's state and what it was sent, and writes
' one line for each command it takes. Start it by hand with: mono UnitStandIn.exe
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class StandInOutlet
    Public Name As String
    Public Delay As Integer
    Public State As String = "OFF"
End Class

Public Class Unit
    Public Name, Mac, Dhcp, IP, Mask, Gateway, Dns, Model, UserName, Password As String
    Public HttpPort As Integer
    ''' <summary>By the index that /OutletSubmit.cgi names (3 to 7); a four-outlet unit has no 5.</summary>
    Public Outlets As New Dictionary(Of Integer, StandInOutlet)
    Friend Udp As UdpClient
    Friend Http As HttpListener
    Friend Tcp As TcpListener
End Class

Public Class Units
    Implements IDisposable

    Public Const UdpPort As Integer = 54632
    Public Const TcpPort As Integer = 60000
    Public Const PingSeconds As Integer = 2
    Private Shared ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)
    Private Shared ReadOnly Separator As String = ChrW(255)

    Public ReadOnly All As List(Of Unit)
    Public ReadOnly Log As New List(Of String)
    Private ReadOnly _discovery As UdpClient
    Private _stopped As Boolean

    ''' <summary>The three units that the README names, each with its own address.</summary>
    Public Shared Function Sample() As List(Of Unit)
        Return New List(Of Unit) From {
            NewUnit("Rack A", "00:0B:78:00:00:11", "127.0.0.11", 80, "RLNK-SW715R", "user", "password",
                    {3, 4, 5, 6, 7}, {"Switch", "Router", "Server", "Storage", "Monitor"}),
            NewUnit("Rack B", "00:0B:78:00:00:12", "127.0.0.12", 8080, "RLNK-SW620R", "admin", "rackb",
                    {3, 4, 6, 7}, {"Modem", "Firewall", "Camera", "Recorder"}),
            NewUnit("Rack C", "00:0B:78:00:00:13", "127.0.0.13", 8080, "RLNK-SW215-NS", "admin", "rackc",
                    {3, 4}, {"Lamp", "Fan"})}
    End Function

    Private Shared Function NewUnit(name As String, mac As String, ip As String, port As Integer, model As String,
                                    user As String, password As String, indexes() As Integer, names() As String) As Unit
        Dim u As New Unit With {.Name = name, .Mac = mac, .Dhcp = "off", .IP = ip, .Mask = "255.0.0.0",
            .Gateway = "127.0.0.1", .Dns = "127.0.0.1", .HttpPort = port, .Model = model, .UserName = user, .Password = password}
        For i As Integer = 0 To indexes.Length - 1
            u.Outlets(indexes(i)) = New StandInOutlet With {.Name = names(i), .Delay = 1 + i Mod 2}
        Next
        Return u
    End Function

    Public Sub New(discoveryAddress As String, units As List(Of Unit))
        All = units
        _discovery = New UdpClient(New IPEndPoint(IPAddress.Parse(discoveryAddress), UdpPort))
        StartThread(Sub() ReceiveUdp(_discovery, Nothing))
        For Each u As Unit In All
            Listen(u)
        Next
    End Sub

    Public Shared Sub Main()
        Dim standIn As New Units("127.0.0.1", Sample())
        For Each u As Unit In standIn.All
            Console.WriteLine("{0} ({1}) at {2}, HTTP port {3}, user {4}, password {5}", u.Name, u.Model, u.IP, u.HttpPort, u.UserName, u.Password)
        Next
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Private Sub Write(u As Unit, text As String)
        Dim line As String = String.Format("{0:HH:mm:ss.fff} {1} {2}", DateTime.Now, u.IP, text)
        SyncLock Log
            Log.Add(line)
        End SyncLock
        Console.WriteLine(line)
    End Sub

    Private Shared Sub StartThread(work As ThreadStart)
        Dim t As New Thread(work)
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Listen(u As Unit)
        Dim address As IPAddress = IPAddress.Parse(u.IP)
        If Not IPAddress.IsLoopback(address) Then Return
        u.Udp = New UdpClient(New IPEndPoint(address, UdpPort))
        u.Http = New HttpListener()
        u.Http.Prefixes.Add(String.Format("http://{0}:{1}/", u.IP, u.HttpPort))
        u.Http.Start()
        u.Tcp = New TcpListener(address, TcpPort)
        u.Tcp.Start()
        Dim udp As UdpClient = u.Udp, http As HttpListener = u.Http, tcp As TcpListener = u.Tcp
        StartThread(Sub() ReceiveUdp(udp, u))
        StartThread(Sub() ServeHttp(http, u))
        StartThread(Sub() AcceptTcp(tcp, u))
    End Sub

    Private Shared Sub StopListening(u As Unit)
        If u.Udp Is Nothing Then Return
        u.Udp.Close()
        u.Http.Close()
        u.Tcp.Stop()
        u.Udp = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _stopped = True
        _discovery.Close()
        For Each u As Unit In All
            StopListening(u)
        Next
    End Sub

#Region " UDP "

    ''' <summary>Discovery when unit is Nothing, else SetIP at that unit's address.</summary>
    Private Sub ReceiveUdp(client As UdpClient, u As Unit)
        Try
            Do
                Dim sender As New IPEndPoint(IPAddress.Any, 0)
                Dim text As String = Latin1.GetString(client.Receive(sender))
                If u Is Nothing AndAlso text = "Discover" Then
                    For Each one As Unit In All
                        Dim answer() As Byte = Latin1.GetBytes(String.Join(Separator,
                            {one.Name, one.Mac, one.Dhcp, one.IP, one.Mask, one.Gateway, one.Dns, one.HttpPort.ToString()}))
                        client.Send(answer, answer.Length, sender)
                    Next
                ElseIf u IsNot Nothing AndAlso text.StartsWith("SetIP:") Then
                    Dim fields() As String = text.Substring(6).Split(","c)
                    Dim oldIP As String = u.IP
                    u.Dhcp = If(fields(0).Trim() = "on", "on", "off")
                    u.IP = fields(1)
                    u.Mask = fields(2)
                    u.Gateway = fields(3)
                    u.Dns = fields(4)
                    Write(u, String.Format("settings dhcp={0} ip={1} mask={2} gateway={3} dns={4} (was {5})", u.Dhcp, u.IP, u.Mask, u.Gateway, u.Dns, oldIP))
                    Dim answer() As Byte = Latin1.GetBytes("SetIP OK")
                    client.Send(answer, answer.Length, sender)
                    If u.IP <> oldIP Then
                        StopListening(u)
                        Listen(u)
                        Return
                    End If
                End If
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

#End Region

#Region " HTTP "

    Private Sub ServeHttp(listener As HttpListener, u As Unit)
        Try
            Do
                Dim context As HttpListenerContext = listener.GetContext()
                Dim body As String = Answer(u, context)
                Dim bytes() As Byte = Latin1.GetBytes(body)
                context.Response.ContentLength64 = bytes.Length
                context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                context.Response.Close()
            Loop
        Catch ex As HttpListenerException
        Catch ex As ObjectDisposedException
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Function Answer(u As Unit, context As HttpListenerContext) As String
        Dim request As HttpListenerRequest = context.Request
        Dim authorization As String = request.Headers("Authorization")
        Dim given As String = ""
        If authorization IsNot Nothing AndAlso authorization.StartsWith("Basic ") Then
            given = Encoding.UTF8.GetString(Convert.FromBase64String(authorization.Substring(6)))
        End If
        If given <> u.UserName & ":" & u.Password Then
            context.Response.StatusCode = 401
            context.Response.AddHeader("WWW-Authenticate", "Basic realm=""" & u.Name & """")
            Return "401 Unauthorized"
        End If

        Select Case request.Url.AbsolutePath
            Case "/settings/DeviceSettings.zhtml"
                Return String.Format("<html><body><h1>{0} settings</h1><p>DHCP {1}, IP {2}, mask {3}, gateway {4}, DNS {5}</p></body></html>",
                                     u.Name, u.Dhcp, u.IP, u.Mask, u.Gateway, u.Dns)
            Case "/mobcfg.cgi"
                Return String.Join(Separator, {u.Name, u.Mac, u.Dhcp, u.IP, u.Mask, u.Model, u.Gateway, u.HttpPort.ToString()})
            Case "/idxcfg.cgi"
                Dim fields As New List(Of String) From {u.Name, u.Model}
                For Each part As Func(Of StandInOutlet, String) In {Function(o As StandInOutlet) o.Name,
                        Function(o As StandInOutlet) o.Delay.ToString(), Function(o As StandInOutlet) o.State}
                    For index As Integer = 3 To 7
                        fields.Add(If(u.Outlets.ContainsKey(index), part(u.Outlets(index)), ""))
                    Next
                Next
                Return String.Join(Separator, fields)
            Case "/OutletSubmit.cgi"
                Dim form As String = New IO.StreamReader(request.InputStream).ReadToEnd()
                Dim values As New Dictionary(Of String, String)
                For Each pair As String In form.Split("&"c)
                    Dim nameValue() As String = pair.Split("="c)
                    values(nameValue(0)) = If(nameValue.Length > 1, nameValue(1), "")
                Next
                Return Switch(u, CInt(values("outlet")), values("command"))
            Case "/"
                Dim page As New StringBuilder(String.Format("<html><body><h1>{0}</h1><p>{1}, {2}</p><ul>", u.Name, u.Model, u.Mac))
                For Each pair As KeyValuePair(Of Integer, StandInOutlet) In u.Outlets
                    page.AppendFormat("<li>Outlet {0}: {1} {2}</li>", pair.Key, pair.Value.Name, pair.Value.State)
                Next
                Return page.Append("</ul></body></html>").ToString()
        End Select
        context.Response.StatusCode = 404
        Return "404 Not Found"
    End Function

    ''' <summary>Switches the outlet and answers with its name and new state.</summary>
    Private Function Switch(u As Unit, index As Integer, state As String) As String
        u.Outlets(index).State = state
        Write(u, String.Format("outlet {0} {1}", index, state))
        Return u.Outlets(index).Name & " " & state
    End Function

#End Region

#Region " TCP "

    Private Sub AcceptTcp(listener As TcpListener, u As Unit)
        Try
            Do
                Dim client As TcpClient = listener.AcceptTcpClient()
                StartThread(Sub() Converse(client, u))
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    ''' <summary>A frame is 254, length, 0, command, subcommand, data, checksum, 255.</summary>
    Private Shared Function Frame(command As Byte, subcommand As Byte, data() As Byte) As Byte()
        Dim bytes As New List(Of Byte) From {254, CByte(3 + data.Length), 0, command, subcommand}
        bytes.AddRange(data)
        bytes.Add(CByte(bytes.Sum(Function(b) CInt(b)) And 127))
        bytes.Add(255)
        Return bytes.ToArray()
    End Function

    Private Sub Converse(client As TcpClient, u As Unit)
        Dim stream As NetworkStream = client.GetStream()
        Dim received As New List(Of Byte)
        Dim loggedIn As Boolean = False
        Dim lastPing As DateTime = DateTime.Now
        Try
            Do Until _stopped
                If client.Available > 0 Then
                    Dim buffer(client.Available - 1) As Byte
                    received.AddRange(buffer.Take(stream.Read(buffer, 0, buffer.Length)))
                    Dim ending As Integer = received.IndexOf(255)
                    Do While ending >= 0
                        Dim f() As Byte = received.Take(ending + 1).ToArray()
                        received.RemoveRange(0, ending + 1)
                        Dim reply() As Byte = Take(u, f, loggedIn)
                        If reply IsNot Nothing Then stream.Write(reply, 0, reply.Length)
                        ending = received.IndexOf(255)
                    Loop
                ElseIf client.Client.Poll(0, SelectMode.SelectRead) Then
                    Exit Do
                ElseIf loggedIn AndAlso (DateTime.Now - lastPing).TotalSeconds >= PingSeconds Then
                    Dim ping() As Byte = Frame(1, 16, New Byte() {})
                    stream.Write(ping, 0, ping.Length)
                    lastPing = DateTime.Now
                Else
                    Thread.Sleep(20)
                End If
            Loop
        Catch ex As IO.IOException
        Catch ex As ObjectDisposedException
        End Try
        client.Close()
    End Sub

    ''' <summary>Takes one frame and gives the reply to send, if any.</summary>
    Private Function Take(u As Unit, f() As Byte, ByRef loggedIn As Boolean) As Byte()
        If f.Length < 6 Then Return Nothing
        Select Case f(3)
            Case 2
                Dim login() As String = Encoding.ASCII.GetString(f, 5, f.Length - 7).Split("|"c)
                loggedIn = login.Length = 2 AndAlso login(0) = u.UserName AndAlso login(1) = u.Password
                Write(u, String.Format("login {0} {1}", login(0), If(loggedIn, "accepted", "refused")))
                Return Frame(2, 2, New Byte() {CByte(If(loggedIn, 1, 0))})
            Case 1
                Write(u, "ping acknowledged")
            Case 128, 65
                If Not loggedIn Then Return Nothing
                ' ON carries "0001|999", OFF the outlet number in byte 5; outlet 1 is index 3.
                Dim number As Integer = If(f(3) = 128, CInt(Encoding.ASCII.GetString(f, 5, 4)), f(5))
                Return Frame(f(3), 0, Encoding.ASCII.GetBytes(Switch(u, number + 2, If(f(3) = 128, "ON", "OFF"))))
        End Select
        Return Nothing
    End Function

#End Region

End Class
