Imports CTR_PC

' Callsign look-up (LookupDXCall) against the CallLookup stand-in, reached as the process's HTTP
' proxy through http_proxy, as a user starts the program (see README).
Public Class CallLookupTests

    ''' <summary>
    ''' Expected label for N0XYZ, its lines joined by vbLf. The menu look-up shows it followed by
    ''' vbCr and the provider line, and the panel shows it followed by " [via QRZ.com]".
    ''' </summary>
    Private Const Label As String = "N0XYZ" & vbLf & "ANNA EXAMPLE" & vbLf & "12 SAMPLE ROAD" & vbLf & "SPRINGFIELD, ZZ 00000" & vbLf & "UNITED STATES"

    ''' <summary>
    ''' The look-up server's process. It stays Nothing until StartStub runs, and StopStub checks for
    ''' that.
    ''' </summary>
    Private stub As Diagnostics.Process
    ''' <summary>
    ''' The default proxy as it was before StartStub replaced it. Cleanup restores both saved
    ''' settings only when this is set.
    ''' </summary>
    Private oldProxy As Net.IWebProxy
    ''' <summary>
    ''' The http_proxy value saved before StartStub overwrote it.
    ''' </summary>
    Private oldEnv As String

    ' Starts the stand-in on a free loopback port and points the process's proxy at that port.
    Private Sub StartStub()
        ' Port 0 makes the OS choose a free loopback port. The listener is stopped at once so that
        ' the server can bind that port.
        Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, Net.IPEndPoint).Port
        free.Stop()
        ' The executable path is resolved from RootPath, four directories up, in the Debug net48
        ' output. It runs under mono with the port as its only argument.
        Dim exe As String = IO.Path.GetFullPath(RootPath & "../../../../stubs/CallLookup/bin/Debug/net48/CallLookup.exe")
        stub = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & exe & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' The process is not listening yet when Start returns, so the test polls Connects until a
        ' TCP connect succeeds within the 10000 given to WaitFor.
        Assert.True(WaitFor(Function() Connects(port), 10000), "stand-in did not start")
        ' Both settings are read before they are overwritten, so Cleanup can put them back.
        oldEnv = Environment.GetEnvironmentVariable("http_proxy")
        oldProxy = Net.WebRequest.DefaultWebProxy
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        ' The system proxy is read once per process; read it again as a fresh start would.
        Net.WebRequest.DefaultWebProxy = Net.WebRequest.GetSystemWebProxy()
    End Sub

    ''' <summary>
    ''' Also called mid-test to stop the server. After the process has exited, HasExited skips Kill,
    ''' so a second call only waits up to 5000 ms.
    ''' </summary>
    Private Sub StopStub()
        If stub IsNot Nothing AndAlso Not stub.HasExited Then stub.Kill()
        If stub IsNot Nothing Then stub.WaitForExit(5000)
    End Sub

    ''' <summary>
    ''' Stops the server first, then restores http_proxy and the default proxy. If StartStub never
    ''' saved the proxy, oldProxy is Nothing and the settings are left alone.
    ''' </summary>
    Private Sub Cleanup()
        StopStub()
        If oldProxy IsNot Nothing Then
            Environment.SetEnvironmentVariable("http_proxy", oldEnv)
            Net.WebRequest.DefaultWebProxy = oldProxy
        End If
    End Sub

    ''' <summary>
    ''' Any exception, such as a refused connection while the server is still starting, counts as
    ''' not listening. The client is closed straight away by Using.
    ''' </summary>
    Private Shared Function Connects(ByVal port As Integer) As Boolean
        Try
            Using c As New Net.Sockets.TcpClient("127.0.0.1", port)
                Return True
            End Using
        Catch
            Return False
        End Try
    End Function

    <Fact>
    Public Sub MenuLookupShowsTheMailingLabelOfTheCallWithoutItsSuffix()
        StartStub()
        Dim f As CTR = StartForm()
        Try
            ' Prompts is cleared so that Prompts(0) is the call input box and Prompts(1) the
            ' result box. The two queued answers feed them in order: the typed call, then OK.
            Prompts.Clear()
            Answers.Enqueue("=n0xyz/p")
            Answers.Enqueue("OK")
            Item(Of MenuItem)(f, "mnuCallsignLookup").PerformClick()
            Assert.Contains("Enter call to lookup:", Prompts(0))
            Assert.Contains(Label & vbCr & "<<<Provided by QRZ.com>>>", Prompts(1))
            ' stDXCall keeps the typed call, uppercased with its suffix, so n0xyz/p becomes
            ' N0XYZ/P, while the label shown is N0XYZ's.
            Assert.Equal("N0XYZ/P", f.stDXCall)
        Finally
            CloseForm(f)
            Cleanup()
        End Try
    End Sub

    <Fact>
    Public Sub LogEditorLookupFillsNameAndQTHAndAsksBeforeOverwriting()
        StartStub()
        Dim f As CTR = StartForm()
        Try
            ' Showing the log and then adding an entry opens pnlEditLog, which holds the call,
            ' name and QTH boxes.
            Item(Of MenuItem)(f, "mnuShowLog").PerformClick()
            Item(Of MenuItem)(f, "mnuLogAdd").PerformClick()
            Assert.True(Item(Of Panel)(f, "pnlEditLog").Visible)
            Item(Of TextBox)(f, "txtLogEditCall").Text = "g0xyz"
            Prompts.Clear()
            Answers.Enqueue("OK")
            Item(Of Button)(f, "btnLogCallLookup").PerformClick()
            ' Only the result box appears, because name and QTH are empty and no overwrite
            ' question is needed.
            Assert.Single(Prompts)
            Assert.Equal("BERT PLACEHOLDER", Item(Of TextBox)(f, "txtLogEditName").Text)
            Assert.Equal("3 TEST LANE  EXAMPLETON EX1 2YZ  ENGLAND", Item(Of TextBox)(f, "txtLogEditQTH").Text)
            ' Back on the QSO page, the headers in their order (the QTH header holds the name).
            Dim pages As TabControl = Item(Of TabControl)(f, "tabLogEdit")
            ' The tab names in order, followed by the selected tab's name, so the last element
            ' checks that the QSO tab is selected after the look-up.
            Assert.Equal({"tabLogEditContest", "tabLogEditQTH", "tabLogEditQSO", "tabLogEditQSO"},
                pages.TabPages.Cast(Of TabPage).Select(Function(p) p.Name).Concat({pages.SelectedTab.Name}))

            ' A second look-up finds the fields filled: No keeps them.
            Item(Of TextBox)(f, "txtLogEditCall").Text = "N0XYZ"
            ' Two answers are queued: OK for the result box, then No for the overwrite question,
            ' which is Prompts(1).
            Prompts.Clear()
            Answers.Enqueue("OK")
            Answers.Enqueue("No")
            Item(Of Button)(f, "btnLogCallLookup").PerformClick()
            Assert.Contains("Overwrite existing Name and QTH", Prompts(1))
            ' No keeps the name from the G0XYZ look-up even though the call is now N0XYZ.
            Assert.Equal("BERT PLACEHOLDER", Item(Of TextBox)(f, "txtLogEditName").Text)
        Finally
            CloseForm(f)
            Cleanup()
        End Try
    End Sub

    <Fact>
    Public Sub SpotLookupByButtonAndAutomaticallyInThePanelThenExit()
        StartStub()
        Dim f As CTR = StartForm()
        Try
            Item(Of MenuItem)(f, "mnuShowDX").PerformClick()
            Dim lst As ListBox = Item(Of ListBox)(f, "lstLog")
            Dim auto As CheckBox = Item(Of CheckBox)(f, "chkDXAutoCallLookup")
            ' Spot lines are added straight to the DX list, so no cluster connection is needed,
            ' and index 0 picks G0XYZ.
            lst.Items.Add("DX de K1AAA:  14025.0  G0XYZ  CQ")
            lst.Items.Add("DX de K1AAA:  7025.0  N0XYZ  QRV")
            lst.SelectedIndex = 0
            Assert.True(Item(Of Button)(f, "btnDXLookupCall").Enabled)
            Prompts.Clear()
            Answers.Enqueue("OK")
            Item(Of Button)(f, "btnDXLookupCall").PerformClick()
            Assert.Contains("G0XYZ" & vbLf & "BERT PLACEHOLDER", Prompts(0))

            auto.Checked = True
            Dim pnl As Panel = Item(Of Panel)(f, "pnlCallLookUp")
            Assert.True(pnl.Visible)
            Prompts.Clear()
            ' With auto look-up on, a selection change looks up the spot's call into the panel
            ' label without any dialog, so Prompts stays empty.
            lst.SelectedIndex = 1
            Assert.Empty(Prompts)
            Dim lbl As Label = Item(Of Label)(f, "lblCallName")
            Assert.Equal(Label & " [via QRZ.com]", lbl.Text)
            Assert.Same(pnl, lbl.Parent)

            ' Exit hides the panel and also unticks auto look-up, so later selections trigger no
            ' look-up.
            Item(Of Button)(f, "btnCallLookupExit").PerformClick()
            Assert.False(pnl.Visible)
            Assert.False(auto.Checked)
        Finally
            CloseForm(f)
            Cleanup()
        End Try
    End Sub

    <Fact>
    Public Sub UnknownCallAndStoppedServerAreReportedInTheBoxAndInThePanel()
        StartStub()
        Dim f As CTR = StartForm()
        Try
            Item(Of MenuItem)(f, "mnuShowDX").PerformClick()
            Dim lst As ListBox = Item(Of ListBox)(f, "lstLog")
            Dim lbl As Label = Item(Of Label)(f, "lblCallName")
            lst.Items.Add("DX de K1AAA:  14025.0  K9ZZZ  CQ")
            lst.Items.Add("DX de K1AAA:  7025.0  N0XYZ  QRV")
            lst.SelectedIndex = 0
            Prompts.Clear()
            Answers.Enqueue("OK")
            Item(Of Button)(f, "btnDXLookupCall").PerformClick()
            ' The button's box names the unknown call and the service.
            Assert.Contains("Unable to find K9ZZZ on QRZ.com", Prompts(0))
            Item(Of CheckBox)(f, "chkDXAutoCallLookup").Checked = True
            ' Selecting another line and then returning gives a fresh selection change, which runs
            ' the automatic look-up for K9ZZZ. The panel's message is shorter than the box's.
            lst.SelectedIndex = 1
            lst.SelectedIndex = 0
            Assert.Equal("Unable to find K9ZZZ", lbl.Text)

            ' http_proxy still points at the dead port, so the next request cannot connect.
            ' Cleanup later finds the process has exited and only waits.
            StopStub()
            lst.SelectedIndex = 1
            Assert.Equal("Unable to connect to QRZ.com. Please check your network connection.", lbl.Text)
            ' Auto look-up is turned off so that the button's dialog is the only prompt.
            Item(Of CheckBox)(f, "chkDXAutoCallLookup").Checked = False
            Prompts.Clear()
            Answers.Enqueue("OK")
            Item(Of Button)(f, "btnDXLookupCall").PerformClick()
            Assert.Contains("Error connecting to QRZ.com to lookup N0XYZ." & vbCr & vbCr & "Please check your network connection.", Prompts(0))
        Finally
            CloseForm(f)
            Cleanup()
        End Try
    End Sub

End Class
