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

End Class
