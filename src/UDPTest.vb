Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Text

''' <summary>
''' Test form that broadcasts "Discover" on UDP port 54632 from a worker thread and waits for one
''' reply.
''' </summary>
Public Class UDPTest
    Public Class UDPState
        Public Property e As IPEndPoint
        Public Property u As UdpClient
    End Class

    Dim _messageReceived As Boolean = False

    ''' <summary>
    ''' Discovery runs on the thread pool so its Sleep loop never blocks the form.
    ''' </summary>
    Private Sub UDPTest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ThreadPool.QueueUserWorkItem(AddressOf ReceiveMessages)
    End Sub

    Private Sub ReceiveMessages()
        Dim BroadcastEndPoint As New IPEndPoint(IPAddress.Parse(My.Settings.DiscoveryAddress), Port:=54632)

        Dim udpClientR As New UdpClient

        udpClientR.EnableBroadcast = True

        Dim sendString As String = "Discover"
        Dim sendBytes() As Byte = System.Text.Encoding.ASCII.GetBytes(sendString)

        ' EndReceive overwrites this endpoint with the replying device's address.
        Dim receiveEndPoint As New IPEndPoint(IPAddress.Any, Port:=54632)

        Dim state As UDPState
        state = New UDPState()
        state.e = receiveEndPoint
        state.u = udpClientR

        ' Sent unconnected, so that units answering from their own addresses are heard.
        udpClientR.Send(sendBytes, sendBytes.Length, BroadcastEndPoint)

        'Asynchronously receive messages
        udpClientR.BeginReceive(New AsyncCallback(AddressOf ReceiveCallback), state)

        ' Only ReceiveCallback sets the flag, after a successful receive; only one BeginReceive is
        ' posted, so one reply is read.
        Do While _messageReceived = False
            System.Threading.Thread.Sleep(100)
        Loop
        udpClientR.Close()

    End Sub

    Private Sub ReceiveCallback(ByVal ar As IAsyncResult)

        Dim u As UdpClient = CType(ar.AsyncState, UDPState).u

        Dim e As IPEndPoint = CType(ar.AsyncState, UDPState).e

        Try
            Dim receiveBytes As Byte() = u.EndReceive(ar, e)
            Dim receiveString As String = Encoding.ASCII.GetString(receiveBytes)

            ' A reply such as name,info splits on commas; Values holds part 0, the sender's
            ' address, and part 1, or an empty string when there is no comma.
            Dim data As String() = receiveString.Split(",")

            Dim Values As Object() =
                {data(0),
                e.Address.ToString, If(data.Length > 1, data(1), "")}

            _messageReceived = True

        Catch ex As SocketException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
