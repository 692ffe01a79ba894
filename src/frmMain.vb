' Finds devices on the local network by broadcasting a UDP "Discover" datagram and listing each
' reply in a grid, from which the user can open a device's web page or the SetIP and Sequence
' dialogs. Discover disables the menu, queues SendDiscovery on the thread pool and starts Timer1.
' SendDiscovery sends twice and keeps one asynchronous receive pending until a timer tick sets
' timesUp. ReceiveCallback runs off the UI thread and hands each reply to ProcessMessages, which,
' like SetDiscovering and ClearRows, re-enters itself on the UI thread through Invoke. Grid rows
' and _IPSettings entries are added and cleared together, so a row index selects that row's raw
' reply.
Imports System.Threading
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class frmMain
    ''' <summary>
    ''' Each reply's split fields, kept in the same order as the grid rows; the cell click handlers
    ''' index this list by row index.
    ''' </summary>
    Private _IPSettings As New List(Of String())
    Private thisLock As New Object
    ''' <summary>
    ''' Every reply's text, one per line, reset at the start of each discovery.
    ''' </summary>
    Dim _msgs As String = ""
    ''' <summary>
    ''' Cleared by SendDiscovery before each BeginReceive and set in ReceiveCallback's Finally, so
    ''' at most one receive is outstanding.
    ''' </summary>
    Private messageReceived As Boolean = False
    ''' <summary>
    ''' Set by Timer1's tick and cleared at the start of each send pass; it ends SendDiscovery's
    ''' wait loop.
    ''' </summary>
    Private timesUp As Boolean = False
    Private Declare Function Wow64DisableWow64FsRedirection Lib "Kernel32.dll" (ByRef OldValue As Long) As Long
    Private Declare Function Wow64RevertWow64FsRedirection Lib "Kernel32.dll" (ByRef OldValue As Long) As Long

    ''' <summary>
    ''' Carries the client and target endpoint into ReceiveCallback through IAsyncResult.AsyncState.
    ''' </summary>
    Public Class UDPState
        Public Property e As IPEndPoint
        Public Property u As UdpClient
    End Class


    ''' <summary>
    ''' These delegates let worker-thread calls re-enter the same method on the UI thread through
    ''' Invoke.
    ''' </summary>
    Public Delegate Sub MessageDelegate(returnData As String)
    Public Delegate Sub HelperDelegate(working As Boolean, status As String, row() As Object)
    Public Delegate Sub GridDelegate()

#Region " Menu Items "

    Private Sub mnuDiscover_Click(sender As System.Object, e As System.EventArgs) Handles mnuDiscover.Click
        Discover()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on a thread-pool thread queued by Discover, so its waits and sleeps do not block the
    ''' form.
    ''' </summary>
    Private Sub SendDiscovery()
        ' send a udp message to all adapters on the lan
        _msgs = ""
        Const Port As Integer = 54632
        Dim ep As IPEndPoint = New IPEndPoint(IPAddress.Parse(My.Settings.DiscoveryAddress), Port)
        Dim cls As New UdpClient
        cls.EnableBroadcast = True
        Dim msg As String = "Discover"
        Dim btMsg() As Byte = System.Text.Encoding.ASCII.GetBytes(msg)
        Dim y As Integer = 0

        ClearRows()
        _IPSettings.Clear()

        Thread.Sleep(50)
        SetDiscovering(True, "Discovering...", Nothing)

        Dim state = New UDPState()
        state.e = ep
        state.u = cls

        ' No receive is pending yet, so the first pass whose send succeeds starts one below.
        messageReceived = True

        'send twice, then read
        Do While y < 2
            Try
                timesUp = False

                cls.Send(btMsg, btMsg.Length, ep)

                ' Timer1 keeps running at 10000 ms. Pass one ends at the tick near 10 s, and pass
                ' two clears the flag and waits for the next tick near 20 s.
                Do While Not timesUp
                    ' Only one receive is pending at a time. The next one is started only after
                    ' the callback has ended, with a reply or without.
                    If messageReceived Then
                        messageReceived = False
                        cls.BeginReceive(New AsyncCallback(AddressOf ReceiveCallback), state)
                    End If
                    Thread.Sleep(10)
                Loop
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
            Finally
                ' A failed pass still counts, so a send that keeps failing ends after two.
                y = y + 1
            End Try
        Loop

        If Not cls Is Nothing Then
            cls.Close()
        End If

        ep = Nothing
        cls = Nothing

        Timer1.Stop()
        Timer1.Dispose()
        ' The count is the number of grid rows, so duplicate replies are counted once, for example
        ' "3 Discovered".
        SetDiscovering(False, grdDiscover.Rows.Count.ToString & " Discovered", Nothing)
    End Sub

    Private Sub ReceiveCallback(ByVal ar As IAsyncResult)
        Dim u As UdpClient = CType(ar.AsyncState, UDPState).u
        Dim e As IPEndPoint = CType(ar.AsyncState, UDPState).e
        ' After cls.Close the pending receive can still complete. Returning here skips EndReceive
        ' on the closed socket.
        If u.Client Is Nothing Then
            Return
        End If
        Try
            ' EndReceive writes the sender's address into the local e only. state.e keeps the
            ' broadcast endpoint for the next BeginReceive.
            Dim receiveBytes As [Byte]() = u.EndReceive(ar, e)
            Dim returnData As String = Encoding.UTF7.GetString(receiveBytes)

            If Not String.IsNullOrEmpty(_msgs) Then _msgs &= vbNewLine
            _msgs &= returnData
            ProcessMessages(returnData)

        Catch ex As SocketException

        Catch ex As Exception
        Finally
            ' A failed receive still lets SendDiscovery start the next one.
            messageReceived = True
        End Try
    End Sub

    ''' <summary>
    ''' The dialogs receive the _IPSettings entry at the clicked row index, which relies on rows and
    ''' entries being kept in the same order.
    ''' </summary>
    Private Sub grdDiscover_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdDiscover.CellContentClick
        ' Column 3 is Device Control, 4 is Set IP Address and 5 is Sequence. A row
        ' index of -1 is the header.
        Select Case e.ColumnIndex
            Case 3
                If e.RowIndex >= 0 Then
                    OpenDevicePage(grdDiscover.Rows(e.RowIndex).Cells(1).Value)
                End If
            Case 4
                Dim ipSetter As SetIP
                If e.RowIndex >= 0 Then
                    ipSetter = New SetIP(_IPSettings(e.RowIndex))
                    ipSetter.DiscoverForm = Me
                    If Not ipSetter.IsDisposed Then
                        ipSetter.ShowDialog()
                    End If
                End If
            Case 5
                Dim mySequence As Sequence
                If e.RowIndex >= 0 Then
                    mySequence = New Sequence(_IPSettings(e.RowIndex))
                    If (Not mySequence.IsDisposed) Then
                        mySequence.ShowDialog()
                    End If
                End If
        End Select
    End Sub

    Private Sub ProcessMessages(returnData As String)

        If Me.InvokeRequired Then
            Dim d As New MessageDelegate(AddressOf ProcessMessages)
            Me.Invoke(d, New Object() {returnData})
        Else
            SyncLock thisLock
                Dim existing As Boolean = False
                ' Fields are separated by ChrW(255). A reply with fewer than eight fields adds
                ' nothing.
                Dim messages() As String = returnData.Split(ChrW(255))
                If messages.Length >= 8 Then
                    Dim row(2) As Object
                    row(0) = messages(0)
                    Dim prt As String = messages(7).Trim
                    If prt = "80" Then
                        row(1) = messages(3).Trim
                    Else
                        row(1) = messages(3).Trim & ":" & prt
                    End If
                    row(2) = messages(1)

                    ' Field 1 identifies a device. A repeat reply only updates the address cell,
                    ' and Return leaves the Sub, releasing the lock, without adding to
                    ' _IPSettings.
                    For Each r As DataGridViewRow In grdDiscover.Rows
                        If r.Cells(2).Value = row(2) Then
                            r.Cells(1).Value = row(1)
                            existing = True
                            Return
                        End If
                    Next

                    _IPSettings.Add(messages)
                    grdDiscover.Rows.Add(row)
                End If
            End SyncLock
        End If

    End Sub

    ''' <summary>
    ''' Disables the Discover menu while a run is in progress and shows the status text.
    ''' </summary>
    Private Sub SetDiscovering(working As Boolean, status As String, row() As Object)

        If Me.InvokeRequired Then
            Dim d As New HelperDelegate(AddressOf SetDiscovering)
            Me.Invoke(d, New Object() {working, status, row})
        Else
            mnuDiscover.Enabled = Not working
            StatusLabel1.Text = status
        End If


    End Sub

    Private Sub ClearRows()

        If Me.InvokeRequired Then
            Dim d As New GridDelegate(AddressOf ClearRows)
            Me.Invoke(d)
        Else
            grdDiscover.Rows.Clear()
        End If


    End Sub

    ''' <summary>
    ''' Returns True when a stored reply has the same field 2 as udpReturn.
    ''' </summary>
    Private Function ItemExists(udpReturn() As String) As Boolean
        For Each ipSetting As String() In _IPSettings
            If ipSetting(2) = udpReturn(2) Then Return True
        Next

        Return False
    End Function

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        timesUp = True
    End Sub

    Private Sub grdDiscover_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdDiscover.CellDoubleClick
        If e.RowIndex >= 0 Then
            OpenDevicePage(grdDiscover.Rows(e.RowIndex).Cells(1).Value)
        End If
    End Sub

    Private Sub OpenDevicePage(address As Object)
        Dim target As Uri = Nothing
        If Uri.TryCreate("http://" & Convert.ToString(address), UriKind.Absolute, target) _
            AndAlso target.Scheme = Uri.UriSchemeHttp _
            AndAlso target.HostNameType <> UriHostNameType.Unknown _
            AndAlso String.IsNullOrEmpty(target.UserInfo) _
            AndAlso target.AbsolutePath = "/" _
            AndAlso String.IsNullOrEmpty(target.Query) _
            AndAlso String.IsNullOrEmpty(target.Fragment) Then
            Try
                Process.Start(target.AbsoluteUri)
            Catch ex As System.ComponentModel.Win32Exception
                ' Mono on Linux cannot open a URL itself; xdg-open hands it to the browser.
                Process.Start("xdg-open", target.AbsoluteUri)
            End Try
        End If
    End Sub

    Public Sub Discover()
        ' clear results
        ' send a udp message
        SetDiscovering(True, "", Nothing)
        ThreadPool.QueueUserWorkItem(Sub() SendDiscovery())
        ' Ten seconds per tick, and SendDiscovery waits for two ticks, so a run lasts about twenty
        ' seconds.
        Timer1.Interval = 10000
        Timer1.Start()
    End Sub

#Region " Other Events "
    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim myVersion As String = Application.ProductVersion()
        Dim myVersionSplit As String() = myVersion.Split(New Char() {"."c})
        Dim fullVersion As String = ""
        If myVersionSplit.Count > 2 Then
            fullVersion = myVersionSplit(0) + "." + myVersionSplit(1)
        End If

        Me.Text = "RackLink Discovery - v." + fullVersion

        ' A discovery starts as soon as the form loads, without the user choosing the menu item.
        Discover()
    End Sub


#End Region
End Class
