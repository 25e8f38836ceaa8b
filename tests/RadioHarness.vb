' Helpers for the radio tests: the stand-in radio (stubs/Radio) behind a socat pty, and the form
' put on-line against it as a user does (radio, model, Comm > COM port, baud, On-line).
Public Class StandInRadio
    Implements IDisposable

    Private Shared count As Integer
    Private process As Process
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
        Watch(psi)
        Dim until As Date = Date.Now.AddSeconds(5)
        Do Until IO.File.Exists(Link) Or Date.Now > until
            Threading.Thread.Sleep(20)
        Loop
        ' Mono takes a moment to start the stand-in behind the pty.
        Threading.Thread.Sleep(300)
    End Sub

    ''' <summary>For a stand-in that a subclass starts itself, with Watch.</summary>
    Protected Sub New()
    End Sub

    ''' <summary>Starts the stand-in's process, collecting what it writes to stderr (see Log).</summary>
    Protected Sub Watch(ByVal psi As ProcessStartInfo)
        psi.UseShellExecute = False
        psi.RedirectStandardError = True
        process = Process.Start(psi)
        AddHandler process.ErrorDataReceived, AddressOf OnLine
        process.BeginErrorReadLine()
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
        ' Over TCP the stand-in itself ends, and its end of the connection closes with it.
        Try
            If Not process.HasExited Then process.Kill()
            process.WaitForExit(2000)
        Catch
        End Try
        process.Dispose()
        If Link Is Nothing Then Return
        Try
            IO.File.Delete(Link)
        Catch
        End Try
    End Sub

End Class

''' <summary>Stands in for the voice read-out's folder: each WAV file of the program's folder
''' becomes a named pipe in a folder of its own that hands out the file's bytes, so the order in
''' which the program opens them to play is seen. Point the form's stRootPath at Dir.</summary>
Public Class WavTap
    Implements IDisposable

    Public ReadOnly Dir As String
    Private ReadOnly played As New List(Of String)
    Private ReadOnly pipes As New List(Of String)
    Private stopping As Boolean

    ' Flags: 1 O_WRONLY, 800 hex O_NONBLOCK.
    Private Declare Function open Lib "libc" (ByVal path As String, ByVal flags As Integer) As Integer
    Private Declare Function close Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function write Lib "libc" (ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr

    Public Sub New()
        Dir = IO.Path.Combine(IO.Path.GetTempPath(), "ctrpc-wav-" & Process.GetCurrentProcess().Id) & "/"
        IO.Directory.CreateDirectory(Dir)
        For Each wav As String In IO.Directory.GetFiles(RootPath, "*.wav")
            Dim pipe As String = Dir & IO.Path.GetFileName(wav)
            If Not IO.File.Exists(pipe) Then Process.Start("mkfifo", """" & pipe & """").WaitForExit()
            pipes.Add(pipe)
            Dim data() As Byte = IO.File.ReadAllBytes(wav)
            Dim t As New Threading.Thread(Sub() Serve(pipe, data))
            t.IsBackground = True
            t.Start()
        Next
    End Sub

    ' Plain open(2)/write(2): Mono's FileStream would refuse the pipe while the player has it
    ' open (its own sharing rules).
    Private Sub Serve(ByVal pipe As String, ByVal data() As Byte)
        Do
            ' Opening for writing waits until the program opens the pipe to read it.
            Dim fd As Integer = open(pipe, 1)
            If fd < 0 Or stopping Then
                If fd >= 0 Then close(fd)
                Return
            End If
            SyncLock played
                played.Add(IO.Path.GetFileNameWithoutExtension(pipe))
            End SyncLock
            write(fd, data, New IntPtr(data.Length))
            close(fd)
            ' Lets the player read to the end and let go (each file plays far longer than this).
            Threading.Thread.Sleep(30)
        Loop
    End Sub

    ''' <summary>The files played so far, by name without ".wav", in order; then forgets them.</summary>
    Public Function Take() As String
        SyncLock played
            Dim s As String = String.Join(" ", played)
            played.Clear()
            Return s
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        stopping = True
        ' Opening each pipe to read frees its waiting writer, which then sees the stop.
        For Each pipe As String In pipes
            Dim fd As Integer = open(pipe, &H800)
            If fd >= 0 Then close(fd)
        Next
        Try
            IO.Directory.Delete(Dir, True)
        Catch
        End Try
    End Sub

End Class

Public Module RadioHarness

    ''' <summary>Chooses the radio (and model, if given) in the main window, sets Comm > COM port
    ''' (answering its prompt) to a port that the stand-in's pty is named for, 9600 baud, the poll
    ''' speed if given, and clicks On-line; waits until the first frequency is shown.</summary>
    Public Sub GoOnline(ByVal f As CTR_PC.CTR, ByVal radio As StandInRadio, ByVal family As Integer, Optional ByVal model As Integer = -1, Optional ByVal comPort As Integer = 5, Optional ByVal pollSpeed As Integer = 0)
        Item(Of ComboBox)(f, "cboRadio").SelectedIndex = family
        If model >= 0 Then Item(Of ComboBox)(f, "cboModel").SelectedIndex = model
        Environment.SetEnvironmentVariable("SERIALNET_COM" & comPort, radio.Link)
        Answers.Enqueue("=" & comPort)
        Item(Of MenuItem)(f, "mnuSetCOMPort").PerformClick()
        Pump(100)
        Item(Of MenuItem)(f, "mnu9600").PerformClick()
        If pollSpeed > 0 Then
            ' Comm > Poll Speed opens the keypad.
            Item(Of MenuItem)(f, "mnuPollSpeed").PerformClick()
            Item(Of Button)(f, "btnClr").PerformClick()
            For Each c As Char In CStr(pollSpeed)
                Item(Of Button)(f, "btn" & c).PerformClick()
            Next
            Item(Of Button)(f, "btnOK").PerformClick()
        End If
        Item(Of Button)(f, "btnOnLine").PerformClick()
        Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text.Trim() <> ""), "no frequency shown; stand-in said: " & radio.Log)
    End Sub

    ''' <summary>Waits until the stand-in's last logged state holds each "name=value" given.</summary>
    Public Sub AssertRadio(ByVal radio As StandInRadio, ByVal ParamArray parts() As String)
        Assert.True(WaitFor(Function() Array.TrueForAll(parts, Function(p) (radio.State & " ").Contains(" " & p & " ") Or radio.State.Contains("[" & p & " ")), 3000), _
                    "expected " & String.Join(" ", parts) & ", stand-in said:" & vbLf & radio.Log)
    End Sub

    ''' <summary>Waits until the stand-in has logged the text.</summary>
    Public Sub AssertLogged(ByVal radio As StandInRadio, ByVal text As String)
        Assert.True(WaitFor(Function() radio.Log.Contains(text), 3000), "expected """ & text & """, stand-in said:" & vbLf & radio.Log)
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
