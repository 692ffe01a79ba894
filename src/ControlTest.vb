' Logs in to a device over TCP port 60000 at an address from settings, then sends fixed byte
' frames that switch an outlet on or off. The login handler builds a frame from a header, ASCII
' credentials and a checksum, connects or reuses the shared client, and reads one reply. It then
' starts a background thread that polls the same client, logs each reply as hex and as ASCII, and
' answers frames whose byte at index 3 is 1 with a fixed acknowledgement. Log writes from that
' thread are marshalled to the UI thread, and closing the form aborts the thread and closes the
' client.
Imports System.Net.Sockets
Imports System.Net

Public Class ControlTest
    Private Declare Function Wow64DisableWow64FsRedirection Lib "Kernel32.dll" (ByRef OldValue As Long) As Long
    Private Declare Function Wow64RevertWow64FsRedirection Lib "Kernel32.dll" (ByRef OldValue As Long) As Long

    Delegate Sub DelegateWriteStatus(ByVal MsgString As String)

    Dim _IPSettings As New List(Of String())
    ''' <summary>
    ''' WriteToLog passes this delegate to Invoke so that it re-enters itself on the UI thread.
    ''' </summary>
    Dim WriteStatus As New DelegateWriteStatus(AddressOf WriteToLog)

    ''' <summary>
    ''' Shared by the UI handlers and the listener thread; login replaces it when the connection has
    ''' dropped.
    ''' </summary>
    Dim tcp As New TcpClient
    Dim stream As NetworkStream
    Dim tcpListener As Net.Sockets.TcpListener
    Dim listener As Threading.Thread

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click

        Dim rcvdBytes As Integer

        ' Holds 252 bytes; a single Read fills only what has arrived, and index 5 is checked
        ' afterwards.
        Dim recvMsg(251) As Byte

        Dim bHead() As Byte = {254, 16, 0, 2, 2}
        Dim bloginMsg() As Byte = System.Text.Encoding.ASCII.GetBytes("user|password")
        Dim checksum() As Byte = {0, 255}


        Dim i As Integer = 0
        ' Starts at zero and sums every header and credential byte as a plain integer, so large
        ' sums cannot overflow a byte.
        Dim crc As Integer
        For i = 0 To (bHead.Length - 1)
            crc = crc + bHead(i)
        Next i

        For i = 0 To (bloginMsg.Length - 1)
            crc = crc + bloginMsg(i)
        Next i

        ' Keeps only the low seven bits; for example, the header bytes alone sum to 274, which
        ' gives 18. The trailing 255 ends the frame.
        checksum(0) = CByte(crc And 127)

        Dim Tx() As Byte

        Tx = bHead.Concat(bloginMsg).Concat(checksum).ToArray

        ' Repeated clicks reuse the open connection; a dropped one is replaced by a new client,
        ' since a client cannot connect twice.
        Try
            If tcp.Connected = False Then
                tcp.Close()
                tcp = New TcpClient
                tcp.Connect(My.Settings.ControlTestAddress, 60000)
            End If

            If tcp.Connected Then
                stream = tcp.GetStream
                stream.Write(Tx, 0, Tx.Length)
                rcvdBytes = stream.Read(recvMsg, 0, recvMsg.Length)

            End If
        Catch ex As Exception
            WriteToLog("Error: " + ex.Message + vbNewLine)
            Exit Sub
        End Try

        ' If no read happened, the buffer is still all zeros, so nothing is logged here.
        If recvMsg(5) = 1 Then
            WriteToLog("Logged In!" + vbNewLine)
        End If

        ' One listener serves the connection; it reads tcp afresh, so it also serves a new client.
        If listener Is Nothing OrElse Not listener.IsAlive Then
            Dim PingListenerStart As New Threading.ThreadStart(AddressOf PingListener)
            listener = New Threading.Thread(PingListenerStart)
            listener.Start()
        End If

        btnOutlet1ON.Enabled = True
        btO1OFF.Enabled = True

    End Sub

    Private Sub PingListener()
        Dim bAck() As Byte = {254, 3, 0, 1, 16, 18, 255}
        Dim networkstream As NetworkStream
        Try
            networkstream = tcp.GetStream()

            Do While tcp.Connected

                networkstream = tcp.GetStream
                If networkstream.CanRead And networkstream.DataAvailable Then
                    ' A VB array bound is the upper index, so this buffer has one more element
                    ' than ReceiveBufferSize.
                    Dim bytes(tcp.ReceiveBufferSize) As Byte
                    Dim returndata As String = ""
                    Dim returndataAscii As String = ""
                    Dim i As Integer = 0
                    For i = 0 To tcp.ReceiveBufferSize - 1
                        bytes(i) = 0
                    Next

                    Dim count As Integer = networkstream.Read(bytes, 0, tcp.ReceiveBufferSize)

                    ' Scans the bytes read up to and including the first 255, which ends a reply;
                    ' anything after it in the buffer is dropped.
                    For i = 0 To count - 1
                        If bytes(i) <> 255 Then
                            returndata = returndata & String.Format("{0:x}", bytes(i))
                            ' Only bytes from index 5 onward go into the ASCII text, so the first
                            ' five appear only in hex. Hex is unpadded: 254 becomes "fe" and 10
                            ' becomes "a".
                            If i > 4 Then
                                returndataAscii = returndataAscii & System.Text.Encoding.ASCII.GetString(bytes, i, 1)
                            End If

                            returndata = returndata & " "
                        Else
                            returndata = returndata & String.Format("{0:x}", bytes(i))

                            If i > 4 Then
                                returndataAscii = returndataAscii & System.Text.Encoding.ASCII.GetString(bytes, i, 1)
                            End If
                            returndata = returndata & " "
                            Exit For
                        End If
                    Next

                    returndata = returndata & vbNewLine & vbNewLine
                    returndataAscii = returndataAscii & vbNewLine & vbNewLine
                    ' Frames with byte 3 equal to 1 are acknowledged, and their hex is not logged.
                    ' A read shorter than four bytes leaves byte 3 at zero and is logged. The
                    ' ASCII text is logged in both cases.
                    If bytes(3) = 1 Then
                        networkstream.Write(bAck, 0, bAck.Length)
                    Else
                        WriteToLog(returndata)
                    End If


                    WriteToLog(returndataAscii)

                End If

                ' A 2 ms pause between polls keeps the loop from spinning. Any exception ends the
                ' thread without logging.
                Threading.Thread.Sleep(2)
            Loop
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ControlTest_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Failures here are ignored so that the rest of the shutdown still runs.
            tcpListener.Stop()
        Catch ex As Exception
        End Try

        ' Abort is repeated until the thread is no longer alive, so the form closes only after the
        ' listener has stopped.
        While listener IsNot Nothing AndAlso listener.IsAlive = True
            listener.Abort()
        End While

        If tcp.Connected Then
            tcp.Close()
        End If
    End Sub

    Private Sub WriteToLog(strText As String)

        If Me.InvokeRequired Then
            'Not on the UI thread... must invoke
            Me.Invoke(Me.WriteStatus, strText)
        Else
            'On the UI thread... just update the control
            txtStatus.AppendText(strText)
        End If

    End Sub

    Private Sub btnOutlet1ON_Click(sender As Object, e As EventArgs) Handles btnOutlet1ON.Click
        'TurnOnOffOutletDescription[255]Checksum[1byte]
        Dim o1on() As Byte = {254, 10, 0, 128, 2, 48, 48, 48, 49, 124, 57, 57, 57, 255}

        Try

            ' Writes to the stream that login obtained. After a reconnect, only a new login
            ' refreshes that stream.
            If tcp.Connected Then
                stream.Write(o1on, 0, o1on.Length)


                btO1OFF.Enabled = True
            Else
                btnLogin.Enabled = True
                WriteToLog("Connection closed" + vbNewLine)
            End If

        Catch ex As Exception
            WriteToLog("Error: " + ex.Message + vbNewLine)
        End Try

    End Sub

    Private Sub btO1OFF_Click(sender As Object, e As EventArgs) Handles btO1OFF.Click
        ''#switchOutlet[255]Checksum[1byte]
        Dim o1off() As Byte = {254, 9, 0, 65, 1, 1, 0, 0, 0, 0, 0, 74, 255}

        Try

            If tcp.Connected Then
                stream.Write(o1off, 0, o1off.Length)


                btnOutlet1ON.Enabled = True
            Else
                ' On a closed connection or an error, the outlet buttons are turned off and login
                ' is offered again.
                btnOutlet1ON.Enabled = False
                btnLogin.Enabled = True
                WriteToLog("Connection closed" + vbNewLine)
                btnOutlet1ON.Enabled = False
                btnLogin.Enabled = True
            End If
        Catch ex As Exception
            WriteToLog("Error: " + ex.Message + vbNewLine)
            btnOutlet1ON.Enabled = False
            btnLogin.Enabled = True
            btO1OFF.Enabled = False
        End Try

    End Sub

End Class
