Imports System.IO
Imports System.Reflection
Imports UnitStandIn

Public Class DiscoveryTests
    <Fact>
    Public Sub DiscoverListsEachUnitOnceWithItsAddressAndMac()
        Using units As New Units("127.0.0.1", Units.Sample())
            Ui.Run(
                Sub()
                    Dim main As frmMain = Discovered()
                    ' The discovery socket answers each "Discover" with one reply per unit in All.
                    ' Each unit's own UDP socket ignores "Discover" because that socket only takes
                    ' SetIP. Three units therefore give "3 Discovered".
                    Assert.Equal("3 Discovered", Status(main))
                    Dim rows = Find(Of DataGridView)(main, "grdDiscover").Rows.Cast(Of DataGridViewRow)().
                        Select(Function(r) String.Join("|", r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value))
                    ' The address cell carries the port only when it is not 80: Rack A listens on
                    ' 80 and shows a bare address, while Rack B and Rack C show ":8080". OrderBy
                    ' makes the comparison independent of the row order.
                    Assert.Equal({"Rack A|127.0.0.11|00:0B:78:00:00:11", "Rack B|127.0.0.12:8080|00:0B:78:00:00:12",
                                  "Rack C|127.0.0.13:8080|00:0B:78:00:00:13"}, rows.OrderBy(Function(r) r))
                    main.Close()
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub DeviceControlHandsTheUnitsPageToTheBrowserAndNothingElse()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Dim opened As String = Path.Combine(folder, "opened")
        Dim browser As String = Path.Combine(folder, "browser")
        ' The fake browser appends its first argument as a line to the "opened" file, so the test
        ' can read back every URL it was handed. The test points BROWSER at it, and chmod is
        ' needed because the script runs as a shell executable.
        File.WriteAllText(browser, "#!/bin/sh" & vbLf & "echo ""$1"" >> " & opened & vbLf)
        Process.Start("chmod", "+x " & browser).WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", browser)
        Using units As New Units("127.0.0.1", Units.Sample())
            Ui.Run(
                Sub()
                    Dim main As frmMain = Discovered()
                    ClickCell(main, 3, "Rack B")
                    Assert.True(WaitFor(Function() File.Exists(opened), 10), "the browser was not started")
                    Dim grid As DataGridView = Find(Of DataGridView)(main, "grdDiscover")
                    ' Each address is written into the first row's address cell before that row's
                    ' column-3 cell is clicked. One address carries a path and the other a user
                    ' part. The final assertion requires that neither is handed to the browser.
                    For Each address As String In {"127.0.0.11/admin", "user@127.0.0.11"}
                        grid.Rows(0).Cells(1).Value = address
                        ClickCell(main, 3, CStr(grid.Rows(0).Cells(0).Value))
                    Next
                    ' The function never returns True, so this is a plain two-second pause that
                    ' gives any late launch time to write before the file is read.
                    WaitFor(Function() False, 2)
                    Assert.Equal({"http://127.0.0.12:8080/"}, File.ReadAllLines(opened))
                    main.Close()
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub AnswersWithFewerThanEightFieldsAreDroppedAndAKnownMacOnlyMovesItsRow()
        Ui.Run(
            Sub()
                Dim main As New frmMain()
                Dim process As MethodInfo = GetType(frmMain).GetMethod("ProcessMessages", BindingFlags.NonPublic Or BindingFlags.Instance)
                For Each answer As String() In New String()() {
                        New String() {"Short", "00:01", "off", "127.0.0.31", "255.0.0.0", "127.0.0.1", "127.0.0.1"},
                        New String() {"Unit", "00:02", "off", "127.0.0.32", "255.0.0.0", "127.0.0.1", "127.0.0.1", "80"},
                        New String() {"Unit", "00:02", "off", "127.0.0.33", "255.0.0.0", "127.0.0.1", "127.0.0.1", "8080"}}
                    process.Invoke(main, {String.Join(ChrW(255), answer)})
                Next
                Dim rows = Find(Of DataGridView)(main, "grdDiscover").Rows.Cast(Of DataGridViewRow)().
                    Select(Function(r) String.Join("|", r.Cells(0).Value, r.Cells(1).Value, r.Cells(2).Value))
                Assert.Equal({"Unit|127.0.0.33:8080|00:02"}, rows)
                main.Dispose()
            End Sub)
    End Sub

    <Fact>
    Public Sub ASendThatKeepsFailingIsReportedOnEachPassAndDiscoveryEnds()
        Ui.Run(
            Sub()
                ' "::1" is the IPv6 loopback. The test expects discovery sends from it to fail,
                ' end with "0 Discovered" and raise two message boxes.
                Settings("DiscoveryAddress") = "::1"
                Try
                    Dim main As New frmMain()
                    main.Show()
                    Dim boxes As New HashSet(Of Form)
                    Assert.True(WaitFor(
                        Function()
                            For Each box As Form In Application.OpenForms.Cast(Of Form)().
                                    Where(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.IsHandleCreated).ToList()
                                ' Each newly seen message box is closed through BeginInvoke so
                                ' discovery can go on. The HashSet keeps a box that is still open
                                ' on the next poll from being counted or closed twice.
                                If boxes.Add(box) Then box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
                            Next
                            Return Status(main) = "0 Discovered"
                        End Function, 10), Status(main))
                    Assert.Equal(2, boxes.Count)
                    main.Close()
                Finally
                    Settings("DiscoveryAddress") = "127.0.0.1"
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub UDPTestSendsDiscoverAndHearsTheAnswer()
        Using units As New Units("127.0.0.1", Units.Sample())
            Ui.Run(
                Sub()
                    Dim form As New UDPTest()
                    form.Show()
                    ' _messageReceived is a private field, so it is read by reflection on each
                    ' poll until it turns True.
                    Dim received As FieldInfo = GetType(UDPTest).GetField("_messageReceived", BindingFlags.NonPublic Or BindingFlags.Instance)
                    Assert.True(WaitFor(Function() CBool(received.GetValue(form)), 5))
                    form.Close()
                End Sub)
        End Using
    End Sub
End Class
