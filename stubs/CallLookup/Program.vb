' Stand-in for the callsign look-up web site that CTR-PC's LookupDXCall asks for /db/<CALL>: a
' small HTTP server on 127.0.0.1 that answers from a data file of calls. The program keeps its URL
' and reaches this server as its HTTP proxy (http_proxy=http://127.0.0.1:<port>), so requests come
' with the full URL ("GET http://host/db/CALL HTTP/1.1"); plain "GET /db/CALL" is answered too.
' (A TcpListener rather than HttpListener: Mono's HttpListener matches a proxied request by the
' URL's host, which only its "*" prefix does, and that listens on every address, not loopback.)
' Start: mono CallLookup.exe <port> [<data file>]   (default: calls.txt beside the program)
' Each line of the data file: CALL|name|address line 1|address line 2|address line 3
Module Program

    Private calls As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)

    Function Main(ByVal args() As String) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("usage: mono CallLookup.exe <port> [<data file>]")
            Return 2
        End If
        Dim dataFile As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "calls.txt"))
        For Each line As String In File.ReadAllLines(dataFile)
            If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
            Dim f() As String = line.Split("|"c)
            ReDim Preserve f(4)
            calls(f(0).Trim()) = f
        Next

        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("CallLookup: " & calls.Count & " calls, listening on 127.0.0.1:" & args(0))
        Do
            Using client As Sockets.TcpClient = listener.AcceptTcpClient()
                Try
                    Answer(client.GetStream())
                Catch ex As Exception
                    Console.Error.WriteLine(ex.Message)
                End Try
            End Using
        Loop
    End Function

    ' Reads the request line and headers, then answers with one page and closes the connection.
    Private Sub Answer(ByVal stream As Sockets.NetworkStream)
        stream.ReadTimeout = 5000
        Dim reader As New StreamReader(stream, Text.Encoding.ASCII)
        Dim request As String = reader.ReadLine()
        Do
            Dim header As String = reader.ReadLine()
            If header Is Nothing OrElse header = "" Then Exit Do
        Loop
        If request Is Nothing Then Exit Sub
        Console.WriteLine(request)
        Dim parts() As String = request.Split(" "c)
        Dim target As String = If(parts.Length > 1, parts(1), "")
        If target.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then
            target = New Uri(target).AbsolutePath
        End If

        Dim status As String = "200 OK"
        Dim page As String
        If parts(0) = "GET" AndAlso target.StartsWith("/db/", StringComparison.OrdinalIgnoreCase) Then
            page = LookupPage(Uri.UnescapeDataString(target.Substring(4)).Trim("/"c))
        Else
            status = "404 Not Found"
            page = "<html><body>Not found</body></html>" & vbLf
        End If
        Dim body() As Byte = Text.Encoding.UTF8.GetBytes(page)
        Dim head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & _
            "Content-Type: text/html; charset=utf-8" & vbCrLf & _
            "Content-Length: " & body.Length & vbCrLf & _
            "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(body, 0, body.Length)
    End Sub

    ' A call in the data file: the mailing label is the element whose tag holds "mailing(", then
    ' one line each (LF only) for the call, the name and the three address lines, ended by a
    ' "<p style=" paragraph. Any other call: a page saying it is not in the database.
    Private Function LookupPage(ByVal callsign As String) As String
        Dim f() As String = Nothing
        If Not calls.TryGetValue(callsign, f) Then
            Return "<html><head><title>" & callsign & "</title></head><body>" & vbLf & _
                "<p>The callsign " & callsign & " is not in our database.</p>" & vbLf & _
                "</body></html>" & vbLf
        End If
        Return "<html><head><title>" & f(0) & "</title></head><body>" & vbLf & _
            "<h1>" & f(0) & "</h1>" & vbLf & _
            "<table><tr><td><b class=""mailing(label)"">" & f(0) & "</b>" & vbLf & _
            Trim(f(1)) & vbLf & Trim(f(2)) & vbLf & Trim(f(3)) & vbLf & Trim(f(4)) & vbLf & _
            "<p style=""font-size:small"">From the stand-in's data file.</p>" & vbLf & _
            "</td></tr></table></body></html>" & vbLf
    End Function

End Module
