Imports CTR_PC

' Issue 3: the radio over a serial port, against the stand-in radio (stubs/Radio) behind a pty.
Public Class RadioTests

    <Fact>
    Public Sub IcomFrequencyModeAndSMeterFollowTheRadioAndOffLineClosesThePort()
        Using radio As New StandInRadio("icom", "--freq 7040000 --busy 7040000=9")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inIcom, 36)
                Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text = "   7.040.000"), Item(Of TextBox)(f, "txtFreq").Text & vbLf & radio.Log & vbLf & String.Join(vbLf, Prompts))
                Assert.True(WaitFor(Function() Item(Of Label)(f, "lblSMtr").Text = "S9"), radio.Log)
                Assert.True(WaitFor(Function() Item(Of ComboBox)(f, "cboMode").Text = "USB"), Item(Of ComboBox)(f, "cboMode").Text)
            Finally
                Finish(f)
            End Try
            Assert.False(f.SerialPort.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub KenwoodFrequencyModeSMeterAndModelFollowTheRadio()
        Using radio As New StandInRadio("kenwood", "--freq 7040000 --busy 7040000=12")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inKen)
                Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text = "   7.040.000"), Item(Of TextBox)(f, "txtFreq").Text & vbLf & radio.Log)
                Assert.True(WaitFor(Function() Item(Of Label)(f, "lblSMtr").Text = "S9+30"), Item(Of Label)(f, "lblSMtr").Text & vbLf & radio.Log)
                Assert.True(WaitFor(Function() Item(Of ComboBox)(f, "cboMode").Text = "USB"), Item(Of ComboBox)(f, "cboMode").Text)
                Assert.Equal("CTR: TS-2000", Item(Of Label)(f, "lblName").Text)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ElecraftFrequencyModeAndSMeterFollowTheRadio()
        Using radio As New StandInRadio("elecraft", "--freq 3573000 --busy 3573000=5")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inElecraft)
                Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text = "   3.573.000"), Item(Of TextBox)(f, "txtFreq").Text & vbLf & radio.Log)
                Assert.True(WaitFor(Function() Item(Of Label)(f, "lblSMtr").Text = "S5"), Item(Of Label)(f, "lblSMtr").Text & vbLf & radio.Log)
                Assert.True(WaitFor(Function() Item(Of ComboBox)(f, "cboMode").Text = "USB"), Item(Of ComboBox)(f, "cboMode").Text)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub YaesuFrequencyModeAndSMeterFollowTheRadio()
        Using radio As New StandInRadio("yaesu", "--freq 145500000 --busy 145500000=7")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inYaesu, f.inYaesu817)
                Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text = " 145.500.000"), Item(Of TextBox)(f, "txtFreq").Text & vbLf & radio.Log)
                Assert.True(WaitFor(Function() Item(Of Label)(f, "lblSMtr").Text = "S7"), Item(Of Label)(f, "lblSMtr").Text & vbLf & radio.Log)
                Assert.True(WaitFor(Function() Item(Of ComboBox)(f, "cboMode").Text = "USB"), Item(Of ComboBox)(f, "cboMode").Text)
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
                TypeFrequency(f, "14.25")
                AssertRadio(radio, "freq=14250000")
                AssertShown(f, "txtFreq", "  14.250.000")
                Item(Of VScrollBar)(f, "vsc1000").Value = -1
                AssertRadio(radio, "freq=14251000")
                Item(Of VScrollBar)(f, "vsc100k").Value = 1
                AssertRadio(radio, "freq=14151000")
                ' Coarse tuning: the band's low edge plus steps of the slider resolution (1 kHz).
                Item(Of HScrollBar)(f, "hscCoarse").Value = 100
                AssertRadio(radio, "freq=14100000")
                AssertShown(f, "txtFreq", "  14.100.000")
                ' Band spread centres the slider on the frequency; each step is then 1 Hz.
                Item(Of CheckBox)(f, "chkBandSpread").CheckState = CheckState.Checked
                Dim h As HScrollBar = Item(Of HScrollBar)(f, "hscCoarse")
                h.Value = h.Maximum \ 2 + 10
                AssertRadio(radio, "freq=14100010")
                ' A band goes to that band's stored frequency and mode (40 m: 7.040 MHz LSB).
                Item(Of ComboBox)(f, "cboBand").SelectedIndex = 7
                AssertRadio(radio, "freq=7040000", "mode=1")
                AssertShown(f, "txtFreq", "   7.040.000")
                Item(Of ComboBox)(f, "cboMode").SelectedIndex = 2
                AssertRadio(radio, "mode=3")
                AssertShown(f, "cboMode", "CW")
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub VfoAAndBSwapAndCopyAndLockHoldsTheControls()
        Using radio As New StandInRadio("yaesu", "--freq 145500000")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inYaesu, f.inYaesu817)
                Dim vfo As Button = Item(Of Button)(f, "btnVFO")
                Dim ab As Button = Item(Of Button)(f, "btnAB")
                AssertShown(f, "txtFreq", " 145.500.000")
                ' VFO B starts on its own stored frequency (the first band's, 5 MHz).
                vfo.PerformClick()
                AssertRadio(radio, "freq=5000000")
                Assert.Equal("VFO-B", vfo.Text)
                TypeFrequency(f, "145.3")
                AssertRadio(radio, "freq=145300000")
                AssertShown(f, "txtFreq", " 145.300.000")
                vfo.PerformClick()
                AssertRadio(radio, "freq=145500000")
                Assert.Equal("VFO-A", vfo.Text)
                ' On A the copy button reads B=A: B takes A's frequency and mode.
                Assert.Equal("B=A", ab.Text)
                ab.PerformClick()
                vfo.PerformClick()
                AssertRadio(radio, "freq=145500000")
                Assert.Equal("VFO-B", vfo.Text)
                ' Lock holds the tuning controls (and On-line) until it is clicked again.
                Item(Of Button)(f, "btnLock").PerformClick()
                Assert.False(vfo.Enabled Or Item(Of HScrollBar)(f, "hscCoarse").Enabled Or Item(Of Button)(f, "btnOnLine").Enabled)
                Item(Of Button)(f, "btnLock").PerformClick()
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
                Item(Of ComboBox)(f, "cboMode").SelectedIndex = 5
                AssertRadio(radio, "mode=8")
                Assert.True(WaitFor(Function() Item(Of ComboBox)(f, "cboToneType").Visible))
                Item(Of ComboBox)(f, "cboToneType").SelectedIndex = 1
                AssertRadio(radio, "tone=tone")
                Item(Of ComboBox)(f, "cboTone").SelectedIndex = 9
                AssertRadio(radio, "tone=tone 88.5")
                Item(Of ComboBox)(f, "cboToneType").SelectedIndex = 3
                Item(Of ComboBox)(f, "cboDCS").SelectedIndex = 1
                AssertRadio(radio, "tone=dcs", "dcs=023")
                TypeOnKeypad(f, "txtTxOffset_GotFocus", "0.6")
                AssertRadio(radio, "shift=plus", "offset=600000")
                TypeOnKeypad(f, "txtTxOffset_GotFocus", "-1.6")
                AssertRadio(radio, "shift=minus", "offset=1600000")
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
                AssertRadio(radio, "mode=5")
                Item(Of ComboBox)(f, "cboToneType").SelectedIndex = 2
                Item(Of ComboBox)(f, "cboTone").SelectedIndex = 9
                AssertRadio(radio, "tone=tsql 88.5")
                TypeOnKeypad(f, "txtTxOffset_GotFocus", "0.6")
                AssertRadio(radio, "shift=plus", "offset=600000")
                ' DCS is not sent to an Icom: the program says so and goes back to no tone.
                Answers.Enqueue("OK")
                Item(Of ComboBox)(f, "cboToneType").SelectedIndex = 3
                Assert.Contains("DCS coding not currently supported", Prompts(Prompts.Count - 1))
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
                Assert.Equal(10000, f.inPTTTimeoutMax)
                ptt.PerformClick()
                AssertRadio(radio, "ptt=on")
                Assert.True(WaitFor(Function() ptt.Text = "PTT", 10000), ptt.Text)
                AssertRadio(radio, "ptt=off")
                ' Hardware PTT is the port's RTS line (a pty has none: the port keeps the state).
                onLine.PerformClick()
                Item(Of MenuItem)(f, "mnuHardwarePTT").PerformClick()
                onLine.PerformClick()
                Assert.True(WaitFor(Function() ptt.Visible))
                ptt.PerformClick()
                Assert.True(f.SerialPort.RTS)
                Assert.StartsWith("PTT |", ptt.Text)
                ptt.PerformClick()
                Assert.False(f.SerialPort.RTS)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FrequencyHistoryAndMemoryBarStoreAndRecall()
        Using radio As New StandInRadio("icom", "--freq 14074000")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inIcom, 36)
                Dim history As ComboBox = Item(Of ComboBox)(f, "cboHistory")
                ' The frequency shown goes into the history after a while (about 2 s here).
                Assert.True(WaitFor(Function() CStr(history.Items(0)).StartsWith("  14.074.000")))
                TypeFrequency(f, "7.04")
                AssertRadio(radio, "freq=7040000")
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
                CallPrivate(bar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 40, 5, 0))
                Item(Of Button)(f, "btnOK").PerformClick()
                CallPrivate(bar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 105, 30, 0))
                Item(Of Button)(f, "btnClr").PerformClick()
                For Each key As String In New String() {"2", "1", "dot", "2"}
                    Item(Of Button)(f, If(key = "dot", "btnDot", "btn" & key)).PerformClick()
                Next
                Item(Of Button)(f, "btnOK").PerformClick()
                AssertRadio(radio, "freq=14074000")
                ' A plain click on a button tunes to what it holds.
                CallPrivate(bar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 90, 15, 0))
                AssertRadio(radio, "freq=21200000")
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
        Using radio As New StandInRadio("yaesu", "--freq 145500000")
            Dim f As CTR = StartForm()
            Try
                ' A BlueRadios module is set to the port's baud rate as the port opens; the radio
                ' skips the AT text and still answers.
                Item(Of ComboBox)(f, "cboBTType").SelectedIndex = 1
                GoOnline(f, radio, f.inYaesu, f.inYaesu817)
                AssertShown(f, "txtFreq", " 145.500.000")
                For Each at As String In New String() {"""+++.""", """ATSW20,39,0,1,0.""", """ATSW24,2,0,0,0.""", """ATMD."""}
                    Assert.Contains(at, radio.Log)
                Next
                Item(Of Button)(f, "btnOnLine").PerformClick()
                ' Bluetooth panel: name, baud, transmit power and power use, Save to Flash.
                Item(Of MenuItem)(f, "mnuBluetooth").PerformClick()
                Assert.True(Item(Of Panel)(f, "pnlBluetooth").Visible)
                Item(Of TextBox)(f, "txtBlueName").Text = "CTR1"
                Item(Of ComboBox)(f, "cboBlueBaud").SelectedIndex = 4
                Item(Of ComboBox)(f, "cboBlueTxPwr").SelectedIndex = 1
                Item(Of ComboBox)(f, "cboBluePower").SelectedIndex = 2
                Answers.Enqueue("OK")
                Item(Of Button)(f, "btnBlueSave").PerformClick()
                For Each at As String In New String() {"""ATSN,CTR1.""", """ATSPF,,15,+.""", """ATSW20,39,0,1,1.""", """ATSW21,4096,18,4096,18.""", """ATURST."""}
                    Assert.Contains(at, radio.Log)
                Next
                Assert.Contains("Property Update Complete", Prompts(Prompts.Count - 1))
                Assert.False(f.SerialPort.Enabled)
                ' A Roving Networks module has its own commands; the menu then shows its new rate.
                Item(Of ComboBox)(f, "cboBTType").SelectedIndex = 2
                Item(Of MenuItem)(f, "mnuBluetooth").PerformClick()
                Item(Of TextBox)(f, "txtBlueName").Text = "CTR2"
                Item(Of ComboBox)(f, "cboBlueBaud").SelectedIndex = 3
                Answers.Enqueue("OK")
                Item(Of Button)(f, "btnBlueSave").PerformClick()
                For Each at As String In New String() {"""$$$ST,255.""", """SN,CTR2.""", """SU,19.""", """R,1."""}
                    Assert.Contains(at, radio.Log)
                Next
                Assert.Equal("Baud = 19200", Item(Of MenuItem)(f, "mnuBaud").Text)
                Assert.Equal(19200, f.SerialPort.BaudRate)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub RadioDiagnosticsListWhatGoesToAndComesFromTheRadio()
        Using radio As New StandInRadio("icom", "--freq 7040000 --busy 7040000=9")
            Dim f As CTR = StartForm()
            Try
                GoOnline(f, radio, f.inIcom, 36)
                Item(Of MenuItem)(f, "mnuRadioDiagnostics").PerformClick()
                Dim log As ListBox = Item(Of ListBox)(f, "lstLog")
                Dim has As Func(Of String, Boolean) = Function(t) WaitFor(Function() log.Items.Cast(Of Object)().Any(Function(o) CStr(o) = t))
                Assert.True(has("Tx: FE FE 70 E0 03 FD "))
                Assert.True(has("Rx FREQ: FE FE E0 70 03 00 00 04 07 00 FD "))
                Assert.True(has("Tx: FE FE 70 E0 15 02 FD "))
                Assert.True(has("Rx SMTR: FE FE E0 70 15 02 01 21 FD "))
                Item(Of MenuItem)(f, "mnuRadioDiagnostics").PerformClick()
                Dim n As Integer = log.Items.Count
                Pump(600)
                Assert.Equal(n, log.Items.Count)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

End Class
