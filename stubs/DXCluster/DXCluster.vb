' Stand-in for a DX cluster node (a telnet server that ham stations share spots on), which can't
' be had here. It does only the cluster's plain work that CTR-PC's DX window uses: it listens on
' 127.0.0.1 at the port given on its command line, takes the first line each client sends as its
' call sign, relays "DX <frequency kHz> <call> <comment>" from any client to every client as one
' "DX de <poster>: ..." line, keeps the recent spots and answers SHOW/FDX with them. Every line
' goes out in a write of its own, ended by CR LF.
'   mono stubs/DXCluster/bin/Debug/net48/DXCluster.exe 7300

Module DXCluster

    Private ReadOnly clients As New List(Of Client)
    Private ReadOnly spots As New List(Of String)
    Private Const MaxSpots As Integer = 10
    Private ReadOnly inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

    Private Class Client
        Public Sock As TcpClient
        Public Stream As NetworkStream
        Public CallSign As String = ""

        ' One line, one write.
        Public Sub Send(ByVal line As String)
            Dim b() As Byte = Encoding.ASCII.GetBytes(line & vbCrLf)
            SyncLock Me
                Try
                    Stream.Write(b, 0, b.Length)
                Catch
                End Try
            End SyncLock
        End Sub
    End Class

    Function Main(ByVal args() As String) As Integer
        Dim port As Integer
        If args.Length < 1 OrElse Not Integer.TryParse(args(0), port) Then
            Console.Error.WriteLine("usage: DXCluster.exe <port>")
            Return 2
        End If
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("DX cluster stand-in listening on 127.0.0.1:" & port)
        Do
            Dim c As New Client With {.Sock = listener.AcceptTcpClient()}
            c.Sock.NoDelay = True
            c.Stream = c.Sock.GetStream()
            Dim t As New Thread(Sub() Serve(c)) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    Private Sub Serve(ByVal c As Client)
        SyncLock clients
            clients.Add(c)
        End SyncLock
        Try
            c.Send("DX cluster stand-in. Please enter your call:")
            Dim reader As New IO.StreamReader(c.Stream, Encoding.ASCII)
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                line = line.Trim()
                If line = "" Then Continue Do
                If c.CallSign = "" Then
                    c.CallSign = line.Split(" "c)(0).ToUpperInvariant()
                    Console.WriteLine(c.CallSign & " logged in")
                    c.Send("Hello " & c.CallSign & ", " & spots.Count & " spot(s) kept. Type HELP for the commands.")
                    Continue Do
                End If
                If Not Command(c, line) Then Exit Do
            Loop
        Catch
        End Try
        SyncLock clients
            clients.Remove(c)
        End SyncLock
        c.Sock.Close()
        If c.CallSign <> "" Then Console.WriteLine(c.CallSign & " left")
    End Sub

    ' Returns False when the client asks to leave.
    Private Function Command(ByVal c As Client, ByVal line As String) As Boolean
        Dim words() As String = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Select Case words(0).ToUpperInvariant()
            Case "DX"
                Dim kHz As Double
                If words.Length < 3 OrElse Not Double.TryParse(words(1), Globalization.NumberStyles.Float, inv, kHz) OrElse kHz <= 0 Then
                    c.Send("Usage: DX <frequency kHz> <call> <comment>")
                    Return True
                End If
                Dim spot As String = SpotLine(c.CallSign, kHz, words(2), String.Join(" ", words, 3, words.Length - 3), Date.UtcNow)
                SyncLock spots
                    spots.Add(spot)
                    If spots.Count > MaxSpots Then spots.RemoveAt(0)
                End SyncLock
                Console.WriteLine(spot)
                Dim all() As Client
                SyncLock clients
                    all = clients.ToArray()
                End SyncLock
                For Each other As Client In all
                    other.Send(spot)
                Next
            Case "SHOW/FDX", "SH/FDX"
                Dim kept() As String
                SyncLock spots
                    kept = spots.ToArray()
                End SyncLock
                If kept.Length = 0 Then c.Send("No spots yet.")
                For Each spot As String In kept
                    c.Send(spot)
                Next
            Case "HELP"
                c.Send("Commands: DX <frequency kHz> <call> <comment>, SHOW/FDX, BYE")
            Case "BYE", "QUIT"
                c.Send("73 " & c.CallSign)
                Return False
            Case Else
                c.Send("Unknown command: " & words(0))
        End Select
        Return True
    End Function

    ' The fixed columns that CTR-PC reads: "DX de " and the poster's call (at most 8 characters)
    ' with its colon, padded to 10, so a space follows the colon; the frequency in kHz with one
    ' decimal, right-aligned to column 24, so its MHz digits end at column 19 where the band filter
    ' reads them; two spaces; the call padded to 12; two spaces; the comment padded to 29; a space
    ' and the UTC time hhmmZ. The 75 characters and CR LF stay within the 80 that CTR-PC keeps in
    ' one line, and the runs of spaces leave the two that it parses the fields by.
    Private Function SpotLine(ByVal poster As String, ByVal kHz As Double, ByVal dxCall As String, ByVal comment As String, ByVal t As Date) As String
        Dim s As String = "DX de " & (Microsoft.VisualBasic.Left(poster, 8) & ":").PadRight(10)
        s &= kHz.ToString("0.0", inv).PadLeft(8) & "  "
        s &= Microsoft.VisualBasic.Left(dxCall.ToUpperInvariant(), 12).PadRight(12) & "  "
        s &= Microsoft.VisualBasic.Left(comment, 29).PadRight(29) & " " & t.ToString("HHmm", inv) & "Z"
        Return s
    End Function

End Module
