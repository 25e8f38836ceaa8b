Imports CTR_PC

' Issue 4: scanning and the band scope, from the main window against the stand-in radio
' (stubs/Radio) behind a pty; the busy frequencies give the scans something to stop on.
Public Class ScanTests

    ''' <summary>Every frequency that the stand-in was told to tune to, in order.</summary>
    Private Function Tuned(ByVal radio As StandInRadio) As List(Of Long)
        Dim found As New List(Of Long)
        For Each line As String In radio.Log.Split(ChrW(10))
            If line.Contains("set frequency") Then
                Dim at As Integer = line.IndexOf(" freq=") + 6
                found.Add(CLng(line.Substring(at, line.IndexOf(" "c, at) - at)))
            End If
        Next
        Return found
    End Function

    Private Function Highest(ByVal freqs As List(Of Long)) As Long
        Dim top As Long = 0
        For Each v As Long In freqs
            top = Math.Max(top, v)
        Next
        Return top
    End Function

    ''' <summary>Clears the keypad, keys in the digits and presses OK, as a user does.</summary>
    Private Sub KeyIn(ByVal f As CTR, ByVal digits As String)
        Item(Of Button)(f, "btnClr").PerformClick()
        For Each c As Char In digits
            Item(Of Button)(f, If(c = "."c, "btnDot", "btn" & c)).PerformClick()
        Next
        Item(Of Button)(f, "btnOK").PerformClick()
    End Sub

    ''' <summary>On-line as a user goes (RadioHarness), then waits for the radio's frequency.</summary>
    Private Sub OnLine(ByVal f As CTR, ByVal radio As StandInRadio, ByVal family As Integer, ByVal model As Integer, ByVal shown As String)
        GoOnline(f, radio, family, model)
        Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text.Trim() = shown), Item(Of TextBox)(f, "txtFreq").Text & vbLf & radio.Log)
        Pump(300)
    End Sub

    ''' <summary>Scan > Scan Speed on the keypad, then the scan type.</summary>
    Private Sub Prepare(ByVal f As CTR, ByVal scanType As Integer, Optional ByVal speed As Integer = 200)
        Item(Of MenuItem)(f, "mnuScanSpeed").PerformClick()
        KeyIn(f, CStr(speed))
        Item(Of ComboBox)(f, "cboScanType").SelectedIndex = scanType
    End Sub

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
                Assert.True(WaitFor(Function() Tuned(radio).Count >= 3), radio.Log)
                Dim steps As List(Of Long) = Tuned(radio)
                Assert.Equal(14075000L, steps(0))
                Assert.Equal(14076000L, steps(1))
                scan.PerformClick()
                Assert.Equal("Scan", scan.Text)
                ' Stopped, it only echoes the frequency shown: no further step.
                Pump(300)
                Dim last As Long = Highest(Tuned(radio))
                Pump(600)
                Assert.Equal(last, Highest(Tuned(radio)))
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

End Class
