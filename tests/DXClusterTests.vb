Imports CTR_PC
Imports System.Data
Imports System.Linq

' Issue 7: the DX cluster window against the DX cluster stand-in on 127.0.0.1.
Public Class DXClusterTests

    <Fact>
    Public Sub ConnectSendCannedLineAndDisconnect()
        ' Each test starts its own server on a fresh port, and Using disposes it at the end,
        ' killing the process.
        Using dx As New DXClusterStandIn()
            Dim f As CTR = StartForm()
            Try
                ' ConnectAs waits for both the greeting and the reply to N0TEST, so the session is
                ' fully up before the asserts below.
                ConnectAs(f, dx)
                Dim conn As Button = Item(Of Button)(f, "btnDXClstrConn")
                ' While connected, sent lines are echoed with a "Tx: " prefix and the address list
                ' cannot be changed.
                Assert.Equal("Disconnect", conn.Text)
                Assert.True(HasLine(f, ">> Telnet session connected"))
                Assert.True(HasLine(f, "Tx: N0TEST"))
                Assert.False(Item(Of ComboBox)(f, "cboDXClstrAdrs").Enabled)

                ' A canned line is chosen from the send-line list and sent.
                Dim lines As ComboBox = Item(Of ComboBox)(f, "cboDXClstrTxData")
                ' Choosing a canned line only copies it into the send box; the Tx click is what
                ' sends it.
                lines.SelectedIndex = lines.Items.IndexOf("HELP")
                Assert.Equal("HELP", Item(Of TextBox)(f, "txtDXClstrTxData").Text)
                Item(Of Button)(f, "btnDXClstrTx").PerformClick()
                ' The reply arrives from the socket later, so the test waits for it rather than
                ' checking at once.
                Assert.True(WaitFor(Function() HasLine(f, "Commands: DX")))

                ' Disconnecting stops the poll timer, closes the private socDX socket, disables Tx
                ' and frees the address list again.
                conn.PerformClick()
                Assert.Equal("Connect", conn.Text)
                Assert.False(Item(Of Timer)(f, "tmrSocDX").Enabled)
                Assert.False(CType(GetField(f, "socDX"), Net.Sockets.Socket).Connected)
                Assert.False(Item(Of Button)(f, "btnDXClstrTx").Enabled)
                Assert.True(Item(Of ComboBox)(f, "cboDXClstrAdrs").Enabled)
            Finally
                CloseForm(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GetPreviousSpotsAsksForTheKeptSpots()
        Using dx As New DXClusterStandIn()
            ' Both spots are posted before the form connects, so they can reach the window only
            ' when the program asks for earlier spots. The first Post also sends K9POST as the
            ' poster's call.
            dx.Post("DX 14025.0 JA1XYZ CQ up 2", "DX 7005 K1AB")
            Dim f As CTR = StartForm()
            Try
                ConnectAs(f, dx)
                ' 20 m and 40 m are ticked so that both spots pass the band filter.
                FilterBands(f, "20", "40")
                Dim prev As MenuItem = Item(Of MenuItem)(f, "mnuGetPrevSpots")
                ' The option starts ticked, and each click toggles it.
                Assert.True(prev.Checked)
                prev.PerformClick()
                Assert.False(prev.Checked)
                Pump(300)
                ' Unticking sends nothing: after Pump(300) no SHOW/FDX line has been echoed.
                Assert.False(HasLine(f, "Tx: SHOW/FDX"))
                prev.PerformClick()
                ' Ticking again sends SHOW/FDX at once, since the echo is already there, while the
                ' spots themselves arrive later.
                Assert.True(HasLine(f, "Tx: SHOW/FDX"))
                Assert.True(WaitFor(Function() HasLine(f, "DX de K9POST:  7005.0  K1AB")))
                Dim l As List(Of String) = DXLines(f)
                ' With white space on by default, a blank line sits between the two spots, so the
                ' K1AB index is the JA1XYZ index plus 2, and the posted order is kept.
                Assert.Equal(l.FindIndex(Function(s) s.StartsWith("DX de K9POST:  14025.0  JA1XYZ  CQ up 2  ")) + 2,
                             l.FindIndex(Function(s) s.StartsWith("DX de K9POST:  7005.0  K1AB")))
            Finally
                CloseForm(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AddressListAddEditDelete()
        ' Needs no server, because only the address list is edited.
        Dim f As CTR = StartForm()
        Try
            Dim adrs As ComboBox = Item(Of ComboBox)(f, "cboDXClstrAdrs")
            Dim n As Integer = adrs.Items.Count
            ' The "=" answer supplies the input box's text. The new address is appended and
            ' selected, which enables Connect.
            Answers.Enqueue("=127.0.0.1:7300")
            Item(Of MenuItem)(f, "mnuDXClstrAddAdrs").PerformClick()
            Assert.Equal(n + 1, adrs.Items.Count)
            Assert.Equal("127.0.0.1:7300", adrs.Text)
            Assert.True(Item(Of Button)(f, "btnDXClstrConn").Enabled)

            Answers.Enqueue("=127.0.0.1:7301")
            ' Edit replaces the selected address in place and keeps it selected at index n.
            Item(Of MenuItem)(f, "mnuDXClstrEditAdrs").PerformClick()
            Assert.Contains("Edit DX Cluster address", Prompts.Last())
            Assert.Equal("127.0.0.1:7301", adrs.Items(n))
            Assert.Equal(n, adrs.SelectedIndex)

            Answers.Enqueue("Yes")
            ' Delete asks first, naming the address. After Yes, the selection falls back to index
            ' 0.
            Item(Of MenuItem)(f, "mnuDXClstrDelAdrs").PerformClick()
            Assert.Contains("Delete 127.0.0.1:7301?", Prompts.Last())
            Assert.Equal(n, adrs.Items.Count)
            Assert.DoesNotContain("127.0.0.1:7301", adrs.Items.Cast(Of String)())
            Assert.Equal(0, adrs.SelectedIndex)

            ' Deleting every address, the only one left last, leaves nothing selected.
            For i As Integer = 1 To n
                ' n deletions remove the n addresses present before the test.
                Answers.Enqueue("Yes")
                Item(Of MenuItem)(f, "mnuDXClstrDelAdrs").PerformClick()
            Next
            Assert.Empty(adrs.Items)
            Assert.Equal(-1, adrs.SelectedIndex)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub SendLineListEditAddDelete()
        Dim f As CTR = StartForm()
        Try
            Dim lines As ComboBox = Item(Of ComboBox)(f, "cboDXClstrTxData")
            Dim n As Integer = lines.Items.Count
            ' The default send lines hold "SHOW/" at index 4. Edit replaces it in place and keeps
            ' it selected.
            lines.SelectedIndex = lines.Items.IndexOf("SHOW/")
            Answers.Enqueue("=SHOW/FDX")
            Item(Of MenuItem)(f, "mnuDXClstrEditTxData").PerformClick()
            Assert.Equal("SHOW/FDX", lines.Items(4))
            Assert.Equal(4, lines.SelectedIndex)

            Answers.Enqueue("=DX 14025.0 JA1XYZ CQ")
            ' Add appends the line and copies it into the send box without sending it.
            Item(Of MenuItem)(f, "mnuDXClstrAddTxData").PerformClick()
            Assert.Equal(n + 1, lines.Items.Count)
            Assert.Equal("DX 14025.0 JA1XYZ CQ", Item(Of TextBox)(f, "txtDXClstrTxData").Text)

            Answers.Enqueue("Yes")
            ' After the deletion the selection falls back to index 0, whose text, YES, is copied
            ' into the send box.
            Item(Of MenuItem)(f, "mnuDXClstrDelTxData").PerformClick()
            Assert.Contains("Delete DX 14025.0 JA1XYZ CQ?", Prompts.Last())
            Assert.Equal(n, lines.Items.Count)
            Assert.Equal(0, lines.SelectedIndex)
            Assert.Equal("YES", Item(Of TextBox)(f, "txtDXClstrTxData").Text)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub BandFilterShowsOnlyTheTickedBands()
        Using dx As New DXClusterStandIn()
            Dim f As CTR = StartForm()
            Try
                ConnectAs(f, dx)
                FilterBands(f, "40")
                Assert.False(Item(Of Panel)(f, "pnlDXFilter").Visible)
                ' The 20 m spot goes first and is given Pump(1300). Once the later 40 m spot
                ' shows, the 14025 spot's absence proves it was dropped, not merely late.
                dx.Post("DX 14025.0 JA1XYZ")
                Pump(1300)
                PostSpot(f, dx, "7005.0", "K1AB")
                Assert.False(HasLine(f, "DX de K9POST:  14025.0"))
            Finally
                CloseForm(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WhiteSpaceOptionPutsABlankLineBeforeEachReceivedLine()
        Using dx As New DXClusterStandIn()
            Dim f As CTR = StartForm()
            Try
                ConnectAs(f, dx)
                FilterBands(f, "20", "40")
                ' White space starts ticked; it inserts a line holding a single space before each
                ' received line.
                Dim ws As MenuItem = Item(Of MenuItem)(f, "mnuDXClstrAddWhiteSpace")
                Assert.True(ws.Checked)
                Dim spot As String = PostSpot(f, dx, "14025.0", "JA1XYZ")
                Dim l As List(Of String) = DXLines(f)
                Assert.Equal(" ", l(l.IndexOf(spot) - 1))
                ws.PerformClick()
                Assert.False(ws.Checked)
                spot = PostSpot(f, dx, "7005.0", "K1AB")
                l = DXLines(f)
                ' With the option off, the K1AB spot directly follows the JA1XYZ spot, with no
                ' blank line between them.
                Assert.Equal(l.IndexOf(spot) - 1, l.FindLastIndex(Function(s) s.Contains("JA1XYZ")))
            Finally
                CloseForm(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheDXWindowOnlyWhenConfirmed()
        Using dx As New DXClusterStandIn()
            Dim f As CTR = StartForm()
            Try
                ConnectAs(f, dx)
                Dim n As Integer = DXLines(f).Count
                ' No leaves every line in place.
                Answers.Enqueue("No")
                Item(Of Button)(f, "btnDXClstrClr").PerformClick()
                Assert.Contains("Clear the DX Cluster Log?", Prompts.Last())
                Assert.Equal(n, DXLines(f).Count)
                Answers.Enqueue("Yes")
                Item(Of Button)(f, "btnDXClstrClr").PerformClick()
                Assert.Empty(DXLines(f))
                ' The session goes on into the cleared window.
                Item(Of Button)(f, "btnDXClstrTx").PerformClick()
                Assert.True(WaitFor(Function() HasLine(f, "Unknown command: N0TEST")))
            Finally
                CloseForm(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DXScanTunesTheRadioToTheNewestSpotAndShowsTheCall()
        Using dx As New DXClusterStandIn(), radio As New StandInRadio("kenwood", "--freq 7040000")
            Dim f As CTR = StartForm()
            Try
                ' GoOnline with f.inKen connects the form to the radio process before the cluster
                ' session starts.
                GoOnline(f, radio, f.inKen)
                ConnectAs(f, dx)
                FilterBands(f, "20", "40")
                Dim scan As CheckBox = Item(Of CheckBox)(f, "chkDXClstrScan4DX")
                Assert.True(scan.Enabled)
                ' Ticking scan puts the control scan button into DX mode.
                ClickBox(scan)
                Assert.True(scan.Checked)
                Assert.Equal("DX", Item(Of Button)(f, "btnCtrlScan").Text)
                ' The newest spot drives the display: 14025.0 kHz becomes "  14.025.000" on 20 m,
                ' the name shows "DX: " and the call, and the notes start with the remark and two
                ' spaces.
                PostSpot(f, dx, "14025.0", "JA1XYZ", "CQ up 2")
                Assert.True(WaitFor(Function() Item(Of Label)(f, "lblName").Text = "DX: JA1XYZ"))
                Assert.Equal("  14.025.000", Item(Of TextBox)(f, "txtFreqScroll").Text)
                Assert.Equal("20 m", Item(Of ComboBox)(f, "cboBand").Text)
                Assert.StartsWith("DX: CQ up 2  ", Item(Of Label)(f, "lblNotes").Text)
                ' The poll timer sends the spot's frequency to the radio.
                AssertRadio(radio, "freq=14025000")
                ' The main frequency box ends up showing the same formatted value.
                AssertShown(f, "txtFreq", "  14.025.000")
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SaveSpotToLogAddsALogEntry()
        Using dx As New DXClusterStandIn()
            Dim f As CTR = StartForm()
            Try
                ConnectAs(f, dx)
                FilterBands(f, "20")
                ' The log window must be showing, because saving opens pnlEditLog on the new
                ' entry.
                If Not Item(Of MenuItem)(f, "mnuShowLog").Checked Then Item(Of MenuItem)(f, "mnuShowLog").PerformClick()
                Dim spot As String = PostSpot(f, dx, "14025.0", "JA1XYZ", "CQ up 2")
                Dim save As MenuItem = Item(Of MenuItem)(f, "mnuDXClstrSave2Log")
                Assert.True(save.Enabled)
                ' The user picks the line above, then the spot.
                Item(Of ListBox)(f, "lstLog").SelectedIndex = DXLines(f).IndexOf(spot) - 1
                Item(Of ListBox)(f, "lstLog").SelectedIndex = DXLines(f).IndexOf(spot)
                Assert.Equal("DX: JA1XYZ", Item(Of Label)(f, "lblName").Text)
                ' The form's private log table, whose last row is the one the save writes.
                Dim log As DataTable = CType(GetField(f, "logList"), DataTable)
                save.PerformClick()
                Dim row As DataRow = log.Rows(log.Rows.Count - 1)
                ' Column 1 holds the call, and column 9 starts with the remark followed by two
                ' spaces.
                Assert.Equal("JA1XYZ", row(1))
                Assert.StartsWith("CQ up 2  ", CStr(row(9)))
                Assert.True(Item(Of Panel)(f, "pnlEditLog").Visible)

                ' With no line selected, the spot picked last is saved.
                Item(Of Button)(f, "btnLogEditCancel").PerformClick()
                Assert.False(Item(Of Panel)(f, "pnlEditLog").Visible)
                ' With no selection, the call still comes from the spot picked last, JA1XYZ.
                Item(Of ListBox)(f, "lstLog").SelectedIndex = -1
                save.PerformClick()
                Assert.Equal("JA1XYZ", log.Rows(log.Rows.Count - 1)(1))
                Assert.True(Item(Of Panel)(f, "pnlEditLog").Visible)
            Finally
                CloseForm(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DXLogFileSaveAppendLoad()
        ' A unique temp file name, so that runs do not collide; Finally deletes it.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "ctr-dxlog-" & Guid.NewGuid().ToString("N") & ".txt")
        Using dx As New DXClusterStandIn()
            Dim f As CTR = StartForm()
            Try
                ConnectAs(f, dx)
                FilterBands(f, "20", "40")
                Dim first As String = PostSpot(f, dx, "14025.0", "JA1XYZ")
                ' The file name is set directly, and the dialog answered with "Save" writes to it.
                f.stDXLogFileName = file
                Answers.Enqueue("Save")
                Item(Of MenuItem)(f, "mnuSaveDX2Log").PerformClick()
                Assert.True(Item(Of MenuItem)(f, "mnuSaveDX2Log").Checked)
                Dim saved() As String = IO.File.ReadAllLines(file)
                ' The file starts with header lines, the second being the log title. From the
                ' fifth line on, the file equals the DX window line for line.
                Assert.StartsWith(">> CTR-DX Cluster Log", saved(1))
                Assert.Equal(DXLines(f).ToArray(), saved.Skip(4).ToArray())

                ' Lines sent and received are appended while the log is being saved.
                Dim second As String = PostSpot(f, dx, "7005.0", "K1AB")
                ' Received spots are appended to the file as they arrive, so the test waits on the
                ' file itself.
                Assert.True(WaitFor(Function() IO.File.ReadAllLines(file).Contains(second)))
                Item(Of TextBox)(f, "txtDXClstrTxData").Text = "HELP"
                Item(Of Button)(f, "btnDXClstrTx").PerformClick()
                Assert.True(WaitFor(Function() HasLine(f, "Commands: DX")))
                ' After a sent line and its reply, the file past its four header lines still
                ' mirrors the window.
                Assert.Equal(DXLines(f).ToArray(), IO.File.ReadAllLines(file).Skip(4).ToArray())

                Item(Of Button)(f, "btnDXClstrConn").PerformClick()
                Answers.Enqueue("Open")
                ' Loading after disconnecting replaces the window with every line of the file,
                ' headers included, and stops saving.
                Item(Of MenuItem)(f, "mnuLoadDXLog").PerformClick()
                Assert.Equal(IO.File.ReadAllLines(file), DXLines(f).ToArray())
                Assert.Contains(first, DXLines(f))
                Assert.False(Item(Of MenuItem)(f, "mnuSaveDX2Log").Checked)
            Finally
                CloseForm(f)
                IO.File.Delete(file)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DemoModeStopsAfterThreeSpots()
        Using dx As New DXClusterStandIn()
            Dim f As CTR = StartForm()
            Try
                ConnectAs(f, dx)
                FilterBands(f, "20")
                PostSpot(f, dx, "14001.0", "JA1AA")
                PostSpot(f, dx, "14002.0", "JA1BB")
                PostSpot(f, dx, "14003.0", "JA1CC")
                ' The third spot ends the demo session: the program disconnects by itself and
                ' explains the limit in its last prompt.
                Assert.True(WaitFor(Function() Item(Of Button)(f, "btnDXClstrConn").Text = "Connect"))
                Assert.Contains("It is limited to 3 DX spots.", Prompts.Last())
                dx.Post("DX 14004.0 JA1DD")
                Pump(1300)
                ' A fourth spot posted after the disconnect never shows, even after Pump(1300).
                Assert.False(HasLine(f, "DX de K9POST:  14004.0"))
            Finally
                CloseForm(f)
            End Try
        End Using
    End Sub

    ' ---- The rules the jobs rest on ----

    ' The user picks lines in the DX window: the call, tuned frequency, band and note it gives.
    Private Function Pick(ByVal f As CTR, ByVal ParamArray lines() As String) As String
        Dim lst As ListBox = Item(Of ListBox)(f, "lstLog")
        lst.Items.AddRange(lines)
        ' Pick selects the first appended line, so a continuation line after it is read together
        ' with the spot.
        lst.SelectedIndex = lst.Items.Count - lines.Length
        ' The four fields are joined by "|" so that each assertion checks call, frequency, band
        ' and notes at once.
        Return Item(Of Label)(f, "lblName").Text & "|" & Item(Of TextBox)(f, "txtFreqScroll").Text & "|" & Item(Of ComboBox)(f, "cboBand").Text & "|" & Item(Of Label)(f, "lblNotes").Text
    End Function

    <Fact>
    Public Sub SpotLineGivesFrequencyCallAndRemark()
        ' Off-line with Auto Announce on, a picked spot shows its frequency too (and reads it out).
        Dim f As CTR = StartForm()
        Try
            Item(Of MenuItem)(f, "mnuAutoAnnounce").PerformClick()
            ' The notes are everything after the call, "CQ up 2  1936Z", prefixed by "DX: ".
            Assert.Equal("DX: JA1XYZ|  14.025.000|20 m|DX: CQ up 2  1936Z", Pick(f, "DX de K9POST:  14025.0  JA1XYZ  CQ up 2  1936Z"))
            ' kHz are shown as MHz with dots, right-aligned: 7005.5 becomes "   7.005.500".
            Assert.Equal("DX: K1AB|   7.005.500|40 m|DX: 1936Z", Pick(f, "DX de K9POST:  7005.5  K1AB  1936Z"))
            ' A poster's call of 8 leaves one space before the frequency.
            Assert.Equal("DX: VK2ZZ|  21.074.000|15 m|DX: FT8  1936Z", Pick(f, "DX de VE3ABC/P: 21074.0  VK2ZZ  FT8  1936Z"))
            ' A line cut at 80 characters goes on in the next one, which starts with a space.
            Assert.Equal("DX: W1XX| 144.300.000|2 m|DX: EN41 to FN31, long pathmore", Pick(f, "DX de K9POST:  144300.0  W1XX  EN41 to FN31, long path", " more"))
            ' The continuation is joined without its leading space, giving "path" plus "more", and
            ' the call is kept in stDXCall.
            Assert.Equal("W1XX", f.stDXCall)
            Assert.True(Item(Of MenuItem)(f, "mnuDXClstrSave2Log").Enabled)
            ' Not a spot: nothing to save.
            Pick(f, "Hello N0TEST")
            ' A line that is not a spot disables saving and clears stDXCall to an empty string.
            Assert.False(Item(Of MenuItem)(f, "mnuDXClstrSave2Log").Enabled)
            Assert.Equal("", f.stDXCall)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub BandFilterReadsTheMHzColumnOfEachBand()
        Using dx As New DXClusterStandIn()
            Dim f As CTR = StartForm()
            Try
                ConnectAs(f, dx)
                ' deliver posts one spot and reports whether it reached the window. It reads the
                ' socket itself through the private DXSocTxRx instead of waiting on the timer.
                Dim deliver = Function(kHz As String) As Boolean
                                  Dim n As Integer = DXLines(f).Count
                                  dx.Post("DX " & kHz & " K1AB")
                                  ' The spot alone in the socket, then read as the timer does.
                                  Dim sock As Net.Sockets.Socket = CType(GetField(f, "socDX"), Net.Sockets.Socket)
                                  Dim until As Date = Date.Now.AddSeconds(3)
                                  ' Waits up to 3 seconds for bytes on socDX, then 50 ms more so
                                  ' that the whole line has arrived.
                                  Do While sock.Available = 0 And Date.Now < until
                                      Threading.Thread.Sleep(10)
                                  Loop
                                  Threading.Thread.Sleep(50)
                                  CallPrivate(f, "DXSocTxRx", "")
                                  Return DXLines(f).Count > n
                              End Function
                ' One frequency in kHz per band, keyed by the filter box suffix; for example, "20"
                ' is chkDX20.
                Dim bands As New Dictionary(Of String, String) From {
                    {"160", "1825.0"}, {"80", "3525.0"}, {"60", "5357.0"}, {"40", "7005.0"}, {"30", "10110.0"},
                    {"20", "14025.0"}, {"17", "18080.0"}, {"15", "21025.0"}, {"12", "24900.0"}, {"10", "28025.0"},
                    {"6", "50110.0"}, {"2", "144300.0"}, {"220", "222100.0"}, {"440", "432100.0"}}
                Dim all() As String = bands.Keys.ToArray()
                For Each band As String In all
                    ' Every box except the band's own is ticked, so its spot must be dropped. This
                    ' shows each frequency maps to its own box and no other.
                    FilterBands(f, all.Where(Function(b) b <> band).ToArray())
                    Assert.False(deliver(bands(band)), band & " m spot shown without its box")
                Next
                ' Outside every band: dropped with all boxes ticked.
                FilterBands(f, all)
                ' 11000 and 8000 kHz fall between the bands, so they are dropped even with every
                ' box ticked.
                Assert.False(deliver("11000.0"))
                Assert.False(deliver("8000.0"))
                ' Only its own box lets a spot through (the demo counts three).
                FilterBands(f, "160")
                Assert.True(deliver("1825.0"))
                FilterBands(f, "10")
                ' 29600 kHz shows that the 10 m box covers more than the 28025 kHz tried above.
                Assert.True(deliver("29600.0"))
                FilterBands(f, "440")
                Assert.True(deliver("432100.0"))
            Finally
                CloseForm(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SpotOfASpotterCallTooLongForTheMHzColumnIsShownAndTheSessionGoesOn()
        ' A node that passes on a skimmer's long call, so the MHz column holds ": 1".
        Dim node As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        node.Start()
        Dim f As CTR = StartForm()
        Try
            If Not Item(Of MenuItem)(f, "mnuShowDX").Checked Then Item(Of MenuItem)(f, "mnuShowDX").PerformClick()
            Dim adrs As ComboBox = Item(Of ComboBox)(f, "cboDXClstrAdrs")
            ' The address goes straight into the list, skipping the input dialog.
            adrs.Items.Add("127.0.0.1:" & CType(node.LocalEndpoint, Net.IPEndPoint).Port)
            adrs.SelectedIndex = adrs.Items.Count - 1
            Dim conn As Button = Item(Of Button)(f, "btnDXClstrConn")
            conn.PerformClick()
            Using peer As Net.Sockets.TcpClient = node.AcceptTcpClient()
                Dim b() As Byte = Text.Encoding.ASCII.GetBytes("DX de DL8LAS-2-#: 14025.0  JA1XYZ  CW 22 dB  1936Z" & vbCrLf)
                peer.GetStream().Write(b, 0, b.Length)
                Assert.True(WaitFor(Function() HasLine(f, "DX de DL8LAS-2-#: 14025.0  JA1XYZ")))
                ' The session is still connected after the line is handled, and the list's
                ' ValueMember is still empty.
                Assert.Equal("Disconnect", conn.Text)
                Assert.Equal("", Item(Of ListBox)(f, "lstLog").ValueMember)
            End Using
        Finally
            node.Stop()
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub AddressSplitsIntoHostAndPortWithTelnetByDefault()
        Using dx As New DXClusterStandIn()
            Dim f As CTR = StartForm()
            Dim telnet As Net.Sockets.TcpListener = Nothing
            Try
                If Not Item(Of MenuItem)(f, "mnuShowDX").Checked Then Item(Of MenuItem)(f, "mnuShowDX").PerformClick()
                Dim adrs As ComboBox = Item(Of ComboBox)(f, "cboDXClstrAdrs")
                Dim conn As Button = Item(Of Button)(f, "btnDXClstrConn")
                ' Spaces around the address are dropped.
                adrs.Items.Add("  " & dx.Address & " ")
                adrs.SelectedIndex = adrs.Items.Count - 1
                conn.PerformClick()
                ' Connecting works with the trimmed address, and the greeting shows it reached the
                ' server's port.
                Assert.Equal("Disconnect", conn.Text)
                Assert.True(WaitFor(Function() HasLine(f, "DX cluster stand-in")))
                conn.PerformClick()

                ' A port where nothing listens: the error goes to the DX window.
                adrs.Items.Add("127.0.0.1:" & DXClusterStandIn.FreePort())
                adrs.SelectedIndex = adrs.Items.Count - 1
                conn.PerformClick()
                ' A failed connect leaves the button reading Connect.
                Assert.Equal("Connect", conn.Text)
                Assert.True(HasLine(f, "SocketException caught!!!"))

                ' No port: the telnet port, 23 (listened on here when the tests may).
                telnet = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 23)
                Try
                    ' Binding port 23 can fail, for example when the port is taken or not
                    ' permitted. The click below then runs without assertions.
                    telnet.Start()
                Catch ex As Net.Sockets.SocketException
                    telnet = Nothing
                End Try
                adrs.Items.Add("127.0.0.1")
                adrs.SelectedIndex = adrs.Items.Count - 1
                conn.PerformClick()
                If telnet IsNot Nothing Then
                    Assert.Equal("Disconnect", conn.Text)
                    ' Pending shows that the program's connection attempt reached port 23.
                    Assert.True(telnet.Pending())
                    conn.PerformClick()
                End If
            Finally
                ' telnet is Nothing unless it was started here, so Stop runs only on a started
                ' listener.
                If telnet IsNot Nothing Then telnet.Stop()
                CloseForm(f)
            End Try
        End Using
    End Sub

End Class
