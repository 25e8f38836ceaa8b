Imports CTR_PC

' Issue 9: the WinKey CW keyer on the second serial port, tried from the Keyer tab against the
' stand-in keyer (stubs/Keyer) through a socat pty.
Public Class KeyerTests

    <Fact>
    Public Sub OnlineSetsUpTheKeyerOnTheChosenPortAndOfflineClosesIt()
        Dim f As CTR = StartForm()
        Dim rig As New KeyerRig()
        Try
            Item(Of TabControl)(f, "tabCtrl").SelectedIndex = 1
            Item(Of ComboBox)(f, "cboKeyerComPort").Text = "COM7"
            Answers.Enqueue("No")                  ' the radio is not in CW mode: go on anyway
            Item(Of Button)(f, "btnKeyerOnline").PerformClick()
            Assert.Contains(Prompts, Function(p) p.Contains("may not be in CW mode"))
            Assert.True(f.KeyerSerialPort.Enabled)
            Assert.Equal("Keyer On-line", Item(Of Button)(f, "btnKeyerOnline").Text)
            Assert.False(Item(Of ComboBox)(f, "cboKeyerComPort").Enabled)
            Assert.True(Item(Of MenuItem)(f, "mnuKeySettings").Enabled)
            Assert.True(Item(Of MenuItem)(f, "mnuKeyTxFile").Enabled)
            Assert.True(WaitFor(Function() rig.Log.Contains("host open")))
            Assert.Equal(
                "host close: reset" & vbLf &
                "mode 44: iambic B, echo sent, echo paddle" & vbLf &
                "pins 04: P3=Key, P5=Off" & vbLf &
                "sidetone 800 Hz" & vbLf &
                "speed 18 wpm" & vbLf &
                "farnsworth 18 wpm" & vbLf &
                "pot range 5-50 wpm" & vbLf &
                "host open" & vbLf, rig.Log.Substring(rig.Log.IndexOf("host close")))

            Item(Of Button)(f, "btnKeyerOnline").PerformClick()
            Assert.False(f.boKeyerOnline)
            Assert.False(f.KeyerSerialPort.Enabled)
            Assert.Equal("Keyer Off-line", Item(Of Button)(f, "btnKeyerOnline").Text)
            Assert.True(Item(Of ComboBox)(f, "cboKeyerComPort").Enabled)
            Assert.False(Item(Of MenuItem)(f, "mnuKeySettings").Enabled)

            ' A port that will not open leaves the keyer off-line with a message.
            Item(Of ComboBox)(f, "cboKeyerComPort").Text = "COM8"
            Environment.SetEnvironmentVariable("SERIALNET_COM8", "/nonexistent/keyer")
            Item(Of Button)(f, "btnKeyerOnline").PerformClick()
            Assert.Contains("Unable to open COM8", Prompts(Prompts.Count - 1))
            Assert.False(f.boKeyerOnline)
            Assert.Equal("Port failed to open", Item(Of TextBox)(f, "txtKeyTx").Text)
            Assert.Equal("Keyer Off-line", Item(Of Button)(f, "btnKeyerOnline").Text)
        Finally
            Environment.SetEnvironmentVariable("SERIALNET_COM8", Nothing)
            rig.GoOffline(f)
            rig.Dispose()
            CloseForm(f)
        End Try
    End Sub

End Class
