Imports UnitStandIn

Public Class ControlTestTests
    <Fact>
    Public Sub LoginSwitchesOutletOneOnAndOffAndAcknowledgesPings()
        Using units As New Units("127.0.0.1", Units.Sample())
            Ui.Run(
                Sub()
                    Dim form As New ControlTest()
                    form.Show()
                    Dim log As TextBox = Find(Of TextBox)(form, "txtStatus")
                    Press(form, "btnLogin")
                    Assert.StartsWith("Logged In!", log.Text)
                    Press(form, "btnOutlet1ON")
                    Assert.True(WaitFor(Function() log.Text.Contains("Switch ON"), 5), log.Text)
                    Assert.Equal("ON", units.All(0).Outlets(3).State)
                    Press(form, "btO1OFF")
                    Assert.True(WaitFor(Function() log.Text.Contains("Switch OFF"), 5), log.Text)
                    Assert.Equal("OFF", units.All(0).Outlets(3).State)
                    Assert.True(WaitFor(Function() Lines(units, "ping acknowledged").Any(), 5))
                    form.Close()
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsNotLoggedIn()
        Using units As New Units("127.0.0.1", Units.Sample())
            units.All(0).Password = "changed"
            Ui.Run(
                Sub()
                    Dim form As New ControlTest()
                    form.Show()
                    Press(form, "btnLogin")
                    ' Take writes "login <user> refused" once for each login frame it rejects, so
                    ' exactly one such line means the button made exactly one attempt.
                    Assert.Single(Lines(units, "login user refused"))
                    Assert.DoesNotContain("Logged In!", Find(Of TextBox)(form, "txtStatus").Text)
                    form.Close()
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub LoginReportsAnUnreachableUnitAndLogsInAgainAfterTheConnectionDrops()
        ' No Units is running yet, so the first login has nothing to reach and must leave an
        ' "Error:" line.
        Ui.Run(
            Sub()
                Dim form As New ControlTest()
                form.Show()
                Dim log As TextBox = Find(Of TextBox)(form, "txtStatus")
                Press(form, "btnLogin")
                Assert.StartsWith("Error:", log.Text)
                ' Disposing this Units at the end of the block sets _stopped and closes its
                ' listeners, so Converse leaves its loop and closes the client, dropping the
                ' form's connection.
                Using units As New Units("127.0.0.1", Units.Sample())
                    Press(form, "btnLogin")
                    Assert.EndsWith("Logged In!" & vbNewLine, log.Text)
                End Using
                Dim off As Button = Find(Of Button)(form, "btO1OFF")
                ' The function keeps clicking OFF while it is enabled and succeeds only once the
                ' button turns disabled, which the form must do after it notices the dropped
                ' connection.
                Assert.True(WaitFor(
                    Function()
                        If off.Enabled Then off.PerformClick()
                        Return Not off.Enabled
                    End Function, 5), log.Text)
                ' A fresh Units binds the same loopback addresses and ports again, and one
                ' accepted login line shows that the form logged in once more.
                Using units As New Units("127.0.0.1", Units.Sample())
                    Press(form, "btnLogin")
                    Assert.Single(Lines(units, "login user accepted"))
                    Assert.EndsWith("Logged In!" & vbNewLine, log.Text)
                End Using
                form.Close()
            End Sub)
    End Sub
End Class
