Imports CTR_PC

' Issue 4: scanning and the band scope, from the main window against the stand-in radio
' (stubs/Radio) behind a pty; the busy frequencies give the scans something to stop on.
Public Class ScanTests

    ''' <summary>Every frequency that the stand-in was told to tune to, in order.</summary>
    Private Function Tuned(ByVal radio As StandInRadio) As List(Of Long)
        ' Keeps log order and duplicates, one entry per "set frequency" line. For example, "...
        ' freq=14075000 mode=..." gives 14075000.
        Dim found As New List(Of Long)
        For Each line As String In radio.Log.Split(ChrW(10))
            If line.Contains("set frequency") Then
                ' Adding 6 steps past the six characters of " freq=", leaving the digits that run
                ' up to the next space.
                Dim at As Integer = line.IndexOf(" freq=") + 6
                found.Add(CLng(line.Substring(at, line.IndexOf(" "c, at) - at)))
            End If
        Next
        Return found
    End Function

    Private Function Highest(ByVal freqs As List(Of Long)) As Long
        ' An empty list gives 0, the starting value.
        Dim top As Long = 0
        For Each v As Long In freqs
            top = Math.Max(top, v)
        Next
        Return top
    End Function

    ''' <summary>What a failed wait shows: the scan button, the note, what the radio was tuned to.</summary>
    Private Function Seen(ByVal f As CTR, ByVal radio As StandInRadio) As String
        ' Tuned re-reads the whole log at the moment of failure, so the message shows every set
        ' frequency up to that point.
        Return "button=" & Item(Of Button)(f, "btnCtrlScan").Text & " note=" & Item(Of Label)(f, "lblNotes").Text & " tuned=" & String.Join(",", Tuned(radio)) & " " & radio.State
    End Function

    Private Function ScopeSeen(ByVal f As CTR, ByVal bars As ArrayList, ByVal radio As StandInRadio) As String
        ' Dumps columns 115 to 160 of the scope's bar list, the span around centre column 120
        ' where the scope test's signal appears. bars must therefore hold at least 161 entries.
        Dim dump As String = "cntr=" & CStr(GetField(f, "inScopeCntr")) & " S=" & Item(Of Label)(f, "lblSMtr").Text & " toggle=" & CStr(GetField(f, "boHoldPauseToggle")) & " bars:"
        For i As Integer = 115 To 160
            dump &= " " & i & ":" & CStr(bars(i))
        Next
        Return dump & " tuned=" & String.Join(",", Tuned(radio))
    End Function

    ''' <summary>Clears the keypad, keys in the digits and presses OK, as a user does.</summary>
    Private Sub KeyIn(ByVal f As CTR, ByVal digits As String)
        ' Pressing Clear first keeps leftover keypad digits from joining the new entry. An empty
        ' string presses only Clear and OK, which RangeAndBandLimits uses to check that an empty
        ' entry is refused.
        Item(Of Button)(f, "btnClr").PerformClick()
        For Each c As Char In digits
            ' '.' maps to btnDot and each digit to its own button, e.g. "14.1" presses btn1, btn4,
            ' btnDot, btn1.
            Item(Of Button)(f, If(c = "."c, "btnDot", "btn" & c)).PerformClick()
        Next
        Item(Of Button)(f, "btnOK").PerformClick()
    End Sub

    ''' <summary>On-line as a user goes (RadioHarness), then waits for the radio's frequency.</summary>
    Private Sub OnLine(ByVal f As CTR, ByVal radio As StandInRadio, ByVal family As Integer, ByVal model As Integer, ByVal shown As String)
        ' The shown text is trimmed before comparing, so callers pass "14.074.000" without the
        ' padding. The longer 15 s wait allows for the first poll after going on-line.
        GoOnline(f, radio, family, model)
        Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text.Trim() = shown, 15000), Item(Of TextBox)(f, "txtFreq").Text & vbLf & radio.Log)
        ' The form gets 300 ms of message processing before the test starts driving it.
        Pump(300)
    End Sub

    ''' <summary>Scan > Scan Speed on the keypad, then the scan type.</summary>
    Private Sub Prepare(ByVal f As CTR, ByVal scanType As Integer, Optional ByVal speed As Integer = 200)
        ' The keypad entry is confirmed with OK before the scan type changes, so the speed is in
        ' place when the combo's handler runs. The default of 200 matches the "Scan Speed=200 mS"
        ' checks.
        Item(Of MenuItem)(f, "mnuScanSpeed").PerformClick()
        KeyIn(f, CStr(speed))
        Item(Of ComboBox)(f, "cboScanType").SelectedIndex = scanType
    End Sub

    ''' <summary>Fills the frequency list (shown) with these rows (name, frequency, mode), as a list
    ''' file would. (Not through File > New List: under Mono, clearing the table while the grid
    ''' shows it leaves the grid's current row stuck.)</summary>
    Private Sub FillList(ByVal f As CTR, ByVal ParamArray rows()() As String)
        ' Values go in through the grid's cells rather than the table, so the DataTable is filled
        ' the way user edits fill it.
        Dim table As DataTable = CType(GetField(f, "freqList"), DataTable)
        Dim grid As DataGrid = Item(Of DataGrid)(f, "grdList")
        ' The list window has to be open before its grid cells are written.
        If Not Item(Of GroupBox)(f, "gbxList").Visible Then Item(Of Button)(f, "btnShowList").PerformClick()
        For r As Integer = 0 To rows.Length - 1
            ' New rows are added only when the table is short; existing rows are overwritten, and
            ' rows past the last one given keep their old values.
            If r >= table.Rows.Count Then table.Rows.Add(table.NewRow())
            ' Column 0 takes the 1-based row number; columns 1 to 3 take name, frequency text and
            ' mode, in that order.
            grid(r, 0) = CStr(r + 1)
            grid(r, 1) = rows(r)(0)
            grid(r, 2) = rows(r)(1)
            grid(r, 3) = rows(r)(2)
        Next
        ' Leaves the grid on the first row rather than on the last row written.
        grid.CurrentRowIndex = 0
    End Sub

    ''' <summary>The frequencies tuned from the first time the radio was sent to the given one.</summary>
    Private Function TunedFrom(ByVal radio As StandInRadio, ByVal first As Long) As List(Of Long)
        Dim all As List(Of Long) = Tuned(radio)
        ' Only the first visit counts. With log 14074000, 14101000, 14102000 and first = 14101000
        ' the result is 14101000, 14102000. With no visit the list is empty, which the callers'
        ' earlier WaitFor on Count guards against.
        Dim at As Integer = all.IndexOf(first)
        If at < 0 Then Return New List(Of Long)
        Return all.GetRange(at, all.Count - at)
    End Function

    ''' <summary>
    ''' Band scan from 14.074 MHz in 1 kHz steps: the first two sets are 14.075 and 14.076.
    ''' </summary>
    <Fact>
    Public Sub BandScanStepsTheRadioUpTheBandAndTheButtonStopsIt()
        Using radio As New StandInRadio("icom", "--freq 14074000")
            Dim f As CTR = StartForm()
            Try
                OnLine(f, radio, f.inIcom, 36, "14.074.000")
                Prepare(f, f.inScanBand)
                Assert.Equal("Scan Speed=200 mS", Item(Of MenuItem)(f, "mnuScanSpeed").Text)
                Dim scan As Button = Item(Of Button)(f, "btnCtrlScan")
                scan.PerformClick()
                Assert.Equal("SCAN", scan.Text)
                Assert.Equal(100, Item(Of Timer)(f, "tmrPoll").Interval)
                ' Waiting for three sets makes sure at least the two inspected below exist.
                Assert.True(WaitFor(Function() Tuned(radio).Count >= 3), radio.Log)
                Dim steps As List(Of Long) = Tuned(radio)
                Assert.Equal(14075000L, steps(0))
                Assert.Equal(14076000L, steps(1))
                scan.PerformClick()
                Assert.Equal("Scan", scan.Text)
                ' Stopped, it only echoes the frequency shown: no further step.
                Pump(300)
                ' The highest value is compared rather than the last one, because echoing the
                ' shown frequency after a stop still adds log lines. An unchanged maximum 600 ms
                ' later shows there was no further step up.
                Dim last As Long = Highest(Tuned(radio))
                Pump(600)
                Assert.Equal(last, Highest(Tuned(radio)))
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Choosing the range-edit entry opens the panel and leaves the combo on the plain range scan,
    ''' as the two asserts show.
    ''' </summary>
    <Fact>
    Public Sub RangeScanStepsBetweenTheLimitsSetInItsEditPanelAndStartsAgainAtTheStart()
        Using radio As New StandInRadio("icom", "--freq 14074000")
            Dim f As CTR = StartForm()
            Try
                OnLine(f, radio, f.inIcom, 36, "14.074.000")
                Prepare(f, f.inScanRangeEdit)
                Assert.True(Item(Of Panel)(f, "pnlScanRange").Visible)
                Assert.Equal(f.inScanRange, Item(Of ComboBox)(f, "cboScanType").SelectedIndex)
                ' The GotFocus handlers are called directly to pick which box the keypad fills;
                ' "14.1" then shows as "  14.100.000".
                CallPrivate(f, "txtScanStart_GotFocus", f, EventArgs.Empty)
                KeyIn(f, "14.1")
                CallPrivate(f, "txtScanEnd_GotFocus", f, EventArgs.Empty)
                KeyIn(f, "14.103")
                Assert.Equal("  14.100.000", Item(Of TextBox)(f, "txtScanStart").Text)
                Assert.Equal("  14.103.000", Item(Of TextBox)(f, "txtScanEnd").Text)
                Item(Of Button)(f, "btnScanRangeOK").PerformClick()
                Assert.False(Item(Of Panel)(f, "pnlScanRange").Visible)
                Item(Of Button)(f, "btnCtrlScan").PerformClick()
                Assert.Equal("Scan: 14.100.-14.103.", Item(Of Label)(f, "lblNotes").Text)
                ' Sets logged before the scan first reaches 14.101, such as echoes of 14.074, are
                ' skipped by TunedFrom.
                Assert.True(WaitFor(Function() TunedFrom(radio, 14101000L).Count >= 6), radio.Log)
                Dim steps As List(Of Long) = TunedFrom(radio, 14101000L)
                ' After 14.103, the end limit, the next set is 14.100, the start, and the climb
                ' repeats.
                Assert.Equal(New Long() {14101000L, 14102000L, 14103000L, 14100000L, 14101000L, 14102000L}, steps.GetRange(0, 6).ToArray())
                Item(Of Button)(f, "btnCtrlScan").PerformClick()
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The history is filled through ChkCBOHistory, the same method polling uses, instead of by
    ''' tuning.
    ''' </summary>
    <Fact>
    Public Sub HistoryScanTunesTheRadioToEachHistoryEntryInTurn()
        Using radio As New StandInRadio("icom", "--freq 14074000")
            Dim f As CTR = StartForm()
            Try
                OnLine(f, radio, f.inIcom, 36, "14.074.000")
                ' Polling puts the frequency shown into the history; three of them here.
                For Each shown As String In New String() {"   7.050.000", "  14.200.000", "  21.300.000"}
                    CallPrivate(f, "ChkCBOHistory", shown)
                Next
                Dim history As ComboBox = Item(Of ComboBox)(f, "cboHistory")
                ' At least three, since the history can also hold the frequency polled on-line.
                Assert.True(history.Items.Count >= 3)
                Prepare(f, f.inScanHistory)
                Item(Of Button)(f, "btnCtrlScan").PerformClick()
                Assert.True(WaitFor(Function() TunedFrom(radio, 21300000L).Count >= 4), radio.Log)
                ' Entries are visited newest first, the reverse of the order they went in: 21.3,
                ' 14.2, then 7.05. Waiting for four sets proves the scan wraps.
                Assert.Equal(New Long() {21300000L, 14200000L, 7050000L}, TunedFrom(radio, 21300000L).GetRange(0, 3).ToArray())
                Item(Of Button)(f, "btnCtrlScan").PerformClick()
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Kenwood is given model index -1. The list scan sends each row's frequency and mode in turn,
    ''' wrapping at the end.
    ''' </summary>
    <Fact>
    Public Sub ListScanSendsEachRowOfTheFrequencyListToTheRadioInTurn()
        Using radio As New StandInRadio("kenwood", "--freq 14074000")
            Dim f As CTR = StartForm()
            Try
                OnLine(f, radio, f.inKen, -1, "14.074.000")
                ' Frequencies are given padded, as the list holds them: "   7.060.000".
                FillList(f, New String() {"Net", "   7.060.000", "LSB"}, New String() {"Beacon", "  14.100.000", "CW"}, New String() {"FM", "  29.600.000", "FM"})
                Prepare(f, f.inScanList)
                Item(Of Button)(f, "btnCtrlScan").PerformClick()
                Assert.True(WaitFor(Function() TunedFrom(radio, 14100000L).Count >= 3), radio.Log)
                ' Counted from row 2's frequency, the visits run through row 3 and then wrap to
                ' row 1.
                Assert.Equal(New Long() {14100000L, 29600000L, 7060000L}, TunedFrom(radio, 14100000L).GetRange(0, 3).ToArray())
                ' Row 2's CW mode shows up as mode=3 in the radio's log, so modes are sent with
                ' the frequencies.
                Assert.Contains("mode=3", radio.Log)
                Item(Of Button)(f, "btnCtrlScan").PerformClick()
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Only rows whose name starts with "* " take part in this scan.
    ''' </summary>
    <Fact>
    Public Sub PriorityScanVisitsOnlyTheStarredRows()
        Using radio As New StandInRadio("icom", "--freq 14074000")
            Dim f As CTR = StartForm()
            Try
                OnLine(f, radio, f.inIcom, 36, "14.074.000")
                ' Rows 1 and 3 are starred; row 2 is not.
                FillList(f, New String() {"* Net", "   7.060.000", "LSB"}, New String() {"Beacon", "  14.100.000", "CW"}, New String() {"* FM", "  29.600.000", "FM"})
                Prepare(f, f.inScanListPriority)
                Item(Of Button)(f, "btnCtrlScan").PerformClick()
                Assert.True(WaitFor(Function() TunedFrom(radio, 29600000L).Count >= 4), radio.Log)
                Assert.Equal(New Long() {29600000L, 7060000L, 29600000L, 7060000L}, TunedFrom(radio, 29600000L).GetRange(0, 4).ToArray())
                ' Checked against the whole log, not just from the first starred visit, so 14.1
                ' MHz is never tuned at any point.
                Assert.DoesNotContain(14100000L, Tuned(radio))
                Item(Of Button)(f, "btnCtrlScan").PerformClick()
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Sweeps the scope across a signal spanning three 1 kHz steps, then checks the bar colours,
    ''' Hold, a click that retunes the radio, Zoom and stopping.
    ''' </summary>
    <Fact>
    Public Sub ScopeSweepsAroundTheCentreDrawsTheLevelsHoldsZoomsAndAClickTunesTheRadio()
        Using radio As New StandInRadio("icom", "--freq 14074000 --busy 14076000=9 --busy 14077000=9 --busy 14078000=9")
            Dim f As CTR = StartForm()
            Try
                ' 1 kHz a step; the scope's columns are 3 to a step (unzoomed).
                Item(Of ComboBox)(f, "cboSliderRes").SelectedIndex = 2
                OnLine(f, radio, f.inIcom, 36, "14.074.000")
                ' Choosing Scope leaves the radio where it is.
                Prepare(f, f.inScanScope, 400)
                Pump(300)
                ' Nothing is set on the radio between choosing Scope and pressing the button.
                Assert.Equal(0, Tuned(radio).Count)
                Dim scan As Button = Item(Of Button)(f, "btnCtrlScan")
                Dim pic As PictureBox = Item(Of PictureBox)(f, "picScope")
                Dim bars As ArrayList = CType(GetField(f, "arScope"), ArrayList)
                scan.PerformClick()
                Assert.Equal("SCOPE", scan.Text)
                Assert.True(Item(Of Panel)(f, "pnlScope").Visible)
                ' The sweep centres on the frequency shown when the scope starts.
                Assert.Equal(14074000L, CLng(GetField(f, "lgScopeCenterFreq")))
                ' Column 120 is the centre, 3 columns a step: the signal (S9 from 14.076.000 to
                ' 14.078.000) shows as bars of 10 (S-level + 1) from column 126 on, none before.
                ' (A reading can go missing while the scope steps; the signal spans three steps.)
                Dim first As Integer = -1
                Assert.True(WaitFor(Function()
                                        first = bars.IndexOf(10)
                                        Return first >= 0
                                    End Function, 15000), ScopeSeen(f, bars, radio))
                ' The upper bound 134 is the last column of the 14.078 step (132 to 134). A missed
                ' reading can move the first full bar no further than that.
                Assert.InRange(first, 126, 134)
                Pump(200)
                ' Column 13 is the lowest column the sweep covers;
                ' ScopeColumnsMapToFrequenciesAroundTheCentre maps it to 14.039 MHz.
                For c As Integer = 13 To 125
                    Assert.True(CInt(bars(c)) < 10, "column " & c)
                Next
                Assert.Contains(14076000L, Tuned(radio))
                ' Row y=30 is sampled: the first signal column is blue, while column 121, next to
                ' the centre with no signal, is not.
                Dim shot As New Drawing.Bitmap(pic.Width, pic.Height)
                pic.DrawToBitmap(shot, New Drawing.Rectangle(0, 0, pic.Width, pic.Height))
                Assert.Equal(Drawing.Color.Blue.ToArgb(), shot.GetPixel(first, 30).ToArgb())
                Assert.NotEqual(Drawing.Color.Blue.ToArgb(), shot.GetPixel(121, 30).ToArgb())

                ' After Hold the button reads "^" and the same bar redraws red.
                Item(Of Button)(f, "btnScopeHold").PerformClick()
                Assert.Equal("^", Item(Of Button)(f, "btnScopeHold").Text)
                pic.DrawToBitmap(shot, New Drawing.Rectangle(0, 0, pic.Width, pic.Height))
                Assert.Equal(Drawing.Color.Red.ToArgb(), shot.GetPixel(first, 30).ToArgb())

                ' A click on the signal's bar makes it the centre and tunes the radio there.
                Cursor.Position = pic.PointToScreen(New Drawing.Point(127, 30))
                ' The handler is called with empty EventArgs, so the click point comes from the
                ' cursor placed just before, at column 127. That column lies in the 126 to 128
                ' step, i.e. 14.076.
                CallPrivate(f, "picScope_Click", pic, EventArgs.Empty)
                ' Column 127 is seven columns right of 120, which at three columns a step is two
                ' whole steps: 14.074 + 0.002 = 14.076.
                Assert.Equal(14076000L, CLng(GetField(f, "lgScopeCenterFreq")))
                Assert.Equal("  14.076.000", Item(Of TextBox)(f, "txtFreq").Text)
                Assert.True(WaitFor(Function() radio.State.Contains("freq=14076000 ")), radio.State)
                Assert.True(WaitFor(Function() scan.Text = "Pause"))

                ' Zooming shows "z" and puts the sweep counter back at the centre column 120.
                Item(Of Button)(f, "btnZoom").PerformClick()
                Assert.Equal("z", Item(Of Button)(f, "btnZoom").Text)
                Assert.Equal(120, CInt(GetField(f, "inScopeCntr")))

                ' Stopping hides the scope panel and leaves the radio on the clicked frequency,
                ' not on a swept one.
                scan.PerformClick()
                Assert.Equal("Scan", scan.Text)
                Assert.False(Item(Of Panel)(f, "pnlScope").Visible)
                Assert.True(WaitFor(Function() radio.State.Contains("freq=14076000 ")), radio.State)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' On 20 m the beacon scan sets 14.100 MHz in CW, which the radio reports as mode=3.
    ''' </summary>
    <Fact>
    Public Sub BeaconScanTunesTheBandsBeaconFrequencyInCWAndNamesTheBeaconOnAir()
        Using radio As New StandInRadio("icom", "--freq 14074000")
            Dim f As CTR = StartForm()
            Try
                OnLine(f, radio, f.inIcom, 36, "14.074.000")
                Prepare(f, f.inScanBeacon)
                Dim scan As Button = Item(Of Button)(f, "btnCtrlScan")
                scan.PerformClick()
                Assert.Equal("BECN", scan.Text)
                Assert.True(WaitFor(Function() radio.State.Contains("freq=14100000 mode=3 ")), radio.Log)
                Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text = "  14.100.000"), Item(Of TextBox)(f, "txtFreq").Text)
                Pump(1000)
                Assert.Equal("BECN", scan.Text)
                Dim name As String = Item(Of Label)(f, "lblName").Text
                Dim calls As ArrayList = CType(GetField(f, "beaconCall"), ArrayList)
                ' The first word of lblName must be one of the calls in the form's beaconCall
                ' list.
                Assert.True(calls.Contains(name.Split(" "c)(0)), name)
                ' The note ends in a time slot: a minute of 0 to 2, then tens of seconds of 0 to 5
                ' followed by 0.
                Assert.Matches("^NCDXF/IARU BEACON [0-2]:[0-5]0$", Item(Of Label)(f, "lblNotes").Text)
                scan.PerformClick()
                Assert.Equal("Scan", scan.Text)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' No radio is involved on the cluster side; a local listener plays the node.
    ''' </summary>
    <Fact>
    Public Sub DXClusterScanTunesTheRadioToTheSpotThatComesIn()
        ' The DX-cluster stand-in (issue 7) is not on this branch: the test listens on 127.0.0.1
        ' itself, as a node that takes the connection and sends one spot line.
        Dim node As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ' Port 0 lets the system pick a free port, which is read back from LocalEndpoint.
        node.Start()
        Dim port As Integer = CType(node.LocalEndpoint, Net.IPEndPoint).Port
        Dim peer As Net.Sockets.TcpClient = Nothing
        Using radio As New StandInRadio("icom", "--freq 14074000")
            Dim f As CTR = StartForm()
            Try
                ' The queued answer is what the form's prompt receives when mnuDXClstrAddAdrs asks
                ' for a node address.
                Answers.Enqueue("=127.0.0.1:" & port)
                Item(Of MenuItem)(f, "mnuDXClstrAddAdrs").PerformClick()
                Item(Of CheckBox)(f, "chkDX20").Checked = True
                OnLine(f, radio, f.inIcom, 36, "14.074.000")
                Prepare(f, f.inScanDXClstr)
                Dim scan As Button = Item(Of Button)(f, "btnCtrlScan")
                scan.PerformClick()
                Assert.Equal("DX", scan.Text)
                Assert.True(Item(Of Timer)(f, "tmrSocDX").Enabled)
                Assert.True(Item(Of CheckBox)(f, "chkDXClstrScan4DX").Checked)
                ' AcceptTcpClient blocks until the form connects. The scan is started first with
                ' tmrSocDX enabled, so the connection is already on its way.
                peer = node.AcceptTcpClient()
                ' The spot's frequency is in kHz: 14025.0 becomes a set of 14025000 Hz on the
                ' radio.
                Dim spot() As Byte = Text.Encoding.ASCII.GetBytes("DX de W1AW:      14025.0  JA1ABC       CQ CQ                   1200Z" & vbCrLf)
                peer.GetStream().Write(spot, 0, spot.Length)
                Assert.True(WaitFor(Function() Tuned(radio).Contains(14025000L)), radio.Log)
                ' The spotted call, the word after the frequency, becomes the name shown.
                Assert.Equal("DX: JA1ABC", Item(Of Label)(f, "lblName").Text)
                scan.PerformClick()
                Assert.Equal("Scan", scan.Text)
            Finally
                Finish(f)
                ' The peer and listener are closed after the form, whatever the outcome.
                If peer IsNot Nothing Then peer.Close()
                node.Stop()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Pause on Unsquelch stops at the S5 signal on 14.076, resumes after the 1000 ms pause with
    ''' 14.077, and saves the activity as one new list row. Hold then keeps the scan on the signal.
    ''' </summary>
    <Fact>
    Public Sub ScanMenuPauseOnUnsquelchResumesAfterTheScanPauseSavesTheActivityAndHoldStays()
        Using radio As New StandInRadio("icom", "--freq 14074000 --busy 14076000=5")
            Dim f As CTR = StartForm()
            Try
                OnLine(f, radio, f.inIcom, 36, "14.074.000")
                Prepare(f, f.inScanBand)
                Item(Of MenuItem)(f, "mnuScanPause").PerformClick()
                KeyIn(f, "1000")
                Assert.Equal("Scan Pause=1000 mS", Item(Of MenuItem)(f, "mnuScanPause").Text)
                Item(Of MenuItem)(f, "mnuUnSqPause").PerformClick()
                Assert.True(Item(Of MenuItem)(f, "mnuUnSqPause").Checked)
                Assert.Equal("Pause on Unsquelch", Item(Of MenuItem)(f, "mnuUnSq").Text)
                Item(Of MenuItem)(f, "mnuSaveScanActivity").PerformClick()
                Assert.True(Item(Of MenuItem)(f, "mnuSaveScanActivity").Checked)
                ' The list window is open, to see what the scan saves.
                Item(Of Button)(f, "btnShowList").PerformClick()
                ' The row count is taken before scanning, so the saved row is the one at index
                ' rows.
                Dim rows As Integer = CType(GetField(f, "freqList"), DataTable).Rows.Count

                Dim scan As Button = Item(Of Button)(f, "btnCtrlScan")
                scan.PerformClick()
                ' "Pause" appears on the button while the scan waits on the busy frequency.
                Assert.True(WaitFor(Function() scan.Text = "Pause", 10000), Seen(f, radio))
                Assert.True(radio.State.Contains("freq=14076000 "), radio.State)
                ' Reaching 14.077 shows the scan moved on after the pause.
                Assert.True(WaitFor(Function() Tuned(radio).Contains(14077000L), 10000), Seen(f, radio))
                Dim table As DataTable = CType(GetField(f, "freqList"), DataTable)
                ' Exactly one row is added, with its frequency text in column 2.
                Assert.Equal(rows + 1, table.Rows.Count)
                Assert.Equal("  14.076.000", CStr(table.Rows(rows)(2)))

                ' Hold: back on the busy frequency, the scan stays there while the signal lasts.
                Item(Of MenuItem)(f, "mnuUnSqHold").PerformClick()
                Assert.False(Item(Of MenuItem)(f, "mnuUnSqPause").Checked)
                Assert.Equal("Hold on Unsquelch", Item(Of MenuItem)(f, "mnuUnSq").Text)
                ' 14.075 is one step below the signal, so the next step brings the scan back onto
                ' it.
                TypeFrequency(f, "14.075")
                Assert.True(WaitFor(Function() scan.Text = "Hold", 10000), Seen(f, radio))
                ' 1.5 s is longer than the 1000 ms pause, so a scan still on "Hold" shows it is
                ' not resuming on the timer.
                Pump(1500)
                Assert.True(scan.Text = "Hold", Seen(f, radio))
                Assert.True(radio.State.Contains("freq=14076000 "), radio.State)
                scan.PerformClick()
                Assert.Equal("Scan", scan.Text)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' With no radio on-line, the beacon scan still runs and uses up the demo time, which is not
    ''' reset for the rest of the run.
    ''' </summary>
    <Fact>
    Public Sub OffLineBeaconScanRunsUntilTheDemoTimeLimitThenStopsForTheRestOfTheRun()
        Dim f As CTR = StartForm()
        Try
            ' No OnLine call here, so every tick is an off-line one.
            Prepare(f, f.inScanBeacon)
            Dim scan As Button = Item(Of Button)(f, "btnCtrlScan")
            scan.PerformClick()
            Assert.Equal("BECN", scan.Text)
            Assert.True(Item(Of Timer)(f, "tmrPoll").Enabled)
            ' Off-line the band is the start-up one, below 20 m, so the scan takes 10 m's beacons.
            Assert.Equal("  28.200.000", Item(Of TextBox)(f, "txtFreqScroll").Text)
            ' The beacon scan switches the mode box to CW as well as the frequency.
            Assert.Equal("CW", Item(Of ComboBox)(f, "cboMode").Text)
            Assert.True(WaitFor(Function() Item(Of Label)(f, "lblNotes").Text.StartsWith("NCDXF/IARU BEACON ")))
            ' The demo counts tmrPoll's interval on each off-line tick, up to 150000 ms: near the end.
            Assert.True(WaitFor(Function() CLng(GetField(f, "lnDemoBeaconTime")) > 0))
            ' 149000 leaves 1000 ms before the 150000 ms limit, so the next few ticks end the scan
            ' and raise the prompt.
            SetField(f, "lnDemoBeaconTime", 149000L)
            Assert.True(WaitFor(Function() scan.Text = "Scan"))
            Pump(200)
            Assert.Contains(Prompts, Function(p) p.Contains("limited to 5 minutes of off-line beacon scanning"))
            ' The time is not given back: a new start stops again at the next tick.
            Dim shown As Integer = Prompts.Count
            ' Restarting with the spent counter stops again and adds one more prompt.
            scan.PerformClick()
            Assert.True(WaitFor(Function() scan.Text = "Scan"))
            Assert.True(WaitFor(Function() Prompts.Count > shown))
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the range editor's order check and Cancel, the 100 to 32000 ms bounds on speed and
    ''' pause, the empty keypad entry, and the band scan wrapping at the top of 20 m.
    ''' </summary>
    <Fact>
    Public Sub RangeAndBandLimits()
        Using radio As New StandInRadio("icom", "--freq 14348000")
            Dim f As CTR = StartForm()
            Try
                ' Range edit: the end must be above the start; Cancel puts the old limits back.
                Prepare(f, f.inScanRangeEdit)
                Dim panel As Panel = Item(Of Panel)(f, "pnlScanRange")
                CallPrivate(f, "txtScanEnd_GotFocus", f, EventArgs.Empty)
                ' 6.9 MHz is below the start of 7.000.000, so OK is refused and the panel stays
                ' open.
                KeyIn(f, "6.9")
                Item(Of Button)(f, "btnScanRangeOK").PerformClick()
                Pump(100)
                Assert.Contains("The Scan End freq must be greater than the Scan Start freq.", Prompts(Prompts.Count - 1))
                Assert.True(panel.Visible)
                CallPrivate(f, "txtScanEnd_GotFocus", f, EventArgs.Empty)
                ' 7 equals the start, and the end must be strictly greater, so this is refused
                ' too.
                KeyIn(f, "7")
                Item(Of Button)(f, "btnScanRangeOK").PerformClick()
                Pump(100)
                Assert.True(panel.Visible)
                ' Cancel restores the earlier limits, which these boxes show without the padding
                ' used elsewhere.
                Item(Of Button)(f, "btnScanRangeCancel").PerformClick()
                Assert.False(panel.Visible)
                Assert.Equal("7.000.000", Item(Of TextBox)(f, "txtScanStart").Text)
                Assert.Equal("7.100.000", Item(Of TextBox)(f, "txtScanEnd").Text)

                ' Scan speed and pause take 100 to 32000 ms only.
                Dim shown As Integer = Prompts.Count
                ' 99 is one below the minimum, so the speed stays at 200. Prompts(shown) is the
                ' first prompt raised after the count was taken.
                Prepare(f, f.inScanBand, 99)
                Pump(100)
                Assert.Equal("Scan Speed=200 mS", Item(Of MenuItem)(f, "mnuScanSpeed").Text)
                Assert.Contains("You must enter a scan speed between 100 and 32000 milliseconds.", Prompts(shown))
                Item(Of MenuItem)(f, "mnuScanPause").PerformClick()
                KeyIn(f, "32001")
                Pump(100)
                ' 32001 is one above the maximum, so inScanPause keeps 5000.
                Assert.Equal(5000, f.inScanPause)
                Assert.Contains("You must enter pause value between 100 and 32000 milliseconds.", Prompts(Prompts.Count - 1))
                ' An empty entry is refused too, and the keypad closes.
                Item(Of MenuItem)(f, "mnuScanSpeed").PerformClick()
                ' Only Clear and OK are pressed here, giving an empty entry.
                KeyIn(f, "")
                Pump(100)
                Assert.Equal("Scan Speed=200 mS", Item(Of MenuItem)(f, "mnuScanSpeed").Text)
                Assert.Contains("You must enter a scan speed between 100 and 32000 milliseconds.", Prompts(Prompts.Count - 1))
                Assert.False(Item(Of Panel)(f, "pnlKeyPad").Visible)

                ' Band scan: past the top of the band (20 m: 14.349.000 at 1 kHz a step) it goes
                ' on from the bottom.
                OnLine(f, radio, f.inIcom, 36, "14.348.000")
                ' The scan starts from 14.348 MHz.
                Item(Of Button)(f, "btnCtrlScan").PerformClick()
                Assert.True(WaitFor(Function() Tuned(radio).Count >= 3), Seen(f, radio))
                ' 14.349 is the last step in the band; the next would pass it, so the scan goes to
                ' the bottom at 14.000 and climbs again.
                Assert.Equal(New Long() {14349000L, 14000000L, 14001000L}, Tuned(radio).GetRange(0, 3).ToArray())
                Item(Of Button)(f, "btnCtrlScan").PerformClick()
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The Kenwood half checks the S-meter threshold and Stop on S-Mtr. The Icom half checks Stop
    ''' on Unsquelch.
    ''' </summary>
    <Fact>
    Public Sub SMeterThresholdAndUnsquelchStopTheScan()
        ' Kenwood: the S-meter (0-30, read as half) against the threshold, with Stop on S-Mtr.
        Using radio As New StandInRadio("kenwood", "--freq 14074000 --busy 14076000=5 --busy 14078000=9")
            Dim f As CTR = StartForm()
            Try
                OnLine(f, radio, f.inKen, -1, "14.074.000")
                Prepare(f, f.inScanBand, 400)
                ' The answers are used in order. "=x" is not a number and "=0" is out of range,
                ' and each is followed by "OK" for the warning. That makes two warnings before
                ' "=7" is taken.
                Answers.Enqueue("=x")
                Answers.Enqueue("OK")
                Answers.Enqueue("=0")
                Answers.Enqueue("OK")
                Answers.Enqueue("=7")
                Item(Of MenuItem)(f, "mnuSMtrSet").PerformClick()
                Assert.Equal(2, Prompts.FindAll(Function(p) p.Contains("You must enter an S-Meter value between 1 and 255.")).Count)
                Assert.Equal(7, f.inSMtrThreshold)
                Assert.Equal("S-Mtr>=7", Item(Of MenuItem)(f, "mnuSMtrSet").Text)
                Item(Of MenuItem)(f, "mnuSMtrStop").PerformClick()
                Assert.Equal("Stop on S-Mtr>=7", Item(Of MenuItem)(f, "mnuSMtr").Text)
                Dim scan As Button = Item(Of Button)(f, "btnCtrlScan")
                scan.PerformClick()
                Assert.True(WaitFor(Function() scan.Text = "Scan", 10000), Seen(f, radio))
                Assert.Equal("Stop on S-Mtr>=7", Item(Of Label)(f, "lblNotes").Text)
                Pump(500)
                ' S5 at 14.076.000 is under the threshold; S9 at 14.078.000 stops it there.
                Assert.Equal(New Long() {14076000L, 14077000L, 14078000L}, TunedFrom(radio, 14076000L).GetRange(0, 3).ToArray())
                ' 14.078 is the highest frequency ever set, so the scan went no further after
                ' stopping there.
                Assert.Equal(14078000L, Highest(Tuned(radio)))
            Finally
                Finish(f)
            End Try
        End Using
        ' Icom: its squelch reading (15 01), with Stop on Unsquelch; any signal opens it.
        Using radio As New StandInRadio("icom", "--freq 14074000 --busy 14077000=1")
            ' Even an S1 signal at 14.077 opens the squelch and ends the scan.
            Dim f As CTR = StartForm()
            Try
                OnLine(f, radio, f.inIcom, 36, "14.074.000")
                Prepare(f, f.inScanBand, 400)
                ' Choosing Stop on Unsquelch unchecks Stop on S-Mtr.
                Item(Of MenuItem)(f, "mnuUnSqStop").PerformClick()
                Assert.False(Item(Of MenuItem)(f, "mnuSMtrStop").Checked)
                Dim scan As Button = Item(Of Button)(f, "btnCtrlScan")
                scan.PerformClick()
                Assert.True(WaitFor(Function() scan.Text = "Scan", 10000), Seen(f, radio))
                Assert.Equal("Stop on Unsquelch", Item(Of Label)(f, "lblNotes").Text)
                Pump(500)
                ' The scan set 14.076, found no signal there, and stopped on 14.077.
                Assert.Equal(New Long() {14076000L, 14077000L}, TunedFrom(radio, 14076000L).GetRange(0, 2).ToArray())
                Assert.Equal(14077000L, Highest(Tuned(radio)))
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Each row is (slider resolution index, zoomed, sweep counter, expected frequency). At index 2
    ''' unzoomed, a column's step is its distance from 120 divided by 3 with the fraction dropped:
    ''' 128 gives 8/3 = 2, so 14.076, and 116 gives -4/3 = -1, so 14.073. Zoomed at index 2, the
    ''' step is the distance divided by 9: 138 gives 2 and 137 gives 1.
    ''' </summary>
    <Fact>
    Public Sub ScopeColumnsMapToFrequenciesAroundTheCentre()
        Dim f As CTR = StartForm()
        Try
            Dim res As ComboBox = Item(Of ComboBox)(f, "cboSliderRes")
            Dim zoom As Button = Item(Of Button)(f, "btnZoom")
            SetField(f, "lgScopeCenterFreq", 14074000L)
            ' (step index, zoomed, counter) -> frequency the scope tunes for that column.
            For Each c As Object() In New Object()() {
                    New Object() {2, False, 120, "  14.074.000"}, New Object() {2, False, 126, "  14.076.000"},
                    New Object() {2, False, 128, "  14.076.000"}, New Object() {2, False, 119, "  14.074.000"},
                    New Object() {2, False, 116, "  14.073.000"}, New Object() {2, False, 13, "  14.039.000"},
                    New Object() {2, False, 229, "  14.110.000"}, New Object() {2, True, 138, "  14.076.000"},
                    New Object() {2, True, 137, "  14.075.000"}, New Object() {8, False, 129, "  14.084.000"},
                    New Object() {8, True, 153, "  14.084.000"}, New Object() {0, False, 121, "  14.074.010"}}
                ' The rows share one form, so each setting carries over into the next row unless
                ' that row changes it.
                res.SelectedIndex = CInt(c(0))
                ' The zoom click handler is called only when the button's current state differs
                ' from the row's, since each call toggles it.
                If (zoom.Text = "z") <> CBool(c(1)) Then CallPrivate(f, "btnZoom_Click", zoom, EventArgs.Empty)
                SetField(f, "inScopeCntr", CInt(c(2)))
                ' TxScopeFreq shows the frequency for the current counter on lblName as "Scope: "
                ' followed by the trimmed frequency text.
                CallPrivate(f, "TxScopeFreq")
                Assert.Equal("Scope: " & Trim(CStr(c(3))), Item(Of Label)(f, "lblName").Text)
            Next
        Finally
            CloseForm(f)
        End Try
    End Sub

End Class
