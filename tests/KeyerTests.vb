Imports CTR_PC

' Issue 9: the WinKey CW keyer on the second serial port, tried from the Keyer tab against the
' stand-in keyer (stubs/Keyer) through a socat pty.
Public Class KeyerTests

    ''' <summary>
    ''' Starts from a fresh settings file and goes on-line by hand rather than through GoOnline. So
    ''' the CW mode prompt appears, and the set-up in the log uses the default speed of 18 wpm, not
    ''' the 50 that GoOnline picks.
    ''' </summary>
    <Fact>
    Public Sub OnlineSetsUpTheKeyerOnTheChosenPortAndOfflineClosesIt()
        Dim f As CTR = StartForm()
        ' The rig must exist before the click. Its constructor waits for the keyer's "power on"
        ' line and points SERIALNET_COM7 at its pty, which is how the form's COM7 reaches it.
        Dim rig As New KeyerRig()
        Try
            Item(Of TabControl)(f, "tabCtrl").SelectedIndex = 1
            Item(Of ComboBox)(f, "cboKeyerComPort").Text = "COM7"
            Answers.Enqueue("No")                  ' the radio is not in CW mode: go on anyway
            Item(Of Button)(f, "btnKeyerOnline").PerformClick()
            ' PerformClick returns only after the modal prompt closes. The harness timer answers
            ' the prompt from inside that modal loop, so Prompts already holds its text here.
            Assert.Contains(Prompts, Function(p) p.Contains("may not be in CW mode"))
            Assert.True(f.KeyerSerialPort.Enabled)
            Assert.Equal("Keyer On-line", Item(Of Button)(f, "btnKeyerOnline").Text)
            Assert.False(Item(Of ComboBox)(f, "cboKeyerComPort").Enabled)
            Assert.True(Item(Of MenuItem)(f, "mnuKeySettings").Enabled)
            Assert.True(Item(Of MenuItem)(f, "mnuKeyTxFile").Enabled)
            ' The set-up commands travel over the serial link after the click returns, so the log
            ' is polled until the keyer logs "host open".
            Assert.True(WaitFor(Function() rig.Log.Contains("host open")))
            ' The log is compared from "host close" on, which skips the keyer's start-up lines.
            ' This fixes the whole set-up order: reset, mode, pins, sidetone, speed, Farnsworth,
            ' pot range, and only then host open.
            Assert.Equal(
                "host close: reset" & vbLf &
                "mode 44: iambic B, echo sent, echo paddle" & vbLf &
                "pins 04: P3=Key, P5=Off" & vbLf &
                "sidetone 800 Hz" & vbLf &
                "speed 18 wpm" & vbLf &
                "farnsworth 18 wpm" & vbLf &
                "pot range 5-50 wpm" & vbLf &
                "host open" & vbLf, rig.Log.Substring(rig.Log.IndexOf("host close")))

            ' A second click on the same button takes the keyer off-line and gives back the port
            ' list and the menus.
            Item(Of Button)(f, "btnKeyerOnline").PerformClick()
            Assert.False(f.boKeyerOnline)
            Assert.False(f.KeyerSerialPort.Enabled)
            Assert.Equal("Keyer Off-line", Item(Of Button)(f, "btnKeyerOnline").Text)
            Assert.True(Item(Of ComboBox)(f, "cboKeyerComPort").Enabled)
            Assert.False(Item(Of MenuItem)(f, "mnuKeySettings").Enabled)

            ' A port that will not open leaves the keyer off-line with a message.
            Item(Of ComboBox)(f, "cboKeyerComPort").Text = "COM8"
            ' SERIALNET_COM8 names a path that does not exist, so opening COM8 fails. No answer is
            ' queued, so the harness dismisses the error box.
            Environment.SetEnvironmentVariable("SERIALNET_COM8", "/nonexistent/keyer")
            Item(Of Button)(f, "btnKeyerOnline").PerformClick()
            ' The failure message is the newest prompt, so it is read from the end of Prompts.
            Assert.Contains("Unable to open COM8", Prompts(Prompts.Count - 1))
            Assert.False(f.boKeyerOnline)
            Assert.Equal("Port failed to open", Item(Of TextBox)(f, "txtKeyTx").Text)
            Assert.Equal("Keyer Off-line", Item(Of Button)(f, "btnKeyerOnline").Text)
        Finally
            ' The rig's Dispose clears only SERIALNET_COM7. This variable is cleared here, in
            ' Finally, so a failed assertion cannot leave it set for the tests that run after this
            ' one.
            Environment.SetEnvironmentVariable("SERIALNET_COM8", Nothing)
            ' GoOffline clicks the form's button, so it must run before CloseForm disposes the
            ' form, and before Dispose kills the process behind the pty.
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' The rig is started with --bluetooth, and the form's Bluetooth box is ticked before going
    ''' on-line. The module's commands must then come before the keyer reset.
    ''' </summary>
    <Fact>
    Public Sub OnlineThroughTheBluetoothPortSetsUpTheModuleFirst()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig("--bluetooth")
        Try
            Item(Of CheckBox)(f, "chkKeyerBTPort").Checked = True
            rig.GoOnline(f)
            Dim log As String = rig.Log
            ' Contains on one joined block checks both the commands and that they are consecutive,
            ' ending with the keyer reset.
            Assert.Contains("bluetooth: command mode" & vbLf & "bluetooth: ATSW20,5,0,1,0" & vbLf &
                "bluetooth: ATSW24,2,0,0,0" & vbLf & "bluetooth: ATMD" & vbLf & "bluetooth: data mode" & vbLf &
                "host close: reset" & vbLf, log)
            ' 50 wpm is the speed GoOnline chooses.
            Assert.Contains("speed 50 wpm" & vbLf, log)
            Assert.DoesNotContain("unknown", log)
        Finally
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub TheSettingsPanelSetsTheKeyerAndIsKeptInTheSettingsFile()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig()
        Try
            rig.GoOnline(f)
            ' The menu item shows the options panel; the choices below are made in its lists and
            ' boxes.
            Item(Of MenuItem)(f, "mnuKeySettings").PerformClick()
            Assert.True(Item(Of Panel)(f, "pnlKeyOptions").Visible)
            Item(Of ComboBox)(f, "cboKeyMode").SelectedItem = "Ultimatic"
            Item(Of ComboBox)(f, "cboKeyOutput").SelectedItem = "P3=Off, P5=Key"
            Item(Of ComboBox)(f, "cboKeySideTone").SelectedItem = "1000 Hz"
            Item(Of ComboBox)(f, "cboKeyFarnsSpd").SelectedItem = "20"
            Item(Of CheckBox)(f, "chkKeySwap").Checked = True
            Item(Of CheckBox)(f, "chkKeyAutoSpace").Checked = True
            Item(Of CheckBox)(f, "chkKeyCTSpacing").Checked = True
            ' The log length is taken after the choices are made, so the comparison below covers
            ' only what the OK button sends.
            Dim before As Integer = rig.Log.Length
            Item(Of Button)(f, "btnKeyOptionsOK").PerformClick()
            Assert.False(Item(Of Panel)(f, "pnlKeyOptions").Visible)
            ' Farnsworth is the last line expected, so once it is in the log the whole batch has
            ' arrived.
            Assert.True(WaitFor(Function() rig.Log.Contains("farnsworth 20 wpm")), rig.Log)
            Assert.Equal(
                "mode 6F: ultimatic, paddles swapped, echo sent, echo paddle, autospace, CT spacing" & vbLf &
                "pins 08: P3=Off, P5=Key" & vbLf &
                "sidetone 1000 Hz" & vbLf &
                "farnsworth 20 wpm" & vbLf, rig.Log.Substring(before))

            ' SaveIniFile is called directly so the settings file holds the choices before the
            ' form goes. StartForm(freshIni:=False) then reads the same file back instead of
            ' deleting it.
            CallPrivate(f, "SaveIniFile")
            rig.GoOffline(f)
            CloseForm(f)
            f = StartForm(freshIni:=False)
            Assert.Equal("Ultimatic", Item(Of ComboBox)(f, "cboKeyMode").Text)
            Assert.Equal("P3=Off, P5=Key", Item(Of ComboBox)(f, "cboKeyOutput").Text)
            Assert.Equal("1000 Hz", Item(Of ComboBox)(f, "cboKeySideTone").Text)
            Assert.Equal("20", Item(Of ComboBox)(f, "cboKeyFarnsSpd").Text)
            ' The speed 50 and COM7 come from GoOnline, so the speed and the port are saved along
            ' with the panel's fields.
            Assert.Equal("50", Item(Of ComboBox)(f, "cboKeyWPM").Text)
            Assert.Equal("COM7", Item(Of ComboBox)(f, "cboKeyerComPort").Text)
            Assert.True(Item(Of CheckBox)(f, "chkKeySwap").Checked)
            Assert.True(Item(Of CheckBox)(f, "chkKeyAutoSpace").Checked)
            Assert.True(Item(Of CheckBox)(f, "chkKeyCTSpacing").Checked)
        Finally
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub EachMessageButtonSendsItsMessage()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig()
        Try
            rig.GoOnline(f)
            ' Each message is a single distinct letter, so the order of the keyed text shows which
            ' button sent what.
            f.stKeyM1 = "E" : f.stKeyM2 = "I" : f.stKeyM3 = "T" : f.stKeyM4 = "A" : f.stKeyM5 = "N"
            f.stKeyM6 = "M" : f.stKeyCQ1 = "S" : f.stKeyCQ2 = "U" : f.stKeyCT1 = "R" : f.stKeyCT2 = "W"
            f.stKeyTnx = "D" : f.stKeyRST = "K" : f.stKeyQTH = "G" : f.stKeyName = "O" : f.stKeyBrag = "H"
            f.stKeyBk2U = "V"
            Item(Of TextBox)(f, "txtcall").Text = "B"
            Item(Of TextBox)(f, "txtLogEditSTX").Text = "F"
            ' The harness types x into the InputBox and presses OK. The form keeps the call
            ' upper-cased, as the check of stDXCall shows.
            Answers.Enqueue("=x")                   ' Call asks for the far station's call first
            ' Call appears twice: the first click only takes the call from the prompt, and the
            ' second sends it. Strt sends stKeyTnx.
            For Each b As String In {"M1", "M2", "M3", "M4", "M5", "M6", "CQ1", "CQ2", "CT1", "CT2", "Strt", "RST",
                                     "QTH", "Name", "Brag", "Bk2U", "Call", "Call", "Me", "STX", "Rpt"}
                Item(Of Button)(f, "btnKey" & b).PerformClick()
            Next
            ' Traced: the sixteen letters in button order (Strt gives D), then " X " from the
            ' second Call, " DE B " from Me with txtcall, " F " from STX with txtLogEditSTX, and
            ' Rpt repeating that " F ". That makes 31 characters.
            Dim all As String = "EITANMSURWDKGOHV X  DE B  F  F "
            ' The failure message carries what was keyed so far.
            Assert.True(WaitFor(Function() rig.Sent() = all, 15000), rig.Sent())
            Assert.Equal("X", f.stDXCall)
        Finally
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub StoredMessagesAreEditedFromTheMenuOrTheButtonsAndKept()
        Dim f As CTR = StartForm()
        Try
            Item(Of TabControl)(f, "tabCtrl").SelectedIndex = 1
            ' The menu names follow the messages, so Tnx appears here where the button is named
            ' Strt.
            Dim menus() As String = {"M1", "M2", "M3", "M4", "M5", "M6", "CQ1", "CQ2", "CT1", "CT2", "Tnx", "RST", "QTH", "Name", "Brag", "Bk2U"}
            For Each m As String In menus
                ' Each edit gets its own queued answer, which the harness types into the InputBox
                ' and accepts with OK.
                Answers.Enqueue("=" & m & " text")
                Item(Of MenuItem)(f, "mnuKey" & m).PerformClick()
            Next
            ' No answer is queued here, so the harness cancels the InputBox.
            Item(Of MenuItem)(f, "mnuKeyQTH").PerformClick()       ' Cancel keeps the message
            ' With chkKeyEdit ticked, a message button opens the same edit prompt instead of
            ' sending, so no rig is needed in this test.
            Item(Of CheckBox)(f, "chkKeyEdit").Checked = True
            Answers.Enqueue("=CQ CQ DE N0TEST")
            Item(Of Button)(f, "btnKeyCQ1").PerformClick()         ' in edit mode a button edits
            Answers.Enqueue("=TU 73")
            ' btnKeyStrt edits stKeyTnx, the message behind it.
            Item(Of Button)(f, "btnKeyStrt").PerformClick()
            Assert.Equal(Drawing.Color.Yellow, Item(Of Button)(f, "btnKeyM3").BackColor)
            Assert.Equal("CQ CQ DE N0TEST", f.stKeyCQ1)
            Assert.Equal("TU 73", f.stKeyTnx)
            Assert.Equal("QTH text", f.stKeyQTH)
            CallPrivate(f, "SaveIniFile")
            CloseForm(f)

            ' The form is reopened without deleting the settings file. All sixteen messages must
            ' come back, including the two edited through buttons and the QTH text kept through
            ' the cancel.
            f = StartForm(freshIni:=False)
            Dim kept() As String = {f.stKeyM1, f.stKeyM2, f.stKeyM3, f.stKeyM4, f.stKeyM5, f.stKeyM6, f.stKeyCQ1, f.stKeyCQ2,
                                    f.stKeyCT1, f.stKeyCT2, f.stKeyTnx, f.stKeyRST, f.stKeyQTH, f.stKeyName, f.stKeyBrag, f.stKeyBk2U}
            Assert.Equal(New String() {"M1 text", "M2 text", "M3 text", "M4 text", "M5 text", "M6 text", "CQ CQ DE N0TEST", "CQ2 text",
                                       "CT1 text", "CT2 text", "TU 73", "RST text", "QTH text", "Name text", "Brag text", "Bk2U text"}, kept)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub TypedTextIsSentOnEnterAndTypingAheadIsSentToo()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig()
        ' This timer plays a typist: about 120 ms after it starts, it appends text to the buffer
        ' while the first text is going out.
        Dim typist As New Timer With {.Interval = 120}
        Try
            rig.GoOnline(f)
            Dim buffer As TextBox = Item(Of TextBox)(f, "txtKeyBuffer")
            buffer.Text = "ee t"
            AddHandler typist.Tick, Sub()
                                        ' The timer is stopped first so the text is appended only
                                        ' once.
                                        typist.Stop()
                                        buffer.Text &= "ai"              ' typed while the rest goes out
                                    End Sub
            typist.Start()
            ' The form's KeyPress handler is called directly with a carriage return, as Enter
            ' would send. The buffer must be empty when the handler returns.
            CallPrivate(f, "txtKeyBuffer_KeyPress", buffer, New KeyPressEventArgs(ChrW(13)))
            Assert.Equal("", buffer.Text)
            ' Lower-case typing is keyed upper-case, and the text typed later goes out after the
            ' first, with a space between T and AI.
            Assert.True(WaitFor(Function() rig.Sent() = "EE T AI", 10000), rig.Sent())
        Finally
            typist.Dispose()
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub PauseHoldsTheTextClearDropsItAndTuneKeysDown()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig()
        Dim hand As New Timer With {.Interval = 150}
        Try
            rig.GoOnline(f)
            Dim buffer As TextBox = Item(Of TextBox)(f, "txtKeyBuffer")
            Dim pause As Button = Item(Of Button)(f, "btnKeyPause")
            ' The lambda captures the variable press, not its value. Reassigning press further
            ' down makes the same timer click Clear instead of Pause.
            Dim press As Button = pause
            AddHandler hand.Tick, Sub()
                                      hand.Stop()
                                      press.PerformClick()
                                  End Sub
            ' Ten Ts make the message long enough to still be going out when the timer fires.
            f.stKeyM1 = "TTTTTTTTTT"
            hand.Start()
            Item(Of Button)(f, "btnKeyM1").PerformClick()      ' returns when paused
            ' Upper-case PAUSE marks the paused state; the normal caption is "Pause".
            Assert.Equal("PAUSE", pause.Text)
            Assert.NotEqual("", buffer.Text)
            Assert.True(WaitFor(Function() rig.Log.Contains("pause on") AndAlso rig.Log.Contains("sent: ")), rig.Log)
            Dim held As String = rig.Sent()
            Pump(300)
            Assert.Equal(held, rig.Sent())                       ' nothing goes out while paused
            pause.PerformClick()
            Assert.Equal("Pause", pause.Text)
            ' After the second Pause click the rest is keyed, so all ten Ts arrive with none lost.
            Assert.True(WaitFor(Function() rig.Sent() = "TTTTTTTTTT", 10000), rig.Sent())

            ' hand.Start restarts the 150 ms delay for the still-registered tick handler, which
            ' now clicks Clear.
            press = Item(Of Button)(f, "btnKeyClear")
            hand.Start()
            Item(Of Button)(f, "btnKeyM1").PerformClick()      ' returns when cleared
            Assert.Equal("", buffer.Text)
            Assert.True(WaitFor(Function() rig.Log.Contains("clear buffer")))
            Pump(500)
            ' Ten Ts were already sent by the first message, so a total under 20 shows the second
            ' one was cut short.
            Assert.True(rig.Sent().Length < 20, rig.Sent())

            Dim tune As Button = Item(Of Button)(f, "btnKeyTune")
            ' The decode test shows that TUNE is set by a status byte read back from the keyer,
            ' not by the click itself, hence the waits.
            tune.PerformClick()
            Assert.True(WaitFor(Function() tune.Text = "TUNE"))
            Assert.Contains("tune on: key down", rig.Log)
            tune.PerformClick()
            Assert.True(WaitFor(Function() tune.Text = "Tune"))
            Assert.Contains("tune off: key up", rig.Log)
        Finally
            hand.Dispose()
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub TheSpeedListAndTheSpeedPotSetTheSpeed()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig()
        Try
            rig.GoOnline(f)
            Dim wpm As ComboBox = Item(Of ComboBox)(f, "cboKeyWPM")
            ' Choosing from the list sends the speed at once, and the Farnsworth list follows to
            ' the same value.
            wpm.SelectedItem = "30"
            Assert.True(WaitFor(Function() rig.Log.EndsWith("speed 30 wpm" & vbLf)), rig.Log)
            Assert.Equal("30", Item(Of ComboBox)(f, "cboKeyFarnsSpd").Text)
            ' This turns the keyer's speed pot. The form takes the pot report, updates the list,
            ' and sends that speed back, so the log ends with the pot line and then the speed
            ' line.
            rig.Panel("pot 24")
            Assert.True(WaitFor(Function() wpm.Text = "24"))
            Assert.True(WaitFor(Function() rig.Log.EndsWith("pot 24 wpm" & vbLf & "speed 24 wpm" & vbLf)), rig.Log)
        Finally
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub BusyAndPaddleLabelsAndTheSentTextFollowTheKeyer()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig()
        Try
            rig.GoOnline(f)
            Dim busy As Label = Item(Of Label)(f, "lblKeyBusy")
            Dim paddle As Label = Item(Of Label)(f, "lblKeyPdl")
            Dim echo As TextBox = Item(Of TextBox)(f, "txtKeyTx")
            f.stKeyM1 = "TEST"
            Item(Of Button)(f, "btnKeyM1").PerformClick()
            ' Busy shows while the message is keyed. It hides once the keyer reports idle, and by
            ' then the echoed TEST is in txtKeyTx.
            Assert.True(WaitFor(Function() busy.Visible))
            Assert.True(WaitFor(Function() echo.Text = "TEST" AndAlso Not busy.Visible))
            ' This sends "ee" from the paddles. The paddle label shows meanwhile, and the echo is
            ' appended after TEST.
            rig.Panel("paddle ee")
            Assert.True(WaitFor(Function() paddle.Visible))
            Assert.True(WaitFor(Function() echo.Text = "TESTEE" AndAlso Not paddle.Visible))
        Finally
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub KeyToLogLogsTheCallAndReturnsToTheKeyerTab()
        Dim f As CTR = StartForm()
        Try
            Dim tabs As TabControl = Item(Of TabControl)(f, "tabCtrl")
            tabs.SelectedIndex = 1
            Answers.Enqueue("=ja1xyz")
            Item(Of Button)(f, "btnKeyCall").PerformClick()     ' no call yet: asks for it
            ' The call from the prompt appears upper-cased in the log edit panel.
            Item(Of Button)(f, "btnKey2Log").PerformClick()
            Assert.True(Item(Of Panel)(f, "pnlEditLog").Visible)
            Assert.Equal("JA1XYZ", Item(Of TextBox)(f, "txtLogEditCall").Text)
            Item(Of Button)(f, "btnLogEditOK").PerformClick()
            ' The new last log row carries the call in its second "|"-separated field.
            Assert.Equal("JA1XYZ", Rows(f, "logList").Last().Split("|"c)(1))
            ' The tab pages stay Ctrl and Keyer, and the Keyer tab is selected again after OK.
            Assert.Equal({"Ctrl", "Keyer"}, tabs.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
            Assert.Same(Item(Of TabPage)(f, "tabKey"), tabs.SelectedTab)
            Assert.True(Item(Of MenuItem)(f, "mnuKeyer").Visible)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub ATextFileIsSentAsCW()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig()
        ' In a folder of its own, which the file dialog lists (and remembers) quickly.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ctrpc-keyer-cw-" & Process.GetCurrentProcess().Id)
        Dim file As String = IO.Path.Combine(folder, "cw.txt")
        IO.Directory.CreateDirectory(folder)
        Try
            ' The file has leading spaces and a CRLF line break. The expected text drops the
            ' leading spaces, sends the break as one space and is upper-case.
            IO.File.WriteAllText(file, "  tu es 73" & vbCrLf & "ee" & vbCrLf)
            rig.GoOnline(f)
            ' The path is typed into the file dialog's name box. The harness waits until the
            ' dialog's list has filled, then presses its accept button.
            Answers.Enqueue("=" & file)
            Item(Of MenuItem)(f, "mnuKeyTxFile").PerformClick()
            ' The line break goes as a space, and the speed stays as it was set.
            Assert.True(WaitFor(Function() rig.Sent() = "TU ES 73 EE", 10000), rig.Sent())
            Assert.DoesNotContain("farnsworth 10", rig.Log)
        Finally
            IO.Directory.Delete(folder, True)
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub TheDemoStopsTheKeyerAtItsTimeLimit()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig()
        Try
            rig.GoOnline(f)
            ' Each command sent counts one poll interval: eight for the set-up.
            Dim tick As Integer = Item(Of Timer)(f, "tmrPoll").Interval
            ' The counter rises by one poll interval per command sent. For example, if tmrPoll
            ' ticks every 100 ms, the eight set-up commands give 800.
            Assert.Equal(8L * tick, CLng(GetField(f, "demoKeyerCTR")))
            ' The counter is set one tick short of 150000, so the next command reaches the limit:
            ' E goes out, and the keyer is then stopped with a prompt.
            SetField(f, "demoKeyerCTR", 150000L - tick)
            f.stKeyM1 = "ET"
            Item(Of Button)(f, "btnKeyM1").PerformClick()
            Assert.Contains(Prompts, Function(p) p.Contains("DEMO VERSION LIMIT"))
            Assert.False(f.boKeyerOnline)
            ' Only E reaches the keyer. The pump and the second check show that T never follows,
            ' and the buffer is emptied.
            Assert.True(WaitFor(Function() rig.Sent() = "E"), rig.Sent())
            Pump(300)
            Assert.Equal("E", rig.Sent())
            Assert.Equal("", Item(Of TextBox)(f, "txtKeyBuffer").Text)
        Finally
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

    ' The rules the jobs rest on.

    <Fact>
    Public Sub ModePinsAndSidetoneBytesFollowTheSettings()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig()
        Try
            rig.GoOnline(f)
            Dim mode As ComboBox = Item(Of ComboBox)(f, "cboKeyMode")
            Dim swap As CheckBox = Item(Of CheckBox)(f, "chkKeySwap")
            Dim auto As CheckBox = Item(Of CheckBox)(f, "chkKeyAutoSpace")
            Dim ct As CheckBox = Item(Of CheckBox)(f, "chkKeyCTSpacing")
            ' paddle mode index, swap, autospace, CT spacing -> the mode byte
            For Each c In {Tuple.Create(0, False, False, False, "54"), Tuple.Create(1, False, False, False, "44"),
                           Tuple.Create(2, False, True, False, "66"), Tuple.Create(3, True, False, True, "7D"),
                           Tuple.Create(-1, True, True, True, "4F")}
                ' Index -1 leaves no paddle mode selected; the last row gives the byte sent then.
                mode.SelectedIndex = c.Item1
                swap.Checked = c.Item2
                auto.Checked = c.Item3
                ct.Checked = c.Item4
                ' rig.Answer runs SetKeyMode and returns only the line the keyer logs for it, so
                ' each row checks one command on its own.
                Assert.StartsWith("mode " & c.Item5 & ": ", rig.Answer(Sub() CallPrivate(f, "SetKeyMode")))
            Next
            ' The pins follow the output list whatever the paddle mode.
            mode.SelectedIndex = 0
            Dim output As ComboBox = Item(Of ComboBox)(f, "cboKeyOutput")
            ' The array of pin bytes has four entries, so the output list must hold exactly four
            ' items in this order. The keyer logs each item's own text back.
            For i As Integer = 0 To output.Items.Count - 1
                output.SelectedIndex = i
                Assert.Equal("pins " & {"05", "06", "04", "08"}(i) & ": " & CStr(output.Items(i)), rig.Answer(Sub() CallPrivate(f, "SetKeyOutput")))
            Next
            Dim tone As ComboBox = Item(Of ComboBox)(f, "cboKeySideTone")
            ' Every sidetone item must come back in the keyer's log with exactly the list's text.
            For i As Integer = 0 To tone.Items.Count - 1
                tone.SelectedIndex = i
                Assert.Equal("sidetone " & CStr(tone.Items(i)), rig.Answer(Sub() CallPrivate(f, "SetKeySideTone")))
            Next
        Finally
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub StatusSpeedPotAndEchoBytesAreDecoded()
        Dim f As CTR = StartForm()
        Try
            Item(Of TabControl)(f, "tabCtrl").SelectedIndex = 1
            Dim busy As Label = Item(Of Label)(f, "lblKeyBusy")
            Dim paddle As Label = Item(Of Label)(f, "lblKeyPdl")
            Dim tune As Button = Item(Of Button)(f, "btnKeyTune")
            Dim wpm As ComboBox = Item(Of ComboBox)(f, "cboKeyWPM")
            Dim echo As TextBox = Item(Of TextBox)(f, "txtKeyTx")
            ' read builds a String with one Char per byte value and calls the form's read handler
            ' directly, with no port open.
            Dim read As Action(Of Integer()) = Sub(bytes)
                                                  Dim s As String = ""
                                                  For Each b As Integer In bytes
                                                      s &= ChrW(b)             ' as the port hands bytes on
                                                  Next
                                                  CallPrivate(f, "keyerSerialPort_OnRead", s)
                                              End Sub
            ' Off-line nothing is read; before the keyer is open only a 00 07 reply (its speed).
            read({&HC4})
            Assert.False(busy.Visible)
            f.boKeyerOnline = True
            ' On-line but not yet open, a status byte and a pot byte change nothing, so the speed
            ' stays at the default 18.
            read({&HC4, &H8A})
            Assert.False(busy.Visible)
            Assert.Equal("18", wpm.Text)
            ' The 00 07 reply takes two more bytes; here 1, 22 yields 22, and 1, 25 further down
            ' yields 25.
            read({0, 7, 1, 22})
            Assert.Equal("22", wpm.Text)
            read({0, 7})                              ' split by the port: waits for the rest
            read({1, 25})
            Assert.Equal("25", wpm.Text)

            ' Once boKeyOpen is set, status bytes drive the busy and paddle labels and the tune
            ' caption.
            f.boKeyOpen = True
            read({&HC4})
            Assert.True(busy.Visible)
            read({&HD0})
            Assert.True(busy.Visible)                 ' 10 counts as busy too
            read({&HC2})
            Assert.False(busy.Visible)
            Assert.True(paddle.Visible)
            read({&HC9})
            Assert.Equal("TUNE", tune.Text)
            Assert.True(f.boKeyXOff)
            Assert.False(paddle.Visible)
            read({&HC0})
            Assert.Equal("Tune", tune.Text)
            Assert.False(f.boKeyXOff)
            ' Worked: &H8A is 138, whose low six bits are 10, and 10 + 5 gives 15. &HAD is 173,
            ' whose low six bits are 45, giving 50.
            read({&H8A})
            Assert.Equal("15", wpm.Text)              ' speed pot: low six bits + 5
            read({&HAD})
            Assert.Equal("50", wpm.Text)
            ' The Farnsworth list follows the pot to 50.
            Assert.Equal("50", Item(Of ComboBox)(f, "cboKeyFarnsSpd").Text)
            ' Echoed text between status bytes; control bytes are dropped; the last 32 are kept.
            read({&HC4, AscW("C"), AscW("Q"), 5, &H80 + 15, &HC0})
            Assert.Equal("CQ", echo.Text)
            Assert.Equal("20", wpm.Text)
            Assert.False(busy.Visible)
            ' Mod binds before +, so these are A to Z and then A to N. With CQ in front the echo
            ' would be 42 characters; keeping 32 starts at the ninth letter, I, so from character
            ' 18 on it reads A to N.
            Dim more(39) As Integer
            For i As Integer = 0 To 39
                more(i) = AscW("A"c) + i Mod 26
            Next
            read(more)
            Assert.Equal(32, echo.Text.Length)
            Assert.Equal("ABCDEFGHIJKLMN", echo.Text.Substring(18))
        Finally
            ' boKeyerOnline was set by hand, so it is cleared before the form closes.
            f.boKeyerOnline = False
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub MessageTextIsUppercasedAndGoesInAtTheCaretWhilePaused()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig()
        Try
            Item(Of TabControl)(f, "tabCtrl").SelectedIndex = 1
            Dim buffer As TextBox = Item(Of TextBox)(f, "txtKeyBuffer")
            f.stKeyM2 = "tu"
            ' Before going on-line, a message button only shows a prompt.
            Item(Of Button)(f, "btnKeyM2").PerformClick()
            Assert.Contains("must go on-line with the keyer", Prompts(Prompts.Count - 1))

            rig.GoOnline(f)
            ' Pausing first keeps every button's text in the buffer, so its exact contents can be
            ' compared.
            Item(Of Button)(f, "btnKeyPause").PerformClick()
            Assert.True(WaitFor(Function() rig.Log.Contains("pause on")))
            Item(Of Button)(f, "btnKeyM1").PerformClick()       ' never set: nothing
            Item(Of Button)(f, "btnKeyRpt").PerformClick()      ' nothing sent yet: nothing
            Assert.Equal("", buffer.Text)
            Item(Of Button)(f, "btnKeyM2").PerformClick()
            Assert.Equal("TU", buffer.Text)
            f.stKeyRST = "ur"
            Item(Of TextBox)(f, "TxtLogEditRSTS").Text = "5nn"
            Item(Of Button)(f, "btnKeyRST").PerformClick()      ' the report follows, twice
            Item(Of TextBox)(f, "TxtLogEditRSTS").Text = ""
            Item(Of Button)(f, "btnKeyRST").PerformClick()
            ' Traced: M2 gives TU, the first RST with 5nn gives "UR 5NN ", and the second, with
            ' the box empty, gives " 5NN UR".
            Assert.Equal("TUUR 5NN  5NN UR", buffer.Text)
            Answers.Enqueue("=k1x")
            Item(Of Button)(f, "btnKeyCall").PerformClick()     ' asks for the call, sends nothing
            Assert.Equal("TUUR 5NN  5NN UR", buffer.Text)
            ' With K1X now known, Call inserts " K1X " and Me inserts " DE N0TEST " from txtcall,
            ' upper-cased.
            Item(Of Button)(f, "btnKeyCall").PerformClick()
            Item(Of TextBox)(f, "txtcall").Text = "n0test"
            Item(Of Button)(f, "btnKeyMe").PerformClick()
            Assert.Equal("TUUR 5NN  5NN UR K1X  DE N0TEST ", buffer.Text)
            ' With the caret moved to the start, STX inserts " 7 " there.
            buffer.SelectionStart = 0
            Item(Of TextBox)(f, "txtLogEditSTX").Text = "7"
            Item(Of Button)(f, "btnKeySTX").PerformClick()
            Assert.Equal(" 7 TUUR 5NN  5NN UR K1X  DE N0TEST ", buffer.Text)
            ' This selects "TU" at index 3. Rpt replaces it with the last text inserted, " 7 ".
            buffer.Select(3, 2)                                 ' a selection is replaced
            Item(Of Button)(f, "btnKeyRpt").PerformClick()
            Assert.Equal(" 7  7 UR 5NN  5NN UR K1X  DE N0TEST ", buffer.Text)
            Pump(200)
            Assert.Equal("", rig.Sent())                        ' nothing went out while paused
            ' Clear empties the buffer even while paused.
            Item(Of Button)(f, "btnKeyClear").PerformClick()
            Assert.Equal("", buffer.Text)
        Finally
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

End Class
