' Stand-in for the WinKey-type CW keyer that CTR-PC drives on its second serial port
' (KeyerSerialPort, 1200 baud 8N1). Run behind a socat pty: it reads the commands on stdin and
' answers on stdout, as worked out from what CTR-PC sends (ConfigWinKey, Tx2Keyer, the Keyer tab's
' buttons) and reads (DecodeWinKey):
'   00 03 host close (resets the keyer)      00 02 host open (status, pot and echo bytes start)
'   01 n  sidetone 4000/n Hz                 02 n  speed n WPM
'   05 min range x  speed-pot set-up         06 1/0 pause on/off
'   08    backspace (drops the last unsent)  09 n  output pins (bit 2 key P3, bit 3 key P5,
'   0A    clear the buffer                          bit 0 PTT on P5, bit 1 tone on P5)
'   0B 1/0 tune (key down) on/off            0D n  Farnsworth speed n WPM
'   0E n  mode (bits 5-4 paddle mode 0 iambic B, 1 iambic A, 2 ultimatic, 3 bug; 8 paddles swapped;
'         4 echo sent text; 40 echo paddle text; 2 autospace; 1 CT spacing)
'   20-7F text, queued and keyed in Morse at the set speed
' It answers: status bytes C0 + 1 XOFF (buffer full) + 2 paddle + 4 busy sending + 8 tune
' + 10 paused with text waiting; speed-pot bytes 80 + (pot WPM - pot minimum); each character
' echoed as it has been keyed.
' Options: --log FILE (what it does and keys; else stderr), --buffer N (buffer size, 64),
' --panel FILE (lines appended there work the front panel: "pot N" turns the speed pot to N WPM,
' "paddle TEXT" keys TEXT with the paddles), --bluetooth (a Bluetooth serial module in front:
' "+++" CR enters its command mode, AT lines up to "ATMD" go to the module, not the keyer).
Imports System.IO
Imports System.Threading

Module Keyer

    Private input As Stream
    Private output As Stream
    Private ReadOnly gate As New Object
    Private ReadOnly outLock As New Object
    Private ReadOnly logLock As New Object
    Private logPath As String = ""
    Private panelPath As String = ""
    Private bluetooth As Boolean
    Private ReadOnly pending As New Queue(Of Integer)

    ' keyer state, under gate
    Private hostOpen, paused, tuning, paddleActive, keying, xoff As Boolean
    Private capacity As Integer = 64
    Private ReadOnly buffer As New List(Of Char)
    Private ReadOnly paddleText As New Queue(Of Char)
    Private wpm As Integer = 20
    Private farns As Integer
    Private mode As Integer
    Private potMin As Integer = 5
    Private potRange As Integer
    Private lastStatus As Integer = -1
    Private ReadOnly sent As New Text.StringBuilder

    Private ReadOnly morse As New Dictionary(Of Char, String)

    Sub Main(ByVal args() As String)
        For i As Integer = 0 To args.Length - 1
            Select Case args(i)
                Case "--log" : i += 1 : logPath = args(i)
                Case "--panel" : i += 1 : panelPath = args(i)
                Case "--buffer" : i += 1 : capacity = Math.Max(2, CInt(args(i)))
                Case "--bluetooth" : bluetooth = True
            End Select
        Next
        Dim codes() As String = Split("A .- B -... C -.-. D -.. E . F ..-. G --. H .... I .. J .--- K -.- L .-.. M -- N -. O --- P .--. Q --.- R .-. S ... T - U ..- V ...- W .-- X -..- Y -.-- Z --.. " &
            "0 ----- 1 .---- 2 ..--- 3 ...-- 4 ....- 5 ..... 6 -.... 7 --... 8 ---.. 9 ----. . .-.-.- , --..-- ? ..--.. / -..-. = -...- + .-.-. - -....- ( -.--. ) -.--.- ' .----. : ---... "" .-..-. @ .--.-.", " ")
        For i As Integer = 0 To codes.Length - 2 Step 2
            morse(codes(i)(0)) = codes(i + 1)
        Next
        input = Console.OpenStandardInput()
        output = Console.OpenStandardOutput()
        Dim t As New Thread(AddressOf KeyingLoop) With {.IsBackground = True}
        t.Start()
        If panelPath <> "" Then
            Dim p As New Thread(AddressOf PanelLoop) With {.IsBackground = True}
            p.Start()
        End If
        Log("power on")
        Try
            Do
                Dim b As Integer = NextByte()
                If b < 0 Then Exit Do
                Command(b)
            Loop
        Catch ex As EndOfStreamException
        End Try
        Log("port closed")
    End Sub

    Private Sub Command(ByVal b As Integer)
        Select Case b
            Case 0
                Dim s As Integer = Arg()
                SyncLock gate
                    If s = 2 Then
                        hostOpen = True
                        lastStatus = -1
                        Log("host open")
                        ReportStatus()
                    ElseIf s = 3 Then
                        FlushSent()
                        hostOpen = False
                        paused = False
                        tuning = False
                        buffer.Clear()
                        xoff = False
                        mode = 0
                        farns = 0
                        Log("host close: reset")
                    Else
                        Log("unknown admin command " & Hex2(s))
                    End If
                End SyncLock
            Case 1
                Dim n As Integer = Arg()
                Log("sidetone " & If(n = 0, "off", CStr(4000 \ n) & " Hz"))
            Case 2
                Dim n As Integer = Arg()
                SyncLock gate
                    If n > 0 Then wpm = n
                End SyncLock
                Log("speed " & n & " wpm")
            Case 5
                Dim lo As Integer = Arg()
                Dim range As Integer = Arg()
                Dim x As Integer = Arg()
                SyncLock gate
                    potMin = lo
                    potRange = Math.Min(range, 63)
                End SyncLock
                Log("pot range " & lo & "-" & (lo + range) & " wpm")
            Case 6
                Dim n As Integer = Arg()
                SyncLock gate
                    paused = (n <> 0)
                    Log("pause " & If(paused, "on", "off"))
                    ReportStatus()
                    Monitor.PulseAll(gate)
                End SyncLock
            Case 8
                SyncLock gate
                    If buffer.Count > 0 Then buffer.RemoveAt(buffer.Count - 1)
                    Log("backspace")
                    UpdateXoff()
                    ReportStatus()
                End SyncLock
            Case 9
                Dim n As Integer = Arg()
                Dim p5 As String = "Off"
                If (n And 8) > 0 Then
                    p5 = "Key"
                ElseIf (n And 1) > 0 Then
                    p5 = "PTT"
                ElseIf (n And 2) > 0 Then
                    p5 = "Tone"
                End If
                Log("pins " & Hex2(n) & ": P3=" & If((n And 4) > 0, "Key", "Off") & ", P5=" & p5)
            Case 10
                SyncLock gate
                    buffer.Clear()
                    paused = False
                    Log("clear buffer")
                    UpdateXoff()
                    ReportStatus()
                End SyncLock
            Case 11
                Dim n As Integer = Arg()
                SyncLock gate
                    tuning = (n <> 0)
                    Log("tune " & If(tuning, "on: key down", "off: key up"))
                    ReportStatus()
                    Monitor.PulseAll(gate)
                End SyncLock
            Case 13
                Dim n As Integer = Arg()
                SyncLock gate
                    farns = n
                End SyncLock
                Log("farnsworth " & n & " wpm")
            Case 14
                Dim n As Integer = Arg()
                SyncLock gate
                    mode = n
                End SyncLock
                Dim kinds() As String = {"iambic B", "iambic A", "ultimatic", "bug"}
                Dim s As String = "mode " & Hex2(n) & ": " & kinds((n >> 4) And 3)
                If (n And 8) > 0 Then s &= ", paddles swapped"
                If (n And 4) > 0 Then s &= ", echo sent"
                If (n And &H40) > 0 Then s &= ", echo paddle"
                If (n And 2) > 0 Then s &= ", autospace"
                If (n And 1) > 0 Then s &= ", CT spacing"
                Log(s)
            Case &H20 To &H7F
                SyncLock gate
                    If Not hostOpen Then Return
                    If buffer.Count >= capacity Then
                        Log("buffer full: lost " & ChrW(b))
                    Else
                        buffer.Add(ChrW(b))
                    End If
                    UpdateXoff()
                    ReportStatus()
                    Monitor.PulseAll(gate)
                End SyncLock
            Case Else
                Log("unknown command " & Hex2(b))
        End Select
    End Sub

    ' Sends the characters of the buffer (and of the paddles, first) in Morse at the set speed.
    Private Sub KeyingLoop()
        Do
            Dim ch As Char
            Dim fromPaddle As Boolean
            Dim unit, gap As Double
            SyncLock gate
                Do Until paddleText.Count > 0 OrElse (hostOpen AndAlso Not paused AndAlso Not tuning AndAlso buffer.Count > 0)
                    If keying Then
                        keying = False
                        FlushSent()
                        ReportStatus()
                    End If
                    Monitor.Wait(gate, 50)
                Loop
                fromPaddle = paddleText.Count > 0
                If fromPaddle Then
                    ch = paddleText.Dequeue()
                    paddleActive = True
                Else
                    ch = buffer(0)
                    buffer.RemoveAt(0)
                    keying = True
                    UpdateXoff()
                End If
                ReportStatus()
                unit = 1200.0 / wpm
                gap = unit
                If farns > 0 AndAlso farns < wpm Then
                    ' Farnsworth: characters at the set speed, spaces stretched to the slower one.
                    gap = (60000.0 * wpm - 37200.0 * farns) / (farns * wpm) / 19
                End If
            End SyncLock
            Dim code As String = Nothing
            If ch = " "c Then
                ' with the 3 units after the last character: 7, or 6 with CT spacing
                Thread.Sleep(CInt(gap * If((mode And 1) > 0, 3, 4)))
            ElseIf morse.TryGetValue(Char.ToUpper(ch), code) Then
                For Each e As Char In code
                    Thread.Sleep(CInt(unit * If(e = "-"c, 3, 1)))
                    Thread.Sleep(CInt(unit))
                Next
                Thread.Sleep(CInt(gap * 3 - unit))
            Else
                Continue Do
            End If
            SyncLock gate
                If (mode And If(fromPaddle, &H40, 4)) > 0 AndAlso hostOpen Then Send(AscW(Char.ToUpper(ch)))
                If fromPaddle Then
                    If paddleText.Count = 0 Then
                        paddleActive = False
                        ReportStatus()
                    End If
                Else
                    sent.Append(Char.ToUpper(ch))
                End If
            End SyncLock
        Loop
    End Sub

    ' Reads the front-panel file: "pot N" turns the speed pot, "paddle TEXT" keys with the paddles.
    Private Sub PanelLoop()
        Dim pos As Long = 0
        Dim part As String = ""
        Do
            Thread.Sleep(50)
            Try
                If Not File.Exists(panelPath) Then Continue Do
                Using fs As New FileStream(panelPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                    If fs.Length < pos Then pos = 0
                    fs.Position = pos
                    Dim data(CInt(fs.Length - pos) - 1) As Byte
                    Dim n As Integer = fs.Read(data, 0, data.Length)
                    pos += n
                    part &= Text.Encoding.ASCII.GetString(data, 0, n)
                End Using
            Catch ex As IOException
                Continue Do
            End Try
            Do While part.Contains(vbLf)
                Dim line As String = part.Substring(0, part.IndexOf(vbLf)).Trim()
                part = part.Substring(part.IndexOf(vbLf) + 1)
                If line.StartsWith("pot ") Then
                    SyncLock gate
                        Dim v As Integer = Math.Max(0, Math.Min(potRange, CInt(line.Substring(4)) - potMin))
                        wpm = potMin + v
                        Log("pot " & wpm & " wpm")
                        If hostOpen AndAlso potRange > 0 Then Send(&H80 Or v)
                    End SyncLock
                ElseIf line.StartsWith("paddle ") Then
                    SyncLock gate
                        Log("paddle: " & line.Substring(7).ToUpper())
                        For Each c As Char In line.Substring(7)
                            paddleText.Enqueue(c)
                        Next
                        Monitor.PulseAll(gate)
                    End SyncLock
                End If
            Loop
        Loop
    End Sub

    ' XOFF goes up when the buffer is three quarters full and down again at one quarter.
    Private Sub UpdateXoff()
        If buffer.Count >= Math.Max(1, capacity * 3 \ 4) Then
            xoff = True
        ElseIf buffer.Count <= capacity \ 4 Then
            xoff = False
        End If
    End Sub

    ' Sends the status byte when it has changed (host open only); call under gate.
    Private Sub ReportStatus()
        Dim st As Integer = &HC0
        If xoff Then st = st Or 1
        If paddleActive Then st = st Or 2
        If keying Then st = st Or 4
        If tuning Then st = st Or 8
        If paused AndAlso buffer.Count > 0 Then st = st Or &H10
        If hostOpen AndAlso st <> lastStatus Then
            lastStatus = st
            Send(st)
        End If
    End Sub

    Private Sub FlushSent()
        If sent.Length > 0 Then
            Log("sent: " & sent.ToString())
            sent.Length = 0
        End If
    End Sub

    Private Sub Send(ByVal b As Integer)
        SyncLock outLock
            Try
                output.WriteByte(CByte(b))
                output.Flush()
            Catch ex As IOException
            End Try
        End SyncLock
    End Sub

    Private Function Arg() As Integer
        Dim b As Integer = NextByte()
        If b < 0 Then Throw New EndOfStreamException()
        Return b
    End Function

    ' The next byte for the keyer; with --bluetooth, "+++" CR and the AT lines after it up to
    ' "ATMD" go to the Bluetooth module instead.
    Private Function NextByte() As Integer
        If pending.Count > 0 Then Return pending.Dequeue()
        Dim b As Integer = input.ReadByte()
        If Not bluetooth OrElse b <> AscW("+"c) Then Return b
        Dim want As String = "+++" & vbCr
        Dim got As New List(Of Integer) From {b}
        Do While got.Count < want.Length
            Dim c As Integer = input.ReadByte()
            If c < 0 Then Exit Do
            got.Add(c)
            If c <> AscW(want(got.Count - 1)) Then Exit Do
        Loop
        If got.Count = want.Length AndAlso got(want.Length - 1) = 13 Then
            Log("bluetooth: command mode")
            Dim line As String = ""
            Do
                Dim c As Integer = input.ReadByte()
                If c < 0 Then Return -1
                If c = 13 Then
                    Log("bluetooth: " & line)
                    If line = "ATMD" Then Exit Do
                    line = ""
                ElseIf c <> 10 Then
                    line &= ChrW(c)
                End If
            Loop
            Log("bluetooth: data mode")
            Return NextByte()
        End If
        For i As Integer = 1 To got.Count - 1
            pending.Enqueue(got(i))
        Next
        Return got(0)
    End Function

    Private Function Hex2(ByVal n As Integer) As String
        Return Hex(n).PadLeft(2, "0"c)
    End Function

    Private Sub Log(ByVal s As String)
        SyncLock logLock
            If logPath = "" Then
                Console.Error.WriteLine(s)
            Else
                File.AppendAllText(logPath, s & vbLf)
            End If
        End SyncLock
    End Sub

End Module
