Imports System.Globalization
Imports UnitStandIn

Public Class SequenceTests
    <Fact>
    Public Sub SortListOrdersOutletsBySeqOrderRisingAndFalling()
        Dim outlets As New List(Of Outlet) From {
            New Outlet With {.OutletIndex = 3, .SeqOrder = 2},
            New Outlet With {.OutletIndex = 4, .SeqOrder = 0},
            New Outlet With {.OutletIndex = 5, .SeqOrder = 1}}
        ' The SeqOrder values are 2, 0 and 1 for indexes 3, 4 and 5. Rising order gives indexes 4,
        ' 5, 3, and "desc" reverses that to 3, 5, 4.
        Sequence.Sorting(Of Outlet).SortList(outlets, "SeqOrder")
        Assert.Equal({4, 5, 3}, outlets.Select(Function(o) o.OutletIndex))
        Sequence.Sorting(Of Outlet).SortList(outlets, "SeqOrder desc")
        Assert.Equal({3, 5, 4}, outlets.Select(Function(o) o.OutletIndex))
    End Sub

    ''' <summary>Opens Sequence from the unit's row, checks its outlets, sets their order, presses the buttons
    ''' and gives the outlets the stand-in switched, with the time.</summary>
    Private Shared Function Sequenced(unitName As String, user As String, password As String, outlets() As String,
                                 orders As Dictionary(Of String, Integer), ParamArray buttons() As String) As List(Of Tuple(Of DateTime, String))
        Using units As New Units("127.0.0.1", Units.Sample())
            Ui.Run(
                Sub()
                    Dim main As frmMain = Discovered()
                    ' The answers for the credentials dialog and the Sequence form are registered
                    ' before ClickCell at 589, which is the click that brings them up.
                    AnswerCredentials(user, password)
                    Answer(Of Sequence)(
                        Sub(form)
                            Dim rows = Find(Of DataGridView)(form, "DataGridView1").Rows.Cast(Of DataGridViewRow)().ToList()
                            ' The delays come from NewUnit's 1 + i Mod 2 over each unit's list
                            ' position, which is why they alternate 1, 2, 1, 2, 1.
                            Assert.Equal(outlets, rows.Select(Function(r) String.Join(" ", r.Cells("OutletIndex").Value, r.Cells("OutletName").Value, r.Cells("Delay").Value)))
                            For Each row As DataGridViewRow In rows
                                ' An outlet whose name is not in orders gets order 0, and the
                                ' expected results show that such outlets are never switched.
                                row.Cells("SequenceOrder").Value = If(orders.ContainsKey(CStr(row.Cells("OutletName").Value)), orders(CStr(row.Cells("OutletName").Value)), 0)
                            Next
                            For Each button As String In buttons
                                Press(form, button)
                            Next
                            form.Close()
                        End Sub)
                    ClickCell(main, 5, unitName)
                    main.Close()
                End Sub)
            Return Lines(units, " outlet ").Select(Function(l) l.Split(" "c)).
                Select(Function(f) Tuple.Create(DateTime.ParseExact(f(0), "HH:mm:ss.fff", CultureInfo.InvariantCulture), f(3) & " " & f(4))).ToList()
        End Using
    End Function

    Private Shared Sub AssertWait(switched As List(Of Tuple(Of DateTime, String)), seconds As Integer, after As Integer)
        Dim waited As Double = (switched(after + 1).Item1 - switched(after).Item1).TotalSeconds
        ' The band runs from 0.1 seconds early to 0.9 seconds late, so a 2-second wait passes
        ' anywhere from 1.9 to 2.9 seconds.
        Assert.InRange(waited, seconds - 0.1, seconds + 0.9)
    End Sub

    <Fact>
    Public Sub SequenceSwitchesTheOrderedOutletsOnRisingAndOffFallingWithTheirWaits()
        Dim switched = Sequenced("Rack A", "user", "password", {"3 Switch 1", "4 Router 2", "5 Server 1", "6 Storage 2", "7 Monitor 1"},
                  New Dictionary(Of String, Integer) From {{"Server", 1}, {"Router", 2}, {"Storage", 3}},
                  "btnSequence", "btnSequenceOff")
        ' The orders are Server 1, Router 2 and Storage 3. On runs in rising order, giving 5, 4,
        ' 6, and off runs in falling order, giving 6, 4, 5. Switch and Monitor keep order 0 and
        ' never appear.
        Assert.Equal({"5 ON", "4 ON", "6 ON", "6 OFF", "4 OFF", "5 OFF"}, switched.Select(Function(s) s.Item2))
        ' Each wait equals the delay of the outlet just switched: 1 second after Server (5) and 2
        ' seconds after Router (4) and Storage (6). The gap from 6 ON to 6 OFF spans two button
        ' presses and is not checked.
        AssertWait(switched, 1, 0)
        AssertWait(switched, 2, 1)
        AssertWait(switched, 2, 3)
        AssertWait(switched, 2, 4)
    End Sub

    <Fact>
    Public Sub TheFourOutletModelSkipsTheMiddleFields()
        ' Rack B has no index 5, so idxcfg.cgi sends empty fields in that position. The grid must
        ' list only four outlets, and 6 is still the outlet switched.
        Dim switched = Sequenced("Rack B", "admin", "rackb", {"3 Modem 1", "4 Firewall 2", "6 Camera 1", "7 Recorder 2"},
                  New Dictionary(Of String, Integer) From {{"Camera", 1}}, "btnSequence")
        Assert.Equal({"6 ON"}, switched.Select(Function(s) s.Item2))
    End Sub

    <Fact>
    Public Sub ARefusedModelSaysSoAndTheFormDoesNotOpen()
        Using units As New Units("127.0.0.1", Units.Sample())
            Ui.Run(
                Sub()
                    Dim main As frmMain = Discovered()
                    AnswerCredentials("admin", "rackc")
                    ' Registered before the click so the refusal box that the click raises is
                    ' answered. The returned function gives that box's text afterwards.
                    Dim message As Func(Of String) = AnswerMessageBox()
                    ClickCell(main, 5, "Rack C")
                    Assert.Equal("This device cannot be sequenced.", message())
                    Assert.Empty(Application.OpenForms.OfType(Of Sequence)())
                    main.Close()
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AUnitThatDropsOffEndsTheSequenceWithAMessageAndTheFormStaysUsable()
        Using units As New Units("127.0.0.1", Units.Sample())
            Ui.Run(
                Sub()
                    Dim main As frmMain = Discovered()
                    AnswerCredentials("user", "password")
                    Answer(Of Sequence)(
                        Sub(form)
                            ' The first row gets order 1 so the sequence has at least one outlet
                            ' to switch.
                            Find(Of DataGridView)(form, "DataGridView1").Rows(0).Cells("SequenceOrder").Value = 1
                            units.Dispose()
                            For Each button As String In {"btnSequence", "btnSequenceOff"}
                                Dim message As Func(Of String) = AnswerMessageBox()
                                Press(form, button)
                                Assert.NotNull(message())
                                Assert.True(Find(Of Button)(form, "btnSequence").Enabled AndAlso Find(Of Button)(form, "btnSequenceOff").Enabled)
                                Assert.Equal(Cursors.Default, form.Cursor)
                            Next
                            form.Close()
                        End Sub)
                    ClickCell(main, 5, "Rack A")
                    main.Close()
                End Sub)
        End Using
    End Sub
End Class
