' Helpers for the radio tests: the stand-in radio (stubs/Radio) behind a socat pty, and the form
' put on-line against it as a user does (radio, model, Comm > COM port, baud, On-line).
Public Class StandInRadio
    Implements IDisposable

    Private Shared count As Integer
    Private ReadOnly socat As Process
    Private ReadOnly lines As New List(Of String)
    ''' <summary>The pty that socat links to the stand-in.</summary>
    Public ReadOnly Link As String

    ''' <summary>Starts the stand-in for a family ("icom", "kenwood", "elecraft", "yaesu") with
    ''' -v, so that it logs each command it acts on to stderr.</summary>
    Public Sub New(ByVal family As String, Optional ByVal args As String = "")
        count += 1
        Link = "/tmp/ctrpc-radio-" & Process.GetCurrentProcess().Id & "-" & count
        Dim exe As String = IO.Path.GetFullPath(RootPath & "../../../../stubs/Radio/bin/Debug/net48/Radio.exe")
        Dim psi As New ProcessStartInfo("socat", "pty,link=" & Link & ",raw,echo=0 ""EXEC:mono " & exe & " " & family & " -v " & args & ",pty,raw,echo=0""")
        psi.UseShellExecute = False
        psi.RedirectStandardError = True
        socat = Process.Start(psi)
        AddHandler socat.ErrorDataReceived, AddressOf OnLine
        socat.BeginErrorReadLine()
        Dim until As Date = Date.Now.AddSeconds(5)
        Do Until IO.File.Exists(Link) Or Date.Now > until
            Threading.Thread.Sleep(20)
        Loop
        ' Mono takes a moment to start the stand-in behind the pty.
        Threading.Thread.Sleep(300)
    End Sub

    Private Sub OnLine(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        If e.Data Is Nothing Then Return
        SyncLock lines
            lines.Add(e.Data)
        End SyncLock
    End Sub

    ''' <summary>All that the stand-in has written to stderr so far.</summary>
    Public ReadOnly Property Log As String
        Get
            SyncLock lines
                Return String.Join(vbLf, lines)
            End SyncLock
        End Get
    End Property

    ''' <summary>The state that the stand-in logged last ("freq=... mode=... ptt=...").</summary>
    Public ReadOnly Property State As String
        Get
            SyncLock lines
                For i As Integer = lines.Count - 1 To 0 Step -1
                    If lines(i).Contains("[vfo=") Then Return lines(i).Substring(lines(i).IndexOf("[vfo="))
                Next
            End SyncLock
            Return ""
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' With socat gone the pty closes and the stand-in reads the end of its input and stops.
        Try
            If Not socat.HasExited Then socat.Kill()
            socat.WaitForExit(2000)
        Catch
        End Try
        socat.Dispose()
    End Sub

End Class

Public Module RadioHarness

    ''' <summary>Chooses the radio (and model, if given) in the main window, sets Comm > COM port
    ''' (answering its prompt) to a port that the stand-in's pty is named for, 9600 baud, and
    ''' clicks On-line; waits until the first frequency is shown.</summary>
    Public Sub GoOnline(ByVal f As CTR_PC.CTR, ByVal radio As StandInRadio, ByVal family As Integer, Optional ByVal model As Integer = -1, Optional ByVal comPort As Integer = 5)
        Item(Of ComboBox)(f, "cboRadio").SelectedIndex = family
        If model >= 0 Then Item(Of ComboBox)(f, "cboModel").SelectedIndex = model
        Environment.SetEnvironmentVariable("SERIALNET_COM" & comPort, radio.Link)
        Answers.Enqueue("=" & comPort)
        Item(Of MenuItem)(f, "mnuSetCOMPort").PerformClick()
        Pump(100)
        Item(Of MenuItem)(f, "mnu9600").PerformClick()
        Item(Of Button)(f, "btnOnLine").PerformClick()
        Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text.Trim() <> ""), "no frequency shown; stand-in said: " & radio.Log)
    End Sub

    ''' <summary>Waits until the stand-in's last logged state holds each "name=value" given.</summary>
    Public Sub AssertRadio(ByVal radio As StandInRadio, ByVal ParamArray parts() As String)
        Assert.True(WaitFor(Function() Array.TrueForAll(parts, Function(p) (radio.State & " ").Contains(" " & p & " ") Or radio.State.Contains("[" & p & " ")), 3000), _
                    "expected " & String.Join(" ", parts) & ", stand-in said:" & vbLf & radio.Log)
    End Sub

    ''' <summary>Waits until the form shows text in the named control.</summary>
    Public Sub AssertShown(ByVal f As CTR_PC.CTR, ByVal name As String, ByVal text As String)
        Dim c As Control = Item(Of Control)(f, name)
        Assert.True(WaitFor(Function() c.Text = text, 3000), name & " shows """ & c.Text & """, not """ & text & """")
    End Sub

    ''' <summary>Clicks Off-line if the form is on-line, then closes it.</summary>
    Public Sub Finish(ByVal f As CTR_PC.CTR)
        If f.boOnLine Then Item(Of Button)(f, "btnOnLine").PerformClick()
        Pump(100)
        CloseForm(f)
        ' A test that failed half-way may leave the port open: close it before the pty goes.
        If f.SerialPort.Enabled Then f.SerialPort.Enabled = False
    End Sub

    ''' <summary>Types a frequency on the keypad as a user does: click the frequency box, the keys,
    ''' then OK.</summary>
    Public Sub TypeFrequency(ByVal f As CTR_PC.CTR, ByVal digits As String)
        TypeOnKeypad(f, "txtFreq_GotFocus", digits)
    End Sub

    ''' <summary>Opens the keypad by the box's GotFocus handler (as a click on the box does), clears
    ''' it, clicks the keys for the text ("0"-"9", ".", "-") and OK.</summary>
    Public Sub TypeOnKeypad(ByVal f As CTR_PC.CTR, ByVal gotFocus As String, ByVal keys As String)
        CallPrivate(f, gotFocus, f, EventArgs.Empty)
        Item(Of Button)(f, "btnClr").PerformClick()
        For Each c As Char In keys
            Select Case c
                Case "."c : Item(Of Button)(f, "btnDot").PerformClick()
                Case "-"c : Item(Of Button)(f, "btnMinus").PerformClick()
                Case Else : Item(Of Button)(f, "btn" & c).PerformClick()
            End Select
        Next
        Item(Of Button)(f, "btnOK").PerformClick()
    End Sub

End Module
