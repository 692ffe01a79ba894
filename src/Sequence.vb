' A Windows form that reads a device's configuration over HTTP, lists its switchable outlets in a
' grid, and turns the chosen outlets on or off one at a time, in a user-chosen order with
' per-outlet delays. The constructor builds the host string from the settings array and calls
' SendRequest. SendRequest reads the model number from mobcfg.cgi, then has GetControls read
' idxcfg.cgi to build the outlet list the grid is bound to. Credentials come from Globals, and a
' protocol error shows the Credentials dialog and may lead to a retry. The two button handlers
' copy grid edits back into the outlets, sort a copy by SeqOrder and post one command per outlet
' through SendOutletCommand.
Imports System.Net
Imports System.IO
Imports System.Text

Imports System.Threading
Imports System.Runtime.CompilerServices
Imports System.Linq.Expressions
Imports DynamicComparer
Public Class Sequence

    ''' <summary>
    ''' SortList sorts the given list in place with a DynamicComparer built from an expression
    ''' string such as "SeqOrder" or "SeqOrder desc". A null or empty expression leaves the list
    ''' unchanged.
    ''' </summary>
    Public Class Sorting(Of ItemType)
        Public Shared Sub SortList(ByRef source As List(Of ItemType), SortExpression As String)
            If Not String.IsNullOrEmpty(SortExpression) Then
                Dim comparer As DynamicComparer.DynamicComparer(Of ItemType) = New DynamicComparer.DynamicComparer(Of ItemType)(SortExpression)
                source.Sort(comparer)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Value and label pair used as a combo box item; the grid column binds to it with ValueMember
    ''' "value" and DisplayMember "displayText", so the property names must keep matching those
    ''' strings.
    ''' </summary>
    Private Class SequenceOption
        Public Sub New()

        End Sub
        Public Sub New(ByVal value As Object, ByVal displayText As String)
            Me.value = value
            Me.displayText = displayText
        End Sub
        Private _value As Object
        Public Property value() As Object
            Get
                Return _value
            End Get
            Set(ByVal value As Object)
                _value = value
            End Set
        End Property

        Private _displayText As String
        Public Property displayText() As String
            Get
                Return _displayText
            End Get
            Set(ByVal value As String)
                _displayText = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Filled from the constructor's settings array; of these, only _IPAddress and _httpPort are
    ''' used here, to build _domain.
    ''' </summary>
    Private _DHCP As Boolean
    Private _IPAddress As String
    Private _SubnetMask As String
    Private _Gateway As String
    Private _DNS1 As String
    Private _httpPort As String

    Private _modelNumber As String

    ''' <summary>
    ''' Host, plus a port when needed, used in every request URL; _outlets is the grid's data source
    ''' and is updated by both button handlers.
    ''' </summary>
    Private _domain As String
    Private _outlets As New List(Of Outlet)
    Private _authenticationFailed As Boolean

    ''' <summary>
    ''' Holds up to five outlet delays in outlet order, set by GetControls; index 4 is only filled
    ''' for the five-outlet models.
    ''' </summary>
    Private _delays(4) As Integer

    Private _maxControls As Integer

    'By default, do not retry Authentication.
    Private _RetryAuthentication As Boolean

    ''' <summary>
    ''' Read in SendRequest's Finally block: if it is True there, SendRequest calls itself again.
    ''' SendRequest resets it to False on entry, so each retry needs it set again.
    ''' </summary>
    Public Property RetryAuthentication() As Boolean
        Get
            Return _RetryAuthentication
        End Get
        Set(value As Boolean)
            _RetryAuthentication = value
        End Set
    End Property

    ''' <summary>
    ''' IPSettings needs at least eight entries: index 2 equal to "on" means DHCP, and indexes 3 to
    ''' 7 are the address, mask, gateway, DNS server and HTTP port.
    ''' </summary>
    Public Sub New(ByVal IPSettings() As String)
        InitializeComponent()

        'Clear the Password and Username of the previous device.
        Globals._httpUserName = ""
        ' The first request of each form is therefore sent with empty credentials.
        Globals._httpPassword = ""

        If IPSettings(2) = "on" Then
            _DHCP = True
        Else
            _DHCP = False
        End If

        _IPAddress = IPSettings(3)
        _SubnetMask = IPSettings(4)
        _Gateway = IPSettings(5)
        _DNS1 = IPSettings(6)
        _httpPort = IPSettings(7)

        _domain = _IPAddress
        Dim tempHttpPort As Integer = 0
        If Int32.TryParse(_httpPort, tempHttpPort) Then
            If tempHttpPort > 0 And tempHttpPort <> 80 Then
                _domain += ":" & tempHttpPort
            End If
        End If

        ' SendRequest sets _modelNumber; the first group of models closes the form, and the other
        ' two groups need nothing more here.
        SendRequest()
        Select Case Me._modelNumber
            Case "RLNK-MON115-NS", "RLNK-MON120-NS", "RLNK-SW215-NS", "RLNK-SW220-NS"
                MsgBox("This device cannot be sequenced.")
                Me.Close()
            Case "RLNK-SW620R", "RLNK-SW620R-NS"

            Case "RLNK-SW715R", "RLNK-SW715R-NS"

        End Select

    End Sub

    ''' <summary>
    ''' The model number must be set before GetControls runs, because GetControls chooses the outlet
    ''' layout from it.
    ''' </summary>
    Public Sub SendRequest()

        _authenticationFailed = False
        RetryAuthentication = False


        Dim request As HttpWebRequest = CType(WebRequest.Create("http://" & _domain & "/mobcfg.cgi"), HttpWebRequest)
        request.Method = "GET"
        request.Credentials = New NetworkCredential(Globals._httpUserName, Globals._httpPassword)
        request.PreAuthenticate = True

        Dim response As HttpWebResponse = Nothing

        Try
            response = CType(request.GetResponse(), HttpWebResponse)
            Console.WriteLine("Content length is {0}", response.ContentLength)
            Console.WriteLine("Content type is {0}", response.ContentType)
            Dim receiveStream As Stream = response.GetResponseStream()
            Dim encode As Encoding = System.Text.Encoding.UTF7

            Dim reader As New StreamReader(receiveStream, encode)
            Dim PageString As String = reader.ReadToEnd()

            response.Close()
            reader.Close()

            ' Fields in the response are separated by character 255; field 5 is taken as the model
            ' number only when there are at least eight fields.
            Dim row() As String = PageString.Split(ChrW(255))
            If row.Length >= 8 Then
                Me._modelNumber = row(5)
            End If

            DataGridView1.AutoGenerateColumns = False

            Me._outlets = GetControls()
            ' The SequenceOrder combo offers 0 ("Not Sequenced") plus 1 to N for N outlets; for
            ' example, four outlets give choices 0 to 4.
            Dim column As DataGridViewComboBoxColumn = DataGridView1.Columns("SequenceOrder")

            Dim options As New List(Of SequenceOption)
            options.Add(New SequenceOption(0, "Not Sequenced"))

            Dim i As Integer
            For i = 1 To Me._outlets.Count
                options.Add(New SequenceOption(i, i.ToString()))
            Next

            ' Sets the column's value type to Integer, taken from the boxed 0, so cell values
            ' match the option values.
            column.ValueType = options(0).value.GetType()
            column.DataSource = options
            column.ValueMember = "value"
            column.DisplayMember = "displayText"

            DataGridView1.DataSource = Me._outlets

        Catch ex As WebException
            ' On a protocol error (an HTTP error status), the error response is closed, the
            ' Credentials dialog is shown modally with this form as its SequenceForm, and the
            ' attempt is marked failed. Other web errors are rethrown.
            If ex.Status = WebExceptionStatus.ProtocolError Then
                ex.Response.Close()
                Dim c As New Credentials()
                c.SequenceForm = Me
                c.ShowDialog()
                Me._authenticationFailed = True

            Else
                Throw ex
            End If

        Catch ex As Exception
            Throw ex
        Finally
            ' Runs after success, failure and rethrow alike: a pending retry calls SendRequest
            ' recursively; otherwise, a failed authentication closes the form.
            If RetryAuthentication Then
                SendRequest()
            Else
                If Me._authenticationFailed Then
                    Me.Close()
                End If
            End If
        End Try
    End Sub


    ''' <summary>
    ''' For the 620 models, four outlets are built from names in fields 2, 3, 5 and 6, delays in 7,
    ''' 8, 10 and 11, and status in 12, 13, 15 and 16. For the 715 models, five outlets come from
    ''' consecutive fields 2–6, 7–11 and 12–16. Any other model gets an empty list, so the grid
    ''' shows no rows.
    ''' </summary>
    Private Function GetControls() As List(Of Outlet)

        Dim request As HttpWebRequest = CType(WebRequest.Create("http://" & _domain & "/idxcfg.cgi"), HttpWebRequest)
        request.Method = "GET"
        request.Credentials = New NetworkCredential(Globals._httpUserName, Globals._httpPassword)
        request.PreAuthenticate = True

        Try
            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            Dim receiveStream As Stream = response.GetResponseStream()
            Dim encode As Encoding = System.Text.Encoding.UTF7

            Dim reader As New StreamReader(receiveStream, encode)
            Dim PageString As String = reader.ReadToEnd()

            response.Close()
            reader.Close()

            Dim detail() As String = PageString.Split(ChrW(255))
            Dim controls As New List(Of Outlet)

            'Set 620/715 with the delays
            'And get the number of controls
            Select Case Me._modelNumber
                Case "RLNK-MON115-NS", "RLNK-MON120-NS", "RLNK-SW215-NS", "RLNK-SW220-NS"
                    '(index, name, controlled , delay,statusIndex , toggleIndex
                Case "RLNK-SW620R", "RLNK-SW620R-NS"
                    controls.Add(New Outlet(3, detail(2), True, detail(7), detail(12), 3)) 'HardCoded real index values
                    controls.Add(New Outlet(4, detail(3), True, detail(8), detail(13), 4)) 'HardCoded real index values
                    controls.Add(New Outlet(6, detail(5), True, detail(10), detail(15), 5)) 'HardCoded real index values
                    controls.Add(New Outlet(7, detail(6), True, detail(11), detail(16), 6)) 'HardCoded real index values
                    ' String fields are converted to Integer by implicit conversion; a non-numeric
                    ' field raises InvalidCastException, which is rethrown to the caller.
                    Me._delays(0) = detail(7)
                    Me._delays(1) = detail(8)
                    Me._delays(2) = detail(10)
                    Me._delays(3) = detail(11)
                    Me._maxControls = controls.Count()
                Case "RLNK-SW715R", "RLNK-SW715R-NS"
                    controls.Add(New Outlet(3, detail(2), True, detail(7), detail(12), 3)) 'HardCoded real index values
                    controls.Add(New Outlet(4, detail(3), True, detail(8), detail(13), 4)) 'HardCoded real index values
                    controls.Add(New Outlet(5, detail(4), True, detail(9), detail(14), 5)) 'HardCoded real index values
                    controls.Add(New Outlet(6, detail(5), True, detail(10), detail(15), 6)) 'HardCoded real index values
                    controls.Add(New Outlet(7, detail(6), True, detail(11), detail(16), 7)) 'HardCoded real index values
                    Me._delays(0) = detail(7)
                    Me._delays(1) = detail(8)
                    Me._delays(2) = detail(9)
                    Me._delays(3) = detail(10)
                    Me._delays(4) = detail(11)
                    Me._maxControls = controls.Count()
            End Select

            Return controls
        Catch ex As WebException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Posts a form body such as "outlet=4&amp;command=ON&amp;OutletDelay=3" for OutletIndex 4,
    ''' command ON and Delay 3. The response is read and discarded. The function returns True, and
    ''' any failure reaches the caller as an exception instead.
    ''' </summary>
    Private Function SendOutletCommand(ByVal o As Outlet, ByVal command As String) As Boolean

        Dim request As HttpWebRequest = CType(WebRequest.Create("http://" & _domain & "/OutletSubmit.cgi"), HttpWebRequest)
        request.Method = "POST"
        request.Credentials = New NetworkCredential(Globals._httpUserName, Globals._httpPassword)
        request.PreAuthenticate = True

        Try
            Dim ascii As ASCIIEncoding = New ASCIIEncoding()

            Dim postData As String = String.Format("outlet={0}&command={1}&OutletDelay={2}", o.OutletIndex, command, o.Delay)
            Dim data As Byte() = ascii.GetBytes(postData)

            request.ContentType = "application/x-www-form-urlencoded" 'this line of code is required!!
            Dim requestStream As Stream = request.GetRequestStream()
            requestStream.Write(data, 0, data.Length)
            requestStream.Close()


            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)
            Dim receiveStream As Stream = response.GetResponseStream()
            Dim encode As Encoding = System.Text.Encoding.UTF7

            Dim reader As New StreamReader(receiveStream, encode)
            Dim PageString As String = reader.ReadToEnd()

            response.Close()
            reader.Close()

            Return True
        Catch ex As WebException
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies grid values into the outlets, counts the sequenced ones and switches them on in
    ''' ascending SeqOrder. The waits run on the UI thread, so the form stays unresponsive until the
    ''' sequence ends, and both buttons stay disabled meanwhile.
    ''' </summary>
    Private Sub btnSequence_Click(sender As System.Object, e As System.EventArgs) Handles btnSequence.Click

        Me.Cursor = Cursors.WaitCursor

        Dim total As Integer = 0
        Me.btnSequence.Enabled = False
        Me.btnSequenceOff.Enabled = False

        'Retrieve the desired values from the grid
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' CInt of an empty cell (Nothing) gives 0, so a row with no choice counts as not
            ' sequenced.
            Dim index As Integer = CInt(row.Cells(DataGridView1.Columns("OutletIndex").Index).Value)
            Dim delayValue As Integer = CInt(row.Cells(DataGridView1.Columns("Delay").Index).Value)
            Dim seqOrder As Integer = CInt(row.Cells(DataGridView1.Columns("SequenceOrder").Index).Value)

            For Each item As Outlet In Me._outlets
                If (item.OutletIndex = index) Then
                    item.Delay = delayValue
                    item.SeqOrder = seqOrder

                    If seqOrder > 0 Then
                        total += 1
                    End If

                End If
            Next

        Next
        Me.Refresh()


        'Each time a sequence command is pressed. Sort the outlets in ascending order of SeqOrder
        Dim sortedCopy As New List(Of Outlet)
        For Each temp As Outlet In Me._outlets
            sortedCopy.Add(temp)
        Next
        Sorting(Of Outlet).SortList(sortedCopy, "SeqOrder")

        Dim cnt As Integer = 0
        Try
            For Each o As Outlet In sortedCopy
                If (o.SeqOrder > 0) Then
                    cnt += 1
                    If Me.SendOutletCommand(o, "ON") Then
                        ' The wait uses the delay of the outlet just switched and is skipped after
                        ' the last one. For example, orders 1, 2 and 3 with delays 2, 5 and 4 give
                        ' ON, 2 s, ON, 5 s, ON. Outlets sharing an order number are both sent, in
                        ' whatever order the sort leaves them.
                        If cnt < total Then
                            Thread.Sleep(o.Delay * 1000)
                        End If
                    End If

                End If

            Next
        Catch ex As Exception
            ' A failed command ends the sequence; the buttons and cursor are restored below.
            MsgBox(ex.Message)
        End Try

        Me.btnSequence.Enabled = True
        Me.btnSequenceOff.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same flow as btnSequence_Click, but it sends OFF in descending SeqOrder, so outlets switch
    ''' off in the reverse of their switch-on order.
    ''' </summary>
    Private Sub btnSequenceOff_Click(sender As System.Object, e As System.EventArgs) Handles btnSequenceOff.Click

        Dim total As Integer = 0

        Me.Cursor = Cursors.WaitCursor


        Me.btnSequence.Enabled = False
        Me.btnSequenceOff.Enabled = False

        For Each row As DataGridViewRow In DataGridView1.Rows
            Dim index As Integer = CInt(row.Cells(DataGridView1.Columns("OutletIndex").Index).Value)
            Dim delayValue As Integer = CInt(row.Cells(DataGridView1.Columns("Delay").Index).Value)
            Dim seqOrder As Integer = CInt(row.Cells(DataGridView1.Columns("SequenceOrder").Index).Value)

            For Each item As Outlet In Me._outlets
                If (item.OutletIndex = index) Then
                    item.Delay = delayValue
                    item.SeqOrder = seqOrder

                    If seqOrder > 0 Then
                        total += 1
                    End If

                End If
            Next

        Next
        Me.Refresh()

        'Sort a copy of the outlets in descending order of SeqOrder
        Dim sortedCopy As New List(Of Outlet)
        For Each temp As Outlet In Me._outlets
            sortedCopy.Add(temp)
        Next
        Sorting(Of Outlet).SortList(sortedCopy, "SeqOrder desc")


        Dim cnt As Integer = 0

        Try
            For Each o As Outlet In sortedCopy

                If (o.SeqOrder > 0) Then
                    cnt += 1
                    If Me.SendOutletCommand(o, "OFF") Then
                        If cnt < total Then
                            Thread.Sleep(o.Delay * 1000)
                        End If
                    End If
                End If

            Next
        Catch ex As Exception
            ' An exception stops the remaining OFF commands; outlets already switched stay off.
            MsgBox(ex.Message)
        End Try

        Me.btnSequence.Enabled = True
        Me.btnSequenceOff.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub


End Class
