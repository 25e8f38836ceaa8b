' Stand-in for a ham-radio transceiver on a serial port, for trying CTR-PC without a radio. It
' speaks the CAT commands that CTR-PC sends, worked out from CTR-PC's own code: Icom CI-V
' (FE FE adr E0 ... FD, BCD frequency), Kenwood and Elecraft (ASCII ending in ";") and Yaesu
' FT-817/847/857/897 (5-byte commands, opcode last). It keeps a frequency and mode per VFO, the
' PTT, tone, offset and lock state, and answers on stdout, one reply per request in one write and
' nothing unsolicited; what it does not understand (such as Bluetooth AT text) goes to stderr.
' Run it behind a pty that socat makes, e.g.
'   socat pty,link=/tmp/radio0,raw,echo=0 EXEC:"mono Radio.exe icom",pty,raw,echo=0
' and give CTR-PC the pty as SERIALNET_COM<n>=/tmp/radio0.
'
' Radio.exe icom|kenwood|elecraft|yaesu [options]
'   --freq HZ        starting frequency (default 14074000)
'   --id N           Kenwood/Elecraft ID number (default 19 for kenwood, 17 for elecraft)
'   --civ4           Icom: answer the frequency in four bytes (IC-731/735) instead of five
'   --level S        signal level everywhere, S-meter units 0-15 (default 0: quiet, squelch shut)
'   --busy HZ=S      a frequency that carries a signal of level S (0-15); give it once for each
'                    busy frequency (no ":" or "," here: socat's EXEC address takes those)
'   --tcp PORT       serve on 127.0.0.1:PORT instead of stdin/stdout; there ESC ESC "ATH1" and
'                    ESC ESC "ATH0" (CTR-PC's hardware PTT in network mode) key and unkey it
'   -v               also log each command understood and the state it leaves to stderr

Public Module Radio

    Private family As String = ""
    Private verbose As Boolean
    Private ReadOnly busy As New Dictionary(Of Long, Integer)
    Private floorLevel As Integer
    Private kenId As Integer = -1
    Private civBytes As Integer = 5

    ' Radio state. VFO 0 is A (FT-847: main), 1 is B (FT-847: sat RX), 2 is FT-847 sat TX.
    Private ReadOnly freq() As Long = {14074000, 14074000, 14074000}
    Private ReadOnly mode() As Integer = {-1, -1, -1}
    Private vfo As Integer
    Private ptt As Boolean
    Private locked As Boolean
    Private toneMode As String = "off"
    Private toneHz As Double
    Private dcsCode As Integer
    Private toneNumber As Integer
    Private shift As String = "simplex"
    Private offsetHz As Long
    Private ReadOnly outLock As New Object
    Private output As IO.Stream
    Private overTcp As Boolean

    Public Function Main(ByVal args() As String) As Integer
        Dim tcpPort As Integer = 0
        Dim i As Integer = 0
        Try
            Do While i < args.Length
                Select Case args(i)
                    Case "--freq" : i += 1 : freq(0) = CLng(args(i)) : freq(1) = freq(0) : freq(2) = freq(0)
                    Case "--id" : i += 1 : kenId = CInt(args(i))
                    Case "--level" : i += 1 : floorLevel = CInt(args(i))
                    Case "--busy"
                        i += 1
                        Dim p() As String = args(i).Split("="c)
                        busy(CLng(p(0))) = CInt(p(1))
                    Case "--tcp" : i += 1 : tcpPort = CInt(args(i))
                    Case "--civ4" : civBytes = 4
                    Case "-v" : verbose = True
                    Case Else : family = args(i).ToLowerInvariant()
                End Select
                i += 1
            Loop
        Catch ex As Exception
            family = ""
        End Try
        If family <> "icom" And family <> "kenwood" And family <> "elecraft" And family <> "yaesu" Then
            Console.Error.WriteLine("usage: Radio.exe icom|kenwood|elecraft|yaesu [--freq HZ] [--id N] [--civ4] [--level S] [--busy HZ=S]... [--tcp PORT] [-v]")
            Return 2
        End If
        If kenId < 0 Then kenId = If(family = "elecraft", 17, 19)
        ' Modes as each family codes them: USB.
        Dim startMode As Integer = If(family = "icom", 1, If(family = "yaesu", 1, Asc("2")))
        mode(0) = startMode : mode(1) = startMode : mode(2) = startMode

        If tcpPort > 0 Then
            Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, tcpPort)
            listener.Start()
            overTcp = True
            Note("listening on 127.0.0.1:" & tcpPort)
            Do
                Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                    client.NoDelay = True
                    Dim s As IO.Stream = client.GetStream()
                    Serve(s, s)
                End Using
            Loop
        End If
        Serve(Console.OpenStandardInput(), Console.OpenStandardOutput())
        Return 0
    End Function

    ''' <summary>Reads commands until the input ends; replies go to out.</summary>
    Private Sub Serve(ByVal input As IO.Stream, ByVal out As IO.Stream)
        output = out
        Dim buf(1023) As Byte
        Dim pending As New List(Of Byte)
        Do
            Dim n As Integer
            Try
                n = input.Read(buf, 0, buf.Length)
            Catch ex As IO.IOException
                n = 0
            End Try
            If n <= 0 Then Exit Do
            For k As Integer = 0 To n - 1
                pending.Add(buf(k))
            Next
            If overTcp Then TakeLinePtt(pending)
            Select Case family
                Case "icom" : ParseIcom(pending)
                Case "yaesu" : ParseYaesu(pending)
                Case Else : ParseKenwood(pending)
            End Select
        Loop
    End Sub

#Region "Shared helpers"

    ' Over TCP the PTT line is the text ESC ESC "ATH1" (on) or ESC ESC "ATH0" (off), sent whole
    ' between CAT commands; it is taken out before the family's parser sees the bytes.
    Private Sub TakeLinePtt(ByVal p As List(Of Byte))
        Dim k As Integer = 0
        Do While k + 5 < p.Count
            If p(k) = 27 AndAlso p(k + 1) = 27 AndAlso p(k + 2) = Asc("A") AndAlso p(k + 3) = Asc("T") AndAlso p(k + 4) = Asc("H") AndAlso (p(k + 5) = Asc("0") Or p(k + 5) = Asc("1")) Then
                ptt = p(k + 5) = Asc("1")
                p.RemoveRange(k, 6)
                Said("PTT line")
            Else
                k += 1
            End If
        Loop
    End Sub

    Private Sub Reply(ByVal data() As Byte)
        SyncLock outLock
            Try
                output.Write(data, 0, data.Length)
                output.Flush()
            Catch ex As IO.IOException
            End Try
        End SyncLock
    End Sub

    Private Sub Note(ByVal text As String)
        Console.Error.WriteLine("radio: " & text)
        Console.Error.Flush()
    End Sub

    Private Sub Unknown(ByVal what As String, ByVal data As IList(Of Byte), ByVal start As Integer, ByVal count As Integer)
        Dim hex As New Text.StringBuilder
        Dim text As New Text.StringBuilder
        For k As Integer = start To start + count - 1
            hex.Append(data(k).ToString("X2")).Append(" ")
            text.Append(If(data(k) >= 32 And data(k) < 127, ChrW(data(k)), "."c))
        Next
        Note("not understood (" & what & "): " & hex.ToString().TrimEnd() & "  """ & text.ToString() & """")
    End Sub

    Private Sub Said(ByVal text As String)
        If verbose Then Note(text & "  [" & StateText() & "]")
    End Sub

    Private Function StateText() As String
        Return "vfo=" & "ABC".Substring(vfo, 1) & " freq=" & freq(vfo) & " mode=" & If(family = "kenwood" Or family = "elecraft", ChrW(mode(vfo)), Hex(mode(vfo))) & " ptt=" & If(ptt, "on", "off") & _
            " tone=" & toneMode & " " & toneHz.ToString("0.0", Globalization.CultureInfo.InvariantCulture) & " dcs=" & dcsCode.ToString("000") & " tone#=" & toneNumber & _
            " shift=" & shift & " offset=" & offsetHz & " lock=" & If(locked, "on", "off") & " S=" & Level()
    End Function

    ''' <summary>The signal level, 0-15 on CTR-PC's meter scale, at the tuned frequency.</summary>
    Private Function Level() As Integer
        Dim s As Integer
        If busy.TryGetValue(freq(vfo), s) Then Return s
        Return floorLevel
    End Function

    ' Packs value as 2-digit BCD bytes, least significant byte first.
    Private Function BcdLE(ByVal value As Long, ByVal count As Integer) As Byte()
        Dim b(count - 1) As Byte
        For k As Integer = 0 To count - 1
            Dim two As Integer = CInt(value Mod 100)
            b(k) = CByte((two \ 10) * 16 + two Mod 10)
            value \= 100
        Next
        Return b
    End Function

    Private Function FromBcd(ByVal b As Byte) As Integer
        Return (b >> 4) * 10 + (b And 15)
    End Function

    ' Reads count BCD bytes, most significant first when bigEndian.
    Private Function ReadBcd(ByVal data As IList(Of Byte), ByVal start As Integer, ByVal count As Integer, ByVal bigEndian As Boolean) As Long
        Dim v As Long = 0
        For k As Integer = 0 To count - 1
            Dim idx As Integer = If(bigEndian, start + k, start + count - 1 - k)
            v = v * 100 + FromBcd(data(idx))
        Next
        Return v
    End Function

#End Region

#Region "Icom CI-V"

    ' Frames run FE FE to-address from-address command [sub-command] [data] FD. Any radio address
    ' is answered, from that address to the controller's.
    Private Sub ParseIcom(ByVal p As List(Of Byte))
        Do
            Dim start As Integer = -1
            For k As Integer = 0 To p.Count - 2
                If p(k) = &HFE And p(k + 1) = &HFE Then start = k : Exit For
            Next
            If start < 0 Then
                ' Text outside a frame is logged once its line ends.
                Dim cr As Integer = p.IndexOf(13)
                If cr >= 0 Then
                    Unknown("outside a CI-V frame", p, 0, cr + 1)
                    p.RemoveRange(0, cr + 1)
                    Continue Do
                End If
                Return
            End If
            If start > 0 Then
                Unknown("outside a CI-V frame", p, 0, start)
                p.RemoveRange(0, start)
            End If
            Dim endAt As Integer = p.IndexOf(&HFD)
            If endAt < 0 Then Return
            Dim frame As List(Of Byte) = p.GetRange(0, endAt + 1)
            p.RemoveRange(0, endAt + 1)
            ' FE FE FE ... : drop the extra preamble bytes.
            Do While frame.Count > 2 AndAlso frame(2) = &HFE
                frame.RemoveAt(0)
            Loop
            IcomFrame(frame)
        Loop
    End Sub

    Private Sub IcomFrame(ByVal f As List(Of Byte))
        If f.Count < 6 Then Unknown("short CI-V frame", f, 0, f.Count) : Return
        Dim adrs As Byte = f(2)
        Dim ctl As Byte = f(3)
        Dim cmd As Byte = f(4)
        Dim data As List(Of Byte) = f.GetRange(5, f.Count - 6)
        Dim answer As New List(Of Byte)
        Select Case cmd
            Case &H3 ' read frequency
                If data.Count = 0 Then answer.AddRange(BcdLE(freq(vfo) Mod CLng(10 ^ (2 * civBytes)), civBytes))
            Case &H4 ' read mode and filter
                If data.Count = 0 Then answer.Add(CByte(mode(vfo))) : answer.Add(1)
            Case &H5 ' set frequency (4 or 5 BCD bytes); answered with the frequency set
                If data.Count >= 4 Then
                    freq(vfo) = ReadBcd(data, 0, data.Count, False)
                    Said("set frequency")
                    answer.AddRange(BcdLE(freq(vfo), data.Count))
                End If
            Case &H6 ' set mode; answered with the mode set
                If data.Count >= 1 AndAlso data(0) <= 8 Then
                    mode(vfo) = data(0)
                    Said("set mode")
                    answer.Add(CByte(mode(vfo))) : answer.Add(1)
                End If
            Case &H7 ' VFO: 00 A, 01 B, A0 A=B
                If data.Count = 1 Then
                    Select Case data(0)
                        Case 0, 1 : vfo = data(0) : Said("select VFO")
                        Case &HA0 : freq(1 - vfo) = freq(vfo) : mode(1 - vfo) = mode(vfo) : Said("A=B")
                        Case Else : data = Nothing
                    End Select
                Else
                    data = Nothing
                End If
                If data Is Nothing Then Unknown("CI-V VFO", f, 0, f.Count)
                Return
            Case &HD ' repeater offset: BCD in 10 Hz units, least significant first (as CTR-PC packs it)
                If data.Count >= 3 Then offsetHz = ReadBcd(data, 0, data.Count, False) * 10 : Said("set offset") Else Unknown("CI-V offset", f, 0, f.Count)
                Return
            Case &HF ' duplex: 10 simplex, 11 minus, 12 plus
                Select Case If(data.Count = 1, data(0), 0)
                    Case &H10 : shift = "simplex"
                    Case &H11 : shift = "minus"
                    Case &H12 : shift = "plus"
                    Case Else : Unknown("CI-V duplex", f, 0, f.Count) : Return
                End Select
                Said("set duplex")
                Return
            Case &H15 ' read meters: 01 squelch, 02 S-meter
                If data.Count = 1 AndAlso data(0) = 1 Then
                    answer.Add(1) : answer.Add(CByte(If(Level() > 0, 1, 0)))
                ElseIf data.Count = 1 AndAlso data(0) = 2 Then
                    answer.Add(2) : answer.AddRange(IcomMeter(Level()))
                End If
            Case &H16 ' 42 repeater tone on/off, 43 tone squelch on/off
                If data.Count = 2 AndAlso (data(0) = &H42 Or data(0) = &H43) Then
                    Dim onOff As Boolean = data(1) = 1
                    If data(0) = &H42 Then
                        toneMode = If(onOff, "tone", If(toneMode = "tone", "off", toneMode))
                    Else
                        toneMode = If(onOff, "tsql", If(toneMode = "tsql", "off", toneMode))
                    End If
                    Said("set tone function")
                Else
                    Unknown("CI-V function", f, 0, f.Count)
                End If
                Return
            Case &H19 ' read model: answered with the address asked
                answer.Add(adrs)
            Case &H1B ' 00 repeater tone, 01 tone squelch tone: BCD 0885 = 88.5 Hz
                If data.Count = 3 AndAlso data(0) <= 1 Then
                    toneHz = ReadBcd(data, 1, 2, True) / 10.0
                    Said("set tone")
                Else
                    Unknown("CI-V tone", f, 0, f.Count)
                End If
                Return
            Case &H1C ' 00 transmit: 01 on, 00 off
                If data.Count = 2 AndAlso data(0) = 0 Then
                    ptt = data(1) = 1
                    Said("PTT")
                Else
                    Unknown("CI-V transmit", f, 0, f.Count)
                End If
                Return
        End Select
        If answer.Count = 0 Then Unknown("CI-V command", f, 0, f.Count) : Return
        Dim r As New List(Of Byte) From {&HFE, &HFE, ctl, adrs, cmd}
        r.AddRange(answer)
        r.Add(&HFD)
        Reply(r.ToArray())
    End Sub

    ' CTR-PC reads the CI-V meter as hundreds in the first byte and BCD tens and ones in the
    ' second (0-255). This gives the lowest reading that CTR-PC shows as S-level s.
    Private Function IcomMeter(ByVal s As Integer) As Byte()
        Dim lows() As Integer = {0, 18, 31, 46, 59, 69, 84, 99, 108, 121, 143, 162, 185, 204, 229, 241}
        Dim v As Integer = lows(Math.Max(0, Math.Min(15, s)))
        Return New Byte() {CByte(v \ 100), CByte(((v Mod 100) \ 10) * 16 + v Mod 10)}
    End Function

#End Region

#Region "Kenwood and Elecraft"

    ' Commands are ASCII ending in ";". Text ending in CR or LF (such as Bluetooth AT commands)
    ' is not CAT and is logged.
    Private Sub ParseKenwood(ByVal p As List(Of Byte))
        Do
            Dim k As Integer = 0
            Do While k < p.Count AndAlso p(k) <> Asc(";") AndAlso p(k) <> 13 AndAlso p(k) <> 10
                k += 1
            Loop
            If k >= p.Count Then Return
            If p(k) = Asc(";") Then
                Dim cmd As String = Text.Encoding.ASCII.GetString(p.GetRange(0, k).ToArray())
                If Not KenwoodCommand(cmd) Then Unknown("Kenwood command", p, 0, k + 1)
            ElseIf k > 0 Then
                Unknown("not a Kenwood command", p, 0, k + 1)
            End If
            p.RemoveRange(0, k + 1)
        Loop
    End Sub

    Private Function KenwoodCommand(ByVal c As String) As Boolean
        Dim answer As String = Nothing
        Dim p As String = If(c.Length > 2, c.Substring(2), "")
        Select Case If(c.Length >= 2, c.Substring(0, 2), c)
            Case "IF"
                If p <> "" Then Return False
                answer = IfFrame()
            Case "AF"
                ' CTR-PC reads the radio's state with AF0; and takes the IF frame as its answer.
                If p <> "0" Then Return False
                answer = IfFrame()
            Case "ID"
                If p <> "" Then Return False
                answer = "ID" & kenId.ToString("000") & ";"
            Case "SM"
                ' Meter 0-30, CTR-PC halves it onto its 0-15 scale. SM0; (main receiver) is
                ' answered with the receiver number.
                If p <> "" And p <> "0" Then Return False
                answer = "SM" & p & (Level() * 2).ToString("0000") & ";"
            Case "FA", "FB"
                Dim v As Integer = If(c(1) = "A"c, 0, 1)
                If p.Length = 11 AndAlso IsDigits(p) Then
                    freq(v) = CLng(p)
                    Said("set frequency " & c.Substring(0, 2))
                ElseIf p <> "" Then
                    Return False
                End If
                ' CTR-PC waits for the frequency back after setting it.
                answer = c.Substring(0, 2) & freq(v).ToString("00000000000") & ";"
            Case "FR", "FT"
                If p = "0" Or p = "1" Then
                    vfo = CInt(p) : Said("select VFO")
                ElseIf p = "" Then
                    answer = c.Substring(0, 2) & vfo & ";"
                Else
                    Return False
                End If
            Case "MD"
                If p.Length = 1 AndAlso p >= "1" AndAlso p <= "9" Then
                    mode(vfo) = Asc(p) : Said("set mode")
                ElseIf p = "" Then
                    answer = "MD" & ChrW(mode(vfo)) & ";"
                Else
                    Return False
                End If
            Case "TX", "RX"
                If p <> "" And p <> "0" Then Return False
                ptt = c.StartsWith("TX") : Said("PTT")
            Case "TN"
                If p.Length <> 2 OrElse Not IsDigits(p) Then Return False
                toneNumber = CInt(p) : Said("set tone number")
            Case "TO"
                If p <> "0" And p <> "1" Then Return False
                toneMode = If(p = "1", "tone", "off") : Said("set tone function")
            Case "LK"
                If p <> "0" And p <> "1" Then Return False
                locked = p = "1" : Said("lock")
            Case Else
                Return False
        End Select
        If answer IsNot Nothing Then Reply(Text.Encoding.ASCII.GetBytes(answer))
        Return True
    End Function

    ' IF: frequency (11), step (4), RIT offset (6), RIT, XIT, bank (1), channel (2), TX/RX, mode,
    ' VFO, scan, split, tone, tone number (2), shift; 38 characters with "IF" and ";".
    Private Function IfFrame() As String
        Dim shiftDigit As String = If(shift = "plus", "1", If(shift = "minus", "2", "0"))
        Return "IF" & freq(vfo).ToString("00000000000") & "0000" & "+00000" & "0" & "0" & "0" & "00" & _
            If(ptt, "1", "0") & ChrW(mode(vfo)) & vfo & "0" & "0" & If(toneMode = "off", "0", "1") & _
            toneNumber.ToString("00") & shiftDigit & ";"
    End Function

    Private Function IsDigits(ByVal s As String) As Boolean
        For Each ch As Char In s
            If ch < "0"c Or ch > "9"c Then Return False
        Next
        Return s.Length > 0
    End Function

#End Region

#Region "Yaesu FT-817/847/857/897"

    ' Commands are 5 bytes, four parameters then the opcode. On the FT-847 the opcode's high
    ' nibble picks main (0), sat RX (1) or sat TX (2); the others only use 0. Printable text up to
    ' a CR (Bluetooth AT commands) is taken out and logged: a command always has a byte below
    ' 20 hex or above 7E hex among its first five.
    Private Sub ParseYaesu(ByVal p As List(Of Byte))
        Do
            Dim k As Integer = 0
            Do While k < p.Count AndAlso p(k) >= &H20 AndAlso p(k) <= &H7E
                k += 1
            Loop
            If k < p.Count AndAlso p(k) = 13 AndAlso k > 0 Then
                Unknown("not a Yaesu command", p, 0, k + 1)
                p.RemoveRange(0, k + 1)
                Continue Do
            ElseIf k >= 5 Then
                If k = p.Count And k < 64 Then Return
                Unknown("not a Yaesu command", p, 0, k)
                p.RemoveRange(0, k)
                Continue Do
            End If
            If p.Count < 5 Then Return
            Dim c As List(Of Byte) = p.GetRange(0, 5)
            p.RemoveRange(0, 5)
            If Not YaesuCommand(c) Then Unknown("Yaesu command", c, 0, 5)
        Loop
    End Sub

    Private Function YaesuCommand(ByVal c As List(Of Byte)) As Boolean
        Dim op As Byte = c(4)
        Dim v As Integer = op >> 4
        Select Case op
            Case &H0 : locked = True : Said("lock on / CAT on")
            Case &H80 : locked = False : Said("lock off / CAT off")
            Case &H4E : Said("satellite mode on")
            Case &H8E : vfo = 0 : Said("satellite mode off")
            Case &H1, &H11, &H21 ' set frequency: BCD, 10 Hz units, most significant first
                freq(v) = ReadBcd(c, 0, 4, True) * 10
                vfo = v
                Said("set frequency")
            Case &H3, &H13, &H23 ' read frequency and mode
                Dim r As New List(Of Byte)(BcdLE((freq(v) \ 10) Mod 100000000L, 4))
                r.Reverse()
                r.Add(CByte(mode(v)))
                Reply(r.ToArray())
            Case &H7, &H17, &H27 ' set mode: 00 LSB 01 USB 02 CW 03 CWR 04 AM 06/08 FM 0A DIG 0C PKT, 8x narrow
                Select Case c(0)
                    Case 0, 1, 2, 3, 4, 6, 8, &HA, &HC, &H82, &H83, &H84, &H88
                        mode(v) = c(0) : Said("set mode")
                    Case Else
                        Return False
                End Select
            Case &H8 : ptt = True : Said("PTT")
            Case &H88 : ptt = False : Said("PTT")
            Case &H9 ' repeater shift: 09 minus, 49 plus, 89 simplex
                Select Case c(0)
                    Case &H9 : shift = "minus"
                    Case &H49 : shift = "plus"
                    Case &H89 : shift = "simplex"
                    Case Else : Return False
                End Select
                Said("set shift")
            Case &HF9 ' repeater offset: BCD, 10 Hz units, most significant first
                offsetHz = ReadBcd(c, 0, 4, True) * 10 : Said("set offset")
            Case &HA, &H1A, &H2A ' CTCSS/DCS function: 4A tone, 2A tone squelch, 0A DCS, 8A off
                Select Case c(0)
                    Case &H4A : toneMode = "tone"
                    Case &H2A : toneMode = "tsql"
                    Case &HA : toneMode = "dcs"
                    Case &H8A : toneMode = "off"
                    Case &H3A, &HB, &HC : toneMode = Hex(c(0))
                    Case Else : Return False
                End Select
                Said("set tone function")
            Case &HB, &H1B, &H2B ' CTCSS tone: BCD 08 85 = 88.5 Hz
                toneHz = ReadBcd(c, 0, 2, True) / 10.0 : Said("set tone")
            Case &HC, &H1C, &H2C ' DCS code: BCD 00 23 = 023
                dcsCode = CInt(ReadBcd(c, 0, 2, True)) : Said("set DCS code")
            Case &HE7 ' receiver status: bit 7 set while the squelch is shut, S-level in the low bits
                Dim s As Integer = Level()
                Reply(New Byte() {CByte(If(s > 0, 0, &H80) Or s)})
            Case Else
                Return False
        End Select
        Return True
    End Function

#End Region

End Module
