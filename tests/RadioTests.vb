Imports CTR_PC

' Issue 3: the radio over a serial port, against the stand-in radio (stubs/Radio) behind a pty.
Public Class RadioTests

    ''' <summary>
    ''' Puts an Icom on-line at the busy frequency, then checks the display, meter and mode. A
    ''' second On-line click goes off-line, which must close the port and relabel the button. The
    ''' poll speed typed is 200, but the timer is expected at 100 ms, so the form does not copy the
    ''' typed number straight into the interval.
    ''' </summary>
    <Fact>
    Public Sub IcomFrequencyModeAndSMeterFollowTheRadioAndOffLineClosesThePort()
        Using radio As New StandInRadio("icom", "--freq 145980000 --busy 145980000=9")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inIcom, 36, pollSpeed:=200)
                ' This pins what the form makes of a poll speed of 200 typed on the keypad: a
                ' timer interval of 100 ms.
                Assert.Equal(100, Item(Of Timer)(f, "tmrPoll").Interval)
                Assert.Equal("CTR: Icom 7000", Item(Of Label)(f, "lblName").Text)
                ' The display is twelve characters wide, in Hz with dots between the MHz, kHz and
                ' Hz groups, right-aligned. So 145980000 becomes " 145.980.000", with one leading
                ' space where a thousands-of-MHz digit would go.
                AssertShown(f, "txtFreq", " 145.980.000")
                AssertShown(f, "lblSMtr", "S9")
                AssertShown(f, "cboMode", "USB")
                ' COM5 is GoOnline's default port number, the one whose environment variable
                ' points at the pty.
                Assert.Equal("On-line: COM5 at 9600 baud", Item(Of Label)(f, "lblNotes").Text)
                ' The same button toggles, so this click takes the form off-line.
                Item(Of Button)(f, "btnOnLine").PerformClick()
                Assert.False(f.SerialPort.Enabled)
                Assert.Equal("Radio Off-line", Item(Of Button)(f, "btnOnLine").Text)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The same checks for a Kenwood. No model index is passed, and the model name is still checked
    ''' after going on-line.
    ''' </summary>
    <Fact>
    Public Sub KenwoodFrequencyModeSMeterAndModelFollowTheRadio()
        ' Level 12 is three steps above 9, so the meter is expected to read S9+30.
        Using radio As New StandInRadio("kenwood", "--freq 7040000 --busy 7040000=12")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inKen)
                AssertShown(f, "txtFreq", "   7.040.000")
                AssertShown(f, "lblSMtr", "S9+30")
                AssertShown(f, "cboMode", "USB")
                Assert.Equal("CTR: TS-2000", Item(Of Label)(f, "lblName").Text)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The Elecraft family goes through the same on-line path with level 5, which shows plainly as
    ''' S5.
    ''' </summary>
    <Fact>
    Public Sub ElecraftFrequencyModeAndSMeterFollowTheRadio()
        Using radio As New StandInRadio("elecraft", "--freq 3573000 --busy 3573000=5")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inElecraft)
                AssertShown(f, "txtFreq", "   3.573.000")
                AssertShown(f, "lblSMtr", "S5")
                AssertShown(f, "cboMode", "USB")
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A Yaesu needs a model as well as a family, so the FT-817 group index from the form is
    ''' passed.
    ''' </summary>
    <Fact>
    Public Sub YaesuFrequencyModeAndSMeterFollowTheRadio()
        Using radio As New StandInRadio("yaesu", "--freq 145500000 --busy 145500000=7")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inYaesu, f.inYaesu817)
                AssertShown(f, "txtFreq", " 145.500.000")
                AssertShown(f, "lblSMtr", "S7")
                AssertShown(f, "cboMode", "USB")
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TuningByKeypadSlidersCoarseBandSpreadBandAndModeReachesTheRadio()
        Using radio As New StandInRadio("kenwood", "--freq 14074000")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inKen)
                ' Typed in MHz: 14.25 becomes 14250000 Hz.
                TypeFrequency(f, "14.25")
                AssertRadio(radio, "freq=14250000")
                AssertShown(f, "txtFreq", "  14.250.000")
                ' Setting Value moves the frequency as a drag would. On the 1 kHz slider a value
                ' of -1 raises 14.250.000 to 14.251.000, so lower values tune up.
                Item(Of VScrollBar)(f, "vsc1000").Value = -1
                AssertRadio(radio, "freq=14251000")
                ' The sense is the same on the 100 kHz slider: a value of 1 takes 14.251.000 down
                ' to 14.151.000.
                Item(Of VScrollBar)(f, "vsc100k").Value = 1
                AssertRadio(radio, "freq=14151000")
                ' Coarse tuning: the band's low edge plus steps of the slider resolution (1 kHz).
                Item(Of HScrollBar)(f, "hscCoarse").Value = 100
                ' Traced: 100 steps of 1 kHz on 14.000.000 give 14.100.000.
                AssertRadio(radio, "freq=14100000")
                AssertShown(f, "txtFreq", "  14.100.000")
                ' Band spread centres the slider on the frequency; each step is then 1 Hz.
                Item(Of CheckBox)(f, "chkBandSpread").CheckState = CheckState.Checked
                Dim h As HScrollBar = Item(Of HScrollBar)(f, "hscCoarse")
                ' Maximum \ 2 is the centre, whatever the maximum is. Ten steps of 1 Hz above it
                ' give 14.100.010.
                h.Value = h.Maximum \ 2 + 10
                AssertRadio(radio, "freq=14100010")
                ' A band goes to that band's stored frequency and mode (40 m: 7.040 MHz LSB).
                Item(Of ComboBox)(f, "cboBand").SelectedIndex = 7
                ' Both name=value parts must be in the same logged state line for this to pass.
                AssertRadio(radio, "freq=7040000", "mode=1")
                AssertShown(f, "txtFreq", "   7.040.000")
                Item(Of ComboBox)(f, "cboMode").SelectedIndex = 2
                ' Combo index 2 is CW on the form and goes out as mode 3, so the index is not sent
                ' as-is.
                AssertRadio(radio, "mode=3")
                AssertShown(f, "cboMode", "CW")
                ' CWr sends mode 7, and the combo keeps showing it.
                Item(Of ComboBox)(f, "cboMode").SelectedIndex = 3
                ' Checked before the radio's reply, so the combo's own text must already read CWr.
                Assert.Equal("CWr", Item(Of ComboBox)(f, "cboMode").Text)
                AssertRadio(radio, "mode=7")
                ' Above the 12 m band's top (24.990 MHz), and below every band (50 kHz).
                TypeFrequency(f, "24.9995")
                ' 24.9995 MHz is 500 Hz above the 12 m band's top, so it goes out unchanged and
                ' the band combo falls to its general-coverage entry.
                AssertRadio(radio, "freq=24999500")
                AssertShown(f, "cboBand", "Gen2")
                TypeFrequency(f, "0.05")
                ' 0.05 MHz is 50000 Hz. It must still reach the radio even though no band holds
                ' it.
                AssertRadio(radio, "freq=50000")
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub VfoAAndBSwapAndCopyAndLockHoldsTheControls()
        ' The radio starts on 145.5 MHz, which becomes VFO A's frequency once the form reads it.
        Using radio As New StandInRadio("yaesu", "--freq 145500000")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inYaesu, f.inYaesu817)
                Dim vfo As Button = Item(Of Button)(f, "btnVFO")
                Dim ab As Button = Item(Of Button)(f, "btnAB")
                AssertShown(f, "txtFreq", " 145.500.000")
                ' VFO B starts on its own stored frequency (the first band's, 5 MHz).
                vfo.PerformClick()
                ' B's stored frequency goes out on the switch, not A's.
                AssertRadio(radio, "freq=5000000")
                Assert.Equal("VFO-B", vfo.Text)
                TypeFrequency(f, "145.3")
                AssertRadio(radio, "freq=145300000")
                AssertShown(f, "txtFreq", " 145.300.000")
                vfo.PerformClick()
                ' A kept 145.5 MHz while B was retuned, so the two VFOs hold separate frequencies.
                AssertRadio(radio, "freq=145500000")
                Assert.Equal("VFO-A", vfo.Text)
                ' On A the copy button reads B=A: B takes A's frequency and mode.
                Assert.Equal("B=A", ab.Text)
                ' Copies A into B without switching. Only the following VFO click shows B now
                ' holding 145.5 MHz.
                ab.PerformClick()
                vfo.PerformClick()
                AssertRadio(radio, "freq=145500000")
                Assert.Equal("VFO-B", vfo.Text)
                ' Lock holds the tuning controls (and On-line) until it is clicked again.
                Item(Of Button)(f, "btnLock").PerformClick()
                ' The Or makes this pass only if all three controls are disabled.
                Assert.False(vfo.Enabled Or Item(Of HScrollBar)(f, "hscCoarse").Enabled Or Item(Of Button)(f, "btnOnLine").Enabled)
                Item(Of Button)(f, "btnLock").PerformClick()
                ' Only the VFO button and the coarse slider are checked once the lock is released.
                Assert.True(vfo.Enabled And Item(Of HScrollBar)(f, "hscCoarse").Enabled)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub YaesuFmToneTypeDcsAndOffsetReachTheRadio()
        Using radio As New StandInRadio("yaesu", "--freq 145500000")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inYaesu, f.inYaesu817)
                ' On the FT-817 group, combo index 5 goes out as mode 8.
                Item(Of ComboBox)(f, "cboMode").SelectedIndex = 5
                AssertRadio(radio, "mode=8")
                ' The tone-type combo is waited for because it only has to show once the mode is
                ' FM.
                Assert.True(WaitFor(Function() Item(Of ComboBox)(f, "cboToneType").Visible))
                Item(Of ComboBox)(f, "cboToneType").SelectedIndex = 1
                AssertRadio(radio, "tone=tone")
                Item(Of ComboBox)(f, "cboTone").SelectedIndex = 9
                ' Index 9 of the tone list is logged as 88.5.
                AssertRadio(radio, "tone=tone 88.5")
                Item(Of ComboBox)(f, "cboToneType").SelectedIndex = 3
                Item(Of ComboBox)(f, "cboDCS").SelectedIndex = 1
                ' DCS needs both the tone type and a code. The code at index 1 is logged as 023.
                AssertRadio(radio, "tone=dcs", "dcs=023")
                TypeOnKeypad(f, "txtTxOffset_GotFocus", "0.6")
                ' An offset typed in MHz goes out in Hz, and its sign picks the shift: 0.6 gives
                ' plus 600000.
                AssertRadio(radio, "shift=plus", "offset=600000")
                TypeOnKeypad(f, "txtTxOffset_GotFocus", "-1.6")
                ' Traced: -1.6 gives minus, with the magnitude 1600000 Hz.
                AssertRadio(radio, "shift=minus", "offset=1600000")
                ' An offset that cannot be packed (10 Hz) does not hold back the next one.
                TypeOnKeypad(f, "txtTxOffset_GotFocus", "0.00001")
                TypeOnKeypad(f, "txtTxOffset_GotFocus", "0.6")
                AssertRadio(radio, "shift=plus", "offset=600000")
            Finally
                Finish(f)
            End Try
        End Using
        ' The FT-847 takes the DCS code chosen, as the others do.
        Using radio As New StandInRadio("yaesu", "--freq 145500000")
            Dim f As CTR = StartForm()
            Try
                ' The FT-847 is checked on DCS only. Its FM entry is at combo index 8, yet it goes
                ' out as the same mode 8.
                GoOnline(f, radio, f.inYaesu, f.inYaesu847)
                Item(Of ComboBox)(f, "cboMode").SelectedIndex = 8
                AssertRadio(radio, "mode=8")
                Assert.True(WaitFor(Function() Item(Of ComboBox)(f, "cboToneType").Visible))
                Item(Of ComboBox)(f, "cboToneType").SelectedIndex = 3
                Item(Of ComboBox)(f, "cboDCS").SelectedIndex = 1
                AssertRadio(radio, "tone=dcs", "dcs=023")
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub IcomAndKenwoodFmToneAndOffsetReachTheRadio()
        Using radio As New StandInRadio("icom", "--freq 145500000")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inIcom, 36)
                Item(Of ComboBox)(f, "cboMode").SelectedIndex = 5
                ' On an Icom, combo index 5 goes out as mode 5.
                AssertRadio(radio, "mode=5")
                Item(Of ComboBox)(f, "cboToneType").SelectedIndex = 2
                Item(Of ComboBox)(f, "cboTone").SelectedIndex = 9
                ' Tone type 2 is logged as tsql, with the tone itself at index 9, 88.5.
                AssertRadio(radio, "tone=tsql 88.5")
                TypeOnKeypad(f, "txtTxOffset_GotFocus", "0.6")
                AssertRadio(radio, "shift=plus", "offset=600000")
                ' DCS is not sent to an Icom: the program says so and goes back to no tone.
                Answers.Enqueue("OK")
                Item(Of ComboBox)(f, "cboToneType").SelectedIndex = 3
                ' The last prompt shown is the one the DCS choice raised.
                Assert.Contains("DCS coding not currently supported", Prompts(Prompts.Count - 1))
                ' The selection falls back to index 0, so no DCS state is left on the form.
                Assert.Equal(0, Item(Of ComboBox)(f, "cboToneType").SelectedIndex)
            Finally
                Finish(f)
            End Try
        End Using
        Using radio As New StandInRadio("kenwood", "--freq 145500000")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inKen)
                Item(Of ComboBox)(f, "cboMode").SelectedIndex = 4
                ' On a Kenwood, FM is at combo index 4 and goes out as mode 4.
                AssertRadio(radio, "mode=4")
                Item(Of ComboBox)(f, "cboToneType").SelectedIndex = 1
                Item(Of ComboBox)(f, "cboTone").SelectedIndex = 8
                AssertRadio(radio, "tone=tone", "tone#=8")
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PttBySoftwareAndByRtsAndTheTimeOutDropsIt()
        ' Software PTT is checked, then the time-out, then hardware PTT on the RTS line.
        Using radio As New StandInRadio("kenwood", "--freq 14074000")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inKen)
                Dim onLine As Button = Item(Of Button)(f, "btnOnLine")
                Dim ptt As Button = Item(Of Button)(f, "btnPTT")
                ' The PTT kind is chosen off-line.
                onLine.PerformClick()
                Item(Of MenuItem)(f, "mnuSoftwarePTT").PerformClick()
                onLine.PerformClick()
                Assert.True(WaitFor(Function() ptt.Visible))
                ptt.PerformClick()
                AssertRadio(radio, "ptt=on")
                ' While keyed, the button shows the time-out left, 120 s here before it is
                ' changed.
                Assert.StartsWith("PTT |120s|", ptt.Text)
                ptt.PerformClick()
                AssertRadio(radio, "ptt=off")
                Assert.Equal("PTT", ptt.Text)
                ' Time-out 10 s (the least the keypad takes): PTT drops by itself.
                Item(Of MenuItem)(f, "mnuPTTTimeout").PerformClick()
                Item(Of Button)(f, "btnClr").PerformClick()
                Item(Of Button)(f, "btn1").PerformClick()
                Item(Of Button)(f, "btn0").PerformClick()
                Item(Of Button)(f, "btnOK").PerformClick()
                ' The keypad's 10 is taken in seconds and kept in milliseconds.
                Assert.Equal(10000, f.inPTTTimeoutMax)
                ptt.PerformClick()
                AssertRadio(radio, "ptt=on")
                ' PTT must drop by itself, with no second click, within the wait given here.
                Assert.True(WaitFor(Function() ptt.Text = "PTT", 10000), ptt.Text)
                AssertRadio(radio, "ptt=off")
                ' Hardware PTT is the port's RTS line (a pty has none: the port keeps the state).
                onLine.PerformClick()
                Item(Of MenuItem)(f, "mnuHardwarePTT").PerformClick()
                onLine.PerformClick()
                Assert.True(WaitFor(Function() ptt.Visible))
                ptt.PerformClick()
                ' With hardware PTT nothing is logged by the radio. The port's RTS state is what
                ' is checked.
                Assert.True(f.SerialPort.RTS)
                Assert.StartsWith("PTT |", ptt.Text)
                ptt.PerformClick()
                ' A second click must clear RTS again.
                Assert.False(f.SerialPort.RTS)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FrequencyHistoryAndMemoryBarStoreAndRecall()
        ' History list and memory bar on an Icom at 14.074 MHz.
        Using radio As New StandInRadio("icom", "--freq 14074000")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inIcom, 36)
                Dim history As ComboBox = Item(Of ComboBox)(f, "cboHistory")
                ' The frequency shown goes into the history after a while (about 2 s here).
                Assert.True(WaitFor(Function() CStr(history.Items(0)).StartsWith("  14.074.000")))
                TypeFrequency(f, "7.04")
                AssertRadio(radio, "freq=7040000")
                ' A new frequency adds an entry at the top and pushes the older one down.
                Assert.True(WaitFor(Function() history.Items.Count = 2))
                Assert.StartsWith("   7.040.000", CStr(history.Items(0)))
                Assert.StartsWith("  14.074.000", CStr(history.Items(1)))
                ' Choosing an old entry tunes the radio back to it.
                history.SelectedIndex = 1
                AssertRadio(radio, "freq=14074000")
                ' Memory bar: button 2's top-left corner stores the frequency shown (through the
                ' keypad's OK); button 3's bottom-right corner stores one typed on the keypad.
                Item(Of Button)(f, "btnBtnBar").PerformClick()
                Dim bar As PictureBox = Item(Of PictureBox)(f, "picBtnBar")
                Assert.True(bar.Visible)
                AssertShown(f, "txtFreq", "  14.074.000")
                ' Mouse-up at x 40, y 5 lands in button 2's top-left corner. That opens the keypad
                ' with the shown frequency, which the next OK stores.
                CallPrivate(bar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 40, 5, 0))
                Item(Of Button)(f, "btnOK").PerformClick()
                ' At x 105, y 30, the bottom-right corner of button 3, the keypad opens for a
                ' frequency to be typed. The keys below give 21.2 MHz.
                CallPrivate(bar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 105, 30, 0))
                Item(Of Button)(f, "btnClr").PerformClick()
                For Each key As String In New String() {"2", "1", "dot", "2"}
                    Item(Of Button)(f, If(key = "dot", "btnDot", "btn" & key)).PerformClick()
                Next
                Item(Of Button)(f, "btnOK").PerformClick()
                ' Storing into a button does not retune: the radio is still on 14.074 MHz.
                AssertRadio(radio, "freq=14074000")
                ' A plain click on a button tunes to what it holds.
                CallPrivate(bar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 90, 15, 0))
                AssertRadio(radio, "freq=21200000")
                ' x 55 is back on button 2, which holds 14.074 MHz from the first store.
                CallPrivate(bar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 55, 15, 0))
                AssertRadio(radio, "freq=14074000")
                AssertShown(f, "txtFreq", "  14.074.000")
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BluetoothModuleSetUpSendsTheAtStringsOfTheModuleType()
        ' Bluetooth set-up strings, first as the port opens, then from the Bluetooth panel for two
        ' module types.
        Using radio As New StandInRadio("yaesu", "--freq 145500000")
            Dim f As CTR = StartForm()
            Try
                ' A BlueRadios module is set to the port's baud rate as the port opens; the radio
                ' skips the AT text and still answers.
                Item(Of ComboBox)(f, "cboBTType").SelectedIndex = 1
                GoOnline(f, radio, f.inYaesu, f.inYaesu817)
                AssertShown(f, "txtFreq", " 145.500.000")
                ' Each string is matched with the quotes around it as logged, so only a whole
                ' logged string matches, not part of a longer one.
                For Each at As String In New String() {"""+++.""", """ATSW20,39,0,1,0.""", """ATSW24,2,0,0,0.""", """ATMD."""}
                    AssertLogged(radio, at)
                Next
                ' The panel is used off-line: this click takes the form off-line.
                Item(Of Button)(f, "btnOnLine").PerformClick()
                ' Bluetooth panel: name, baud, transmit power and power use, Save to Flash.
                Item(Of MenuItem)(f, "mnuBluetooth").PerformClick()
                Assert.True(Item(Of Panel)(f, "pnlBluetooth").Visible)
                Item(Of TextBox)(f, "txtBlueName").Text = "CTR1"
                Item(Of ComboBox)(f, "cboBlueBaud").SelectedIndex = 4
                Item(Of ComboBox)(f, "cboBlueTxPwr").SelectedIndex = 1
                Item(Of ComboBox)(f, "cboBluePower").SelectedIndex = 2
                Answers.Enqueue("OK")
                ' The OK queued above answers the message that Save raises when it finishes.
                Item(Of Button)(f, "btnBlueSave").PerformClick()
                For Each at As String In New String() {"""ATSN,CTR1.""", """ATSPF,15,+.""", """ATSW20,39,0,1,1.""", """ATSW21,4096,18,4096,18.""", """ATURST."""}
                    AssertLogged(radio, at)
                Next
                Assert.Contains("Property Update Complete", Prompts(Prompts.Count - 1))
                ' After Save the port is closed.
                Assert.False(f.SerialPort.Enabled)
                ' A Roving Networks module has its own commands; the menu then shows its new rate.
                Item(Of ComboBox)(f, "cboBTType").SelectedIndex = 2
                Item(Of MenuItem)(f, "mnuBluetooth").PerformClick()
                Item(Of TextBox)(f, "txtBlueName").Text = "CTR2"
                ' Baud index 3 is logged as SU,19 for this module. The menu and the port are then
                ' expected at 19200.
                Item(Of ComboBox)(f, "cboBlueBaud").SelectedIndex = 3
                Answers.Enqueue("OK")
                Item(Of Button)(f, "btnBlueSave").PerformClick()
                For Each at As String In New String() {"""$$$ST,255.""", """SN,CTR2.""", """SU,19.""", """R,1."""}
                    AssertLogged(radio, at)
                Next
                Assert.Equal("Baud = 19200", Item(Of MenuItem)(f, "mnuBaud").Text)
                ' The port itself is reopened at the module's new rate, not only the menu text.
                Assert.Equal(19200, f.SerialPort.BaudRate)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub RadioDiagnosticsListWhatGoesToAndComesFromTheRadio()
        ' The diagnostics list records each frame sent and received, with hex bytes each followed
        ' by a space.
        Using radio As New StandInRadio("icom", "--freq 7040000 --busy 7040000=9")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inIcom, 36)
                Item(Of MenuItem)(f, "mnuRadioDiagnostics").PerformClick()
                Dim log As ListBox = Item(Of ListBox)(f, "lstLog")
                ' Each check waits until some entry equals the whole line, so a partial match does
                ' not count.
                Dim has As Func(Of String, Boolean) = Function(t) WaitFor(Function() log.Items.Cast(Of Object)().Any(Function(o) CStr(o) = t))
                Assert.True(has("Tx: FE FE 70 E0 03 FD "))
                Assert.True(has("Rx FREQ: FE FE E0 70 03 00 00 04 07 00 FD "))
                Assert.True(has("Tx: FE FE 70 E0 15 02 FD "))
                ' Bytes 01 21 read as 121 on the Icom meter scale, which maps to 9, the busy level
                ' given.
                Assert.True(has("Rx SMTR: FE FE E0 70 15 02 01 21 FD "))
                ' The model request waits for its reply.
                CallPrivate(f, "InitializeRadio")
                Assert.Contains("Rx MODEL: FE FE E0 70 19 70 FD ", log.Items.Cast(Of Object)().Select(Function(o) CStr(o)))
                ' The second click turns the list off. Its count must stay unchanged across 600 ms
                ' of polling.
                Item(Of MenuItem)(f, "mnuRadioDiagnostics").PerformClick()
                Dim n As Integer = log.Items.Count
                Pump(600)
                Assert.Equal(n, log.Items.Count)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub IcomRepliesReachTheDiagnosticsListAndTheDisplayWithTheDxClusterWindowShown()
        ' With the DX cluster window shown and diagnostics on before going on-line, replies must
        ' still reach both the list and the display.
        Using radio As New StandInRadio("icom", "--civ4 --freq 7074000")
            Dim f As CTR = StartForm()
            Try
                Item(Of MenuItem)(f, "mnuShowDX").PerformClick()
                Item(Of MenuItem)(f, "mnuRadioDiagnostics").PerformClick()
                ' Model 17 is used with --civ4, and the reply's address byte is then 04 instead of
                ' 70.
                GoOnline(f, radio, f.inIcom, 17)
                AssertShown(f, "txtFreq", "   7.074.000")
                Dim log As ListBox = Item(Of ListBox)(f, "lstLog")
                ' Four BCD bytes, 00 40 07 07 with the least significant first, read 7.074.000,
                ' matching the display checked above.
                Assert.True(WaitFor(Function() log.Items.Cast(Of Object)().Any(Function(o) CStr(o) = "Rx FREQ: FE FE E0 04 03 00 40 07 07 FD ")))
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub VoiceReadOutPlaysTheFrequencyAndModeInOrder()
        ' WavTap turns the program's WAV files into pipes, so the order in which they are opened
        ' can be read back.
        Using radio As New StandInRadio("kenwood", "--freq 14074000"), wav As New WavTap()
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inKen)
                AssertShown(f, "cboMode", "USB")
                ' Pointing the root path at the tap's folder makes the player open the pipes
                ' instead of the files.
                f.stRootPath = wav.Dir
                ' Take clears whatever was opened before, so the next Take holds only this
                ' read-out.
                wav.Take()
                Item(Of Button)(f, "btnPlayWav").PerformClick()
                ' 14074000 is read as "14.074" digit by digit, then a pause and the mode name.
                Assert.Equal("1 4 Point 0 7 4 Pause USB", wav.Take())
                ' Auto-announce reads out a new frequency once the display has settled on it.
                Item(Of MenuItem)(f, "mnuAutoAnnounce").PerformClick()
                TypeFrequency(f, "7.04")
                ' WaitFor is needed because the announcement only comes once the display has
                ' settled.
                Assert.True(WaitFor(Function() wav.Take() = "7 Point 0 4 Pause USB"))
                ' Announce-call spells the call of a DX spot chosen in the DX list.
                Item(Of MenuItem)(f, "mnuAnnounceCall").PerformClick()
                Dim log As ListBox = Item(Of ListBox)(f, "lstLog")
                ' The spot line is added straight to the list, and selecting it triggers the
                ' read-out of its call.
                log.Items.Add("DX de N0XX:  14025.0  K1ABC  CQ")
                log.SelectedIndex = log.Items.Count - 1
                ' No wait here, so the call must have been read out while the selection was
                ' handled.
                Assert.Equal("Pause K 1 A B C Pause", wav.Take())
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Ft847VfoModeReadsAndTunesTheSatelliteVfos()
        ' The radio starts on 145.9 MHz, the Main VFO's frequency in satellite mode.
        Using radio As New StandInRadio("yaesu", "--freq 145900000")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inYaesu, f.inYaesu847)
                Dim chk As CheckBox = Item(Of CheckBox)(f, "chkVFOMode")
                Dim sel As ComboBox = Item(Of ComboBox)(f, "cboVFOMode")
                Assert.True(chk.Visible)
                ' The VFO choice stays disabled until satellite mode is checked.
                Assert.False(sel.Enabled)
                chk.CheckState = CheckState.Checked
                AssertLogged(radio, "satellite mode on")
                Assert.True(sel.Enabled)
                ' S-Rx: the sat RX VFO is read and tuned (opcodes 13 and 11 hex), Main stays put.
                sel.SelectedIndex = 1
                TypeFrequency(f, "435.8")
                AssertRadio(radio, "vfo=B", "freq=435800000")
                AssertShown(f, "txtFreq", " 435.800.000")
                sel.SelectedIndex = 0
                ' Going back to index 0 shows Main unchanged at 145.9 MHz.
                AssertShown(f, "txtFreq", " 145.900.000")
                chk.CheckState = CheckState.Unchecked
                AssertLogged(radio, "satellite mode off")
                Assert.False(sel.Enabled)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ' The rules below are fed to the reply decoder as the serial reader hands them on.
    Private Shared Sub Reply(ByVal f As CTR, ByVal rxType As String, ByVal ParamArray bytes() As Integer)
        ' For a Yaesu each byte is passed as two hex digits (01 40 becomes "0140"); for the others
        ' each byte becomes one character. The radio combo must be set before calling.
        Dim s As String = ""
        For Each b As Integer In bytes
            s &= If(Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inYaesu, b.ToString("X2"), Chr(b))
        Next
        ' The buffer and the reply type are set as the serial reader would set them, then the
        ' decoder is called with no port involved.
        f.stRxBuff = s
        f.stRxType = rxType
        CallPrivate(f, "DecodeRxData1")
    End Sub

    Private Shared Sub ReplyText(ByVal f As CTR, ByVal rxType As String, ByVal text As String)
        ' Kenwood and Elecraft replies are text, so they go in unchanged.
        f.stRxBuff = text
        f.stRxType = rxType
        CallPrivate(f, "DecodeRxData1")
    End Sub

    <Fact>
    Public Sub IcomBcdFrequencyAndModeDecoding()
        ' Decoding only: no radio or port, with replies fed straight to the decoder.
        Dim f As CTR = StartForm()
        Try
            Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inIcom
            Dim freq As TextBox = Item(Of TextBox)(f, "txtFreq")
            ' Five BCD bytes, least significant first; a leading zero digit is blanked.
            Reply(f, "", &HFE, &HFE, &HE0, &H70, 3, &H0, &H0, &H52, &H46, &H1, &HFD)
            Assert.Equal(" 146.520.000", freq.Text)
            ' 56 34 12 96 12 reversed read 1296123456, which fills all twelve places with no
            ' blank.
            Reply(f, "", &HFE, &HFE, &HE0, &H70, 3, &H56, &H34, &H12, &H96, &H12, &HFD)
            Assert.Equal("1296.123.456", freq.Text)
            ' 90 78 56 03 00 reversed read 0003567890, so three places are blanked.
            Reply(f, "", &HFE, &HFE, &HE0, &H70, 3, &H90, &H78, &H56, &H3, &H0, &HFD)
            Assert.Equal("   3.567.890", freq.Text)
            ' Four bytes (IC-731/735): no hundreds-of-MHz byte.
            Reply(f, "", &HFE, &HFE, &HE0, &H70, 3, &H0, &H50, &H14, &H7, &HFD)
            Assert.Equal("   7.145.000", freq.Text)
            ' A frame too short for a frequency leaves the display alone.
            Reply(f, "", &HFE, &HFE, &HE0, &H70, 3, &H0, &HFD)
            Assert.Equal("   7.145.000", freq.Text)
            ' Mode byte of a 04 reply, filter byte after it.
            Dim modes() As String = {"LSB", "USB", "AM", "CW", "RTTY", "FM", "FM", "CWr", "RTTYr"}
            For m As Integer = 0 To 8
                Reply(f, "", &HFE, &HFE, &HE0, &H70, 4, m, 1, &HFD)
                Assert.Equal(modes(m), Item(Of ComboBox)(f, "cboMode").Text)
            Next
            ' An unknown mode keeps the last one.
            Reply(f, "", &HFE, &HFE, &HE0, &H70, 4, &H17, 1, &HFD)
            Assert.Equal("RTTYr", Item(Of ComboBox)(f, "cboMode").Text)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub KenwoodIfFrameAndFaReplyDecoding()
        ' Kenwood text replies fed straight to the decoder, with the frequency and model read from
        ' fixed places.
        Dim f As CTR = StartForm()
        Try
            Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inKen
            Dim freq As TextBox = Item(Of TextBox)(f, "txtFreq")
            ' IF: 11 frequency digits from position 3, the mode digit at position 30, 38 long.
            ReplyText(f, "FREQ", "IF00014074560" & "0000+00000000000" & "3" & "0000000;")
            Assert.Equal("  14.074.560", freq.Text)
            Assert.Equal("CW", Item(Of ComboBox)(f, "cboMode").Text)
            ReplyText(f, "FREQ", "IF00432100000" & "0000+00000000000" & "4" & "0000000;")
            Assert.Equal(" 432.100.000", freq.Text)
            Assert.Equal("FM", Item(Of ComboBox)(f, "cboMode").Text)
            ' 7 reads as the list's CWr, the entry whose index sends 7.
            Dim modes() As String = {"LSB", "USB", "CW", "FM", "AM", "FSK", "CWr"}
            For m As Integer = 1 To 7
                ReplyText(f, "FREQ", "IF00007040000" & "0000+00000000000" & m & "0000000;")
                Assert.Equal(modes(m - 1), Item(Of ComboBox)(f, "cboMode").Text)
            Next
            ' The FA reply after a set carries the frequency only; the mode stays.
            ReplyText(f, "FREQ", "FA00001838000;")
            Assert.Equal("   1.838.000", freq.Text)
            Assert.Equal("CWr", Item(Of ComboBox)(f, "cboMode").Text)
            ' Too short to hold a frequency: ignored.
            ReplyText(f, "FREQ", "FA0000183;")
            Assert.Equal("   1.838.000", freq.Text)
            ' ID: three digits name the model.
            ReplyText(f, "MODEL", "ID019;")
            ' ID019 gives the name TS-2000. Another three-digit ID such as 005 gives TS- plus the
            ' digits.
            Assert.Equal("CTR: TS-2000", Item(Of Label)(f, "lblName").Text)
            ReplyText(f, "MODEL", "ID005;")
            Assert.Equal("CTR: TS-005", Item(Of Label)(f, "lblName").Text)
            ' A short one names no model.
            ReplyText(f, "MODEL", "ID19;")
            Assert.Equal("CTR: TS-005", Item(Of Label)(f, "lblName").Text)
            ' The buffer is emptied even for a reply that was ignored.
            Assert.Equal("", f.stRxBuff)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub YaesuFrequencyAndModeBytesBothWays()
        Using radio As New StandInRadio("yaesu", "--freq 7040000")
            Dim f As CTR = StartForm()
            Try
                Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inYaesu
                Item(Of ComboBox)(f, "cboModel").SelectedIndex = f.inYaesu817
                Dim freq As TextBox = Item(Of TextBox)(f, "txtFreq")
                ' Four BCD bytes in 10 Hz, most significant first, then the mode byte.
                Reply(f, "FREQ", &H1, &H40, &H74, &H56, &H1)
                Assert.Equal("  14.074.560", freq.Text)
                Assert.Equal("USB", Item(Of ComboBox)(f, "cboMode").Text)
                ' 43 21 00 00 gives 432100000 Hz. Mode &H88 reads as FM with Narrow shown, while
                ' &H08 alone (in the loop below) is FM without it.
                Reply(f, "FREQ", &H43, &H21, &H0, &H0, &H88)
                Assert.Equal(" 432.100.000", freq.Text)
                Assert.Equal("FM", Item(Of ComboBox)(f, "cboMode").Text)
                Assert.True(Item(Of Label)(f, "lblNarrow").Visible)
                ' Codes 6 and 8 both read as FM, and none of them shows Narrow.
                Dim codes() As Integer = {0, 1, 2, 3, 4, 6, 8, &HA, &HC}
                Dim modes() As String = {"LSB", "USB", "CW", "CWr", "AM", "FM", "FM", "Dig", "Pkt"}
                For i As Integer = 0 To codes.Length - 1
                    Reply(f, "FREQ", &H0, &H70, &H40, &H0, codes(i))
                    Assert.Equal(modes(i), Item(Of ComboBox)(f, "cboMode").Text)
                    Assert.False(Item(Of Label)(f, "lblNarrow").Visible)
                Next
                ' A reply of the wrong length is not a frequency.
                Reply(f, "FREQ", &H14, &H50, &H0, &H1)
                ' The display still holds 7.040.000 from the loop's last reply, 00 70 40 00.
                Assert.Equal("   7.040.000", freq.Text)
                ' The other way: the set command's bytes as the radio reads them.
                GoOnline(f, radio, f.inYaesu, f.inYaesu817)
                TypeFrequency(f, "432.12345")
                ' 432.12345 MHz goes out as 432123450 Hz, a whole number of tens of Hz.
                AssertRadio(radio, "freq=432123450")
                TypeFrequency(f, "0.475")
                ' 0.475 MHz goes out as 475000 Hz.
                AssertRadio(radio, "freq=475000")
                Item(Of ComboBox)(f, "cboMode").SelectedIndex = 6
                AssertRadio(radio, "mode=A")
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Ft1000ModeComboKeepsTheModeChosen()
        Dim f As CTR = StartForm()
        Try
            Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inYaesu
            Item(Of ComboBox)(f, "cboModel").SelectedIndex = f.inYaesu1000
            ' The stand-in does not answer an FT-1000: the form is put on-line without a port.
            f.boOnLine = True
            ' From USB to Pktf, the last entry, which sends mode byte 11.
            Item(Of ComboBox)(f, "cboMode").SelectedIndex = 1
            ' Changing from USB to the last entry checks that the combo keeps the index chosen.
            Item(Of ComboBox)(f, "cboMode").SelectedIndex = 10
            Assert.Equal("Pktf", Item(Of ComboBox)(f, "cboMode").Text)
        Finally
            ' boOnLine is set back before closing, so the form is not left on-line.
            f.boOnLine = False
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub SMeterScalesOfEachFamily()
        Dim f As CTR = StartForm()
        Try
            Dim meter As ProgressBar = Item(Of ProgressBar)(f, "prgSMtr")
            Dim label As Label = Item(Of Label)(f, "lblSMtr")
            ' Icom: hundreds in the first byte, BCD tens and ones in the second (0-255).
            Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inIcom
            ' Each row is hundreds byte, BCD tens-and-ones byte, and the meter value expected. So
            ' 0/17 gives 0, 0/18 gives 1, 1/21 (121) gives 9, and 2/41 (241) gives 15. At 2/55
            ' (255) it stays at 15.
            Dim icom(,) As Integer = {{0, &H0, 0}, {0, &H17, 0}, {0, &H18, 1}, {1, &H20, 8}, {1, &H21, 9}, {2, &H40, 14}, {2, &H41, 15}, {2, &H55, 15}}
            For i As Integer = 0 To icom.GetUpperBound(0)
                Reply(f, "", &HFE, &HFE, &HE0, &H70, &H15, 2, icom(i, 0), icom(i, 1), &HFD)
                Assert.Equal(icom(i, 2), meter.Value)
            Next
            ' The last reading, 255, shows S9+60 on a red background.
            Assert.Equal("S9+60", label.Text)
            Assert.Equal(Drawing.Color.Red, label.BackColor)
            ' A squelch frame is not a meter reading.
            Reply(f, "", &HFE, &HFE, &HE0, &H70, &H15, 1, 1, &HFD)
            Assert.Equal(15, meter.Value)
            ' Kenwood and Elecraft: 0-30, halved; the TS-2000 answers SM0 with one digit more.
            Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inKen
            ' SM0 then 018 reads 18, halved to 9, showing S9 on a light grey background.
            ReplyText(f, "SMTR", "SM0018;")
            Assert.Equal(9, meter.Value)
            Assert.Equal("S9", label.Text)
            Assert.Equal(Drawing.Color.LightGray, label.BackColor)
            ' The TS-2000's longer reply, 030, reads 30, halved to 15.
            ReplyText(f, "SMTR", "SM00030;")
            Assert.Equal(15, meter.Value)
            ' Without the closing ";" the reply is ignored, and the meter stays at 15.
            ReplyText(f, "SMTR", "SM0018")
            Assert.Equal(15, meter.Value)
            ' Yaesu FT-817 group: the low four bits; FT-847: the low five, halved.
            Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inYaesu
            Item(Of ComboBox)(f, "cboModel").SelectedIndex = f.inYaesu817
            ' &H87 has low four bits 7, so the meter shows S7.
            Reply(f, "SMTR", &H87)
            Assert.Equal(7, meter.Value)
            Assert.Equal("S7", label.Text)
            ' &H1C has low four bits 12, so the meter shows S9+30.
            Reply(f, "SMTR", &H1C)
            Assert.Equal(12, meter.Value)
            Assert.Equal("S9+30", label.Text)
            Item(Of ComboBox)(f, "cboModel").SelectedIndex = f.inYaesu847
            ' On the FT-847, &H1F has low five bits 31, halved to 15 with the half dropped.
            Reply(f, "SMTR", &H1F)
            Assert.Equal(15, meter.Value)
        Finally
            CloseForm(f)
        End Try
    End Sub

End Class
