Imports UnitStandIn

Public Class SetIPTests
    ''' <summary>
    ''' These are the four address boxes that checking DHCP must disable.
    ''' </summary>
    Private Shared ReadOnly Boxes() As String = {"txtIPAddress", "txtSubnetMask", "txtGateway", "txtDNS"}

    <Fact>
    Public Sub SetIPShowsTheSettingsAndAppliesNewOnesThatTheRediscoveryShows()
        Using units As New Units("127.0.0.1", Units.Sample())
            Ui.Run(
                Sub()
                    Dim main As frmMain = Discovered()
                    AnswerCredentials("admin", "rackb")
                    Answer(Of SetIP)(
                        Sub(form)
                            Assert.Equal({"127.0.0.12", "255.0.0.0", "127.0.0.1", "127.0.0.1"}, Boxes.Select(Function(b) Find(Of IPTextBox)(form, b).Text))
                            Dim dhcp As CheckBox = Find(Of CheckBox)(form, "chkDHCP")
                            dhcp.CheckState = CheckState.Checked
                            Assert.All(Boxes, Sub(b) Assert.False(Find(Of IPTextBox)(form, b).Enabled))
                            dhcp.CheckState = CheckState.Unchecked
                            Find(Of IPTextBox)(form, "txtIPAddress").Text = "127.0.0.22"
                            Find(Of IPTextBox)(form, "txtSubnetMask").Text = "255.255.0.0"
                            Press(form, "btnAppy")
                        End Sub)
                    ClickCell(main, 4, "Rack B")
                    Assert.Single(Lines(units, "settings dhcp=off ip=127.0.0.22 mask=255.255.0.0 gateway=127.0.0.1 dns=127.0.0.1"))
                    ' A rediscovery is awaited for up to 30 seconds after the address change.
                    Assert.True(WaitFor(Function() Status(main) = "3 Discovered", 30))
                    Dim grid As DataGridView = Find(Of DataGridView)(main, "grdDiscover")
                    Assert.Contains("127.0.0.22:8080", grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)))

                    Dim mask As String = Nothing
                    AnswerCredentials("admin", "rackb")
                    Answer(Of SetIP)(
                        Sub(form)
                            mask = Find(Of IPTextBox)(form, "txtSubnetMask").Text
                            Press(form, "btnCancel")
                        End Sub)
                    ClickCell(main, 4, "Rack B")
                    Assert.Equal("255.255.0.0", mask)
                    main.Close()
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub CredentialsRetryWithWhatWasTypedAndCancelKeepsTheFormFromShowing()
        Using units As New Units("127.0.0.1", Units.Sample())
            Ui.Run(
                Sub()
                    Dim main As frmMain = Discovered()
                    Dim asked As Integer = 0
                    Answer(Of Credentials)(
                        Sub(dialog)
                            asked += 1
                            Find(Of TextBox)(dialog, "txtUserName").Text = "user"
                            Find(Of TextBox)(dialog, "txtPassword").Text = "wrong"
                            Press(dialog, "btnOK")
                            ' The second handler is registered inside the first. The wrong
                            ' password draws another refusal and a second dialog, and Cancel on
                            ' that dialog must keep SetIP from opening, which makes asked 2.
                            Answer(Of Credentials)(
                                Sub(again)
                                    asked += 1
                                    Press(again, "btnCancel")
                                End Sub)
                        End Sub)
                    ClickCell(main, 4, "Rack A")
                    Assert.Equal(2, asked)
                    Assert.Empty(Application.OpenForms.OfType(Of SetIP)())

                    Dim shown As Boolean = False
                    AnswerCredentials("user", "password")
                    Answer(Of SetIP)(
                        Sub(form)
                            shown = True
                            Press(form, "btnCancel")
                        End Sub)
                    ClickCell(main, 4, "Rack A")
                    Assert.True(shown)
                    main.Close()
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AddressBoxesTakeDigitsDotsAndEditingKeysOnly()
        Dim box As New IPTextBox()
        ' ChrW(8) is backspace, a control character that must be let through along with the digits
        ' and the dot.
        Dim typed = "1a2.-3" & ChrW(8)
        ' The method is looked up on TextBox, but Invoke dispatches virtually, so IPTextBox's
        ' override runs.
        Dim onKeyPress = GetType(TextBox).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Where is lazy, so the key presses happen only when ToArray runs at 755.
        Dim refused = typed.Where(
            Function(c)
                Dim e As New KeyPressEventArgs(c)
                onKeyPress.Invoke(box, {e})
                Return e.Handled
            End Function)
        Assert.Equal("a-", New String(refused.ToArray()))
    End Sub
End Class
