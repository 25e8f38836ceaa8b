' Issue 5: the radio over TCP/IP (network mode), against the stand-in radio (stubs/Radio) serving
' on 127.0.0.1.
Public Class RemoteRadioTests

    ''' <summary>
    ''' Takes one form on-line over TCP to a Kenwood-family radio. It checks that the serial menus
    ''' turn into host address and port, that the radio's 3.573 MHz and S7 are read back, and that
    ''' frequency and mode written by the form reach the radio. It also checks that both PTT methods
    ''' work over the same connection.
    ''' </summary>
    <Fact>
    Public Sub NetworkModeGoesOnLineFollowsTuneModePttAndGoesOffLine()
        ' The Finally inside the Using runs Finish before the radio is disposed, so the form
        ' closes while the radio is still listening.
        Using radio As New TcpStandInRadio("kenwood", "--freq 3573000 --level 7")
            Dim f As CTR_PC.CTR = StartForm()
            Dim onLine As Button = Item(Of Button)(f, "btnOnLine")
            Dim ptt As Button = Item(Of Button)(f, "btnPTT")
            Try
                ' The family is chosen before SetHost, so the host settings are applied to a form
                ' already set to inKen. The menu texts checked next replace the COM port and baud
                ' rate once boComMode is True.
                Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inKen
                SetHost(f, radio)
                Assert.True(f.boComMode)
                Assert.Equal("Host Adrs=127.0.0.1", Item(Of MenuItem)(f, "mnuComPort").Text)
                Assert.Equal("Host Port=" & radio.Port, Item(Of MenuItem)(f, "mnuBaud").Text)
                ' Hardware PTT is chosen before going on-line, so the first PTT press below sends
                ' the ESC ESC sequence rather than the family's own command.
                Item(Of MenuItem)(f, "mnuHardwarePTT").PerformClick()

                onLine.PerformClick()
                Assert.Equal("On-line: 127.0.0.1:" & radio.Port, Item(Of Label)(f, "lblNotes").Text)
                ' The frequency box pads to twelve characters with dots between thousands, so
                ' 3573000 Hz shows as "   3.573.000". The radio log is added to the failure
                ' message.
                Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text = "   3.573.000"), Item(Of TextBox)(f, "txtFreq").Text & vbLf & radio.Log)
                Assert.True(WaitFor(Function() Item(Of Label)(f, "lblSMtr").Text = "S7"), radio.Log)
                Assert.Equal("USB", Item(Of ComboBox)(f, "cboMode").Text)

                ' More than 256 bytes waiting (ten replies asked for at once) are read in turns,
                ' and the radio is still followed after them.
                Dim sock As Net.Sockets.Socket = CType(GetField(f, "socRadio"), Net.Sockets.Socket)
                ' The requests are written straight onto the form's own socket, bypassing the
                ' form, so ten replies queue up in the receive buffer at once.
                For i As Integer = 1 To 10
                    sock.Send(Text.Encoding.ASCII.GetBytes("IF;"))
                Next
                Dim until As Date = Date.Now.AddSeconds(3)
                ' The wait ends at the 3 s deadline even if 256 bytes never pile up, so on a slow
                ' link the check below only shows that polling continues.
                Do While sock.Available <= 256 And Date.Now < until
                    Threading.Thread.Sleep(10)
                Loop
                ' The frequency set sits behind the queued replies: "FA" plus eleven digits,
                ' 00014074000, is 14074000 Hz. It is only shown as "  14.074.000" if the form
                ' reads past the backlog.
                sock.Send(Text.Encoding.ASCII.GetBytes("FA00014074000;"))
                Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text = "  14.074.000"), Item(Of TextBox)(f, "txtFreq").Text & vbLf & radio.Log)

                ' The trailing space in "freq=7074000 " keeps a longer number that begins with the
                ' same digits from matching.
                TypeFrequency(f, "7.074")
                Assert.True(WaitFor(Function() radio.State.Contains("freq=7074000 ")), radio.Log)
                Dim mode As ComboBox = Item(Of ComboBox)(f, "cboMode")
                mode.SelectedIndex = mode.FindStringExact("CW")
                Assert.True(WaitFor(Function() radio.State.Contains("mode=3 ")), radio.Log)

                ' Hardware PTT goes over the link as ESC ESC "ATH1" / "ATH0".
                ptt.PerformClick()
                ' "PTT line" in the radio log marks the hardware line method; the software method
                ' further down logs "PTT  " instead, so each assertion tells the two apart.
                Assert.True(WaitFor(Function() radio.Log.Contains("PTT line  [vfo=A freq=7074000 mode=3 ptt=on")), radio.Log)
                ' A second of message processing lets the button's caption change settle before
                ' its "PTT |" prefix is checked.
                Pump(1000)
                Assert.StartsWith("PTT |", ptt.Text)
                ptt.PerformClick()
                Assert.True(WaitFor(Function() radio.State.Contains("ptt=off")), radio.Log)

                ' btnOnLine toggles, so this second press takes the form off-line; the socket
                ' timer has to stop along with it.
                onLine.PerformClick()
                Assert.False(f.boOnLine)
                Assert.False(Item(Of Timer)(f, "tmrSocRadio").Enabled)
                Assert.Equal("Radio Off-line", onLine.Text)

                ' Software PTT: the family's own command (Kenwood TX; / RX;) over the link.
                Item(Of MenuItem)(f, "mnuSoftwarePTT").PerformClick()
                ' The PTT method is switched while off-line. The test waits for the PTT button to
                ' show before pressing it, since it is pressed right after going back on-line.
                onLine.PerformClick()
                Assert.True(WaitFor(Function() ptt.Visible))
                ptt.PerformClick()
                Assert.True(WaitFor(Function() radio.Log.Contains("PTT  [vfo=A freq=7074000 mode=3 ptt=on")), radio.Log)
                ptt.PerformClick()
                Assert.True(WaitFor(Function() radio.State.Contains("ptt=off")), radio.Log)
            Finally
                ' Finish runs even when an assertion fails, so a failing test does not leave the
                ' form open.
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Covers the far end going away mid-session, and then a connect attempt with nothing
    ''' listening.
    ''' </summary>
    <Fact>
    Public Sub TheStandInClosingTheConnectionTakesTheFormOffLineAndOnLineThenFailsQuietly()
        Dim f As CTR_PC.CTR = StartForm()
        Dim onLine As Button = Item(Of Button)(f, "btnOnLine")
        Try
            ' Icom family with model index 36. A 145.5 MHz reading fills all twelve characters but
            ' one, so it shows as " 145.500.000".
            Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inIcom
            Item(Of ComboBox)(f, "cboModel").SelectedIndex = 36
            ' The radio exists only inside this Using, so leaving the block drops the connection
            ' while the form still thinks it is on-line.
            Using radio As New TcpStandInRadio("icom", "--freq 145500000")
                SetHost(f, radio)
                onLine.PerformClick()
                Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text = " 145.500.000"), Item(Of TextBox)(f, "txtFreq").Text & vbLf & radio.Log)
            End Using
            ' The stand-in is gone: the next sends fail and RadioSocTxRx takes the form off-line.
            Assert.True(WaitFor(Function() Not f.boOnLine), "still on-line")
            Assert.Equal("Radio Off-line", onLine.Text)
            Assert.False(Item(Of Timer)(f, "tmrSocRadio").Enabled)
            Assert.False(Item(Of Timer)(f, "tmrPoll").Enabled)
            Assert.True(Item(Of MenuItem)(f, "mnuCom").Enabled)

            ' Nothing listens now: On-line logs the refused connection and stays off-line.
            onLine.PerformClick()
            ' The refused connection raises nothing out of PerformClick. The form stays off-line
            ' and the button keeps its off-line caption.
            Assert.False(f.boOnLine)
            Assert.Equal("Radio Off-line", onLine.Text)
            ' lstLog holds Objects, so each item is turned into a String before matching the exact
            ' logged text.
            Assert.Contains("SocketException caught!!!", Item(Of ListBox)(f, "lstLog").Items.Cast(Of Object).Select(Function(o) CStr(o)).ToList())
        Finally
            Finish(f)
        End Try
    End Sub

End Class
