' Stand-in for the third-party SerialNET serial library, which can't be had here: only the members
' that CTR-PC uses, handing on to System.IO.Ports.SerialPort. COM port n opens the device named by
' the environment variable SERIALNET_COM<n>, else /dev/ttyS<n-1>, so a socat pty can stand in.
' Mono's SerialPort.Open fails on a pty (it sets DTR with an ioctl that a pty refuses), so a device
' named by SERIALNET_COM<n> outside /dev/tty* is opened as a plain descriptor through libc.
Imports System.IO.Ports
Imports System.Threading

Namespace SerialNET

    Public Enum Parity
        None = 0
    End Enum

    Public Enum StopBits
        One = 1
        Two = 2
    End Enum

    Public Enum Handshake
        None = 0
    End Enum

    Public Class License
        Public Property LicenseKey As String
    End Class

    Public Class Port
        Implements IDisposable

        Public Event OnRead(ByVal Data As String)
        Public Event OnForceClose(ByVal ErrorCode As Integer)

        Private Shared ReadOnly latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
        Private sp As SerialPort
        Private pty As Integer = -1
        Private dtrState, rtsState As Boolean

        Public Property ComPort As Integer = 1
        Public Property BaudRate As Integer = 9600
        Public Property ByteSize As Integer = 8
        Public Property Parity As Parity
        Public Property StopBits As StopBits = StopBits.One
        Public Property Handshake As Handshake
        Public Property BufferSize As Integer
        Public Property StartTrigger As String = ""
        Public Property EndTrigger As String = ""

        Public Property DTR As Boolean
            Get
                Return dtrState
            End Get
            Set(ByVal value As Boolean)
                dtrState = value
                If sp IsNot Nothing Then sp.DtrEnable = value
            End Set
        End Property

        Public Property RTS As Boolean
            Get
                Return rtsState
            End Get
            Set(ByVal value As Boolean)
                rtsState = value
                If sp IsNot Nothing Then sp.RtsEnable = value
            End Set
        End Property

        Public Shared Function DevicePath(ByVal comPort As Integer) As String
            Dim path As String = Environment.GetEnvironmentVariable("SERIALNET_COM" & comPort)
            If String.IsNullOrEmpty(path) Then path = "/dev/ttyS" & (comPort - 1)
            Return path
        End Function

        ' True opens the port (and throws when it can't); False closes it.
        Public Property Enabled As Boolean
            Get
                Return sp IsNot Nothing OrElse pty >= 0
            End Get
            Set(ByVal value As Boolean)
                If value = Enabled Then Return
                If value AndAlso Not DevicePath(ComPort).StartsWith("/dev/tty") Then
                    Dim fd As Integer = sys_open(DevicePath(ComPort), O_RDWR Or O_NOCTTY Or O_NONBLOCK)
                    If fd < 0 Then Throw New IO.IOException("Cannot open " & DevicePath(ComPort))
                    pty = fd
                    Dim reader As New Thread(AddressOf PtyReadLoop)
                    reader.IsBackground = True
                    reader.Start(fd)
                ElseIf Not value AndAlso pty >= 0 Then
                    Dim fd As Integer = pty
                    pty = -1
                    sys_close(fd)
                ElseIf value Then
                    Dim p As New SerialPort(DevicePath(ComPort), BaudRate, CType(Parity, IO.Ports.Parity), ByteSize, CType(StopBits, IO.Ports.StopBits))
                    p.Handshake = CType(Handshake, IO.Ports.Handshake)
                    p.ReadTimeout = 50
                    p.Open()
                    p.DtrEnable = dtrState
                    p.RtsEnable = rtsState
                    sp = p
                    Dim reader As New Thread(AddressOf ReadLoop)
                    reader.IsBackground = True
                    reader.Start(p)
                Else
                    Dim p As SerialPort = sp
                    sp = Nothing
                    p.Close()
                End If
            End Set
        End Property

        ' Raises OnRead with each run of bytes received; a port lost while open raises OnForceClose.
        Private Sub ReadLoop(ByVal state As Object)
            Dim p As SerialPort = CType(state, SerialPort)
            Dim buf(4095) As Byte
            Do While sp Is p
                Dim n As Integer
                Try
                    n = p.Read(buf, 0, buf.Length)
                Catch ex As TimeoutException
                    Continue Do
                Catch ex As Exception
                    If sp Is p Then
                        sp = Nothing
                        Try
                            p.Close()
                        Catch
                        End Try
                        RaiseEvent OnForceClose(1)
                    End If
                    Return
                End Try
                If n > 0 AndAlso sp Is p Then RaiseEvent OnRead(latin1.GetString(buf, 0, n))
            Loop
        End Sub

        Private Sub PtyReadLoop(ByVal state As Object)
            Dim fd As Integer = CInt(state)
            Dim buf(4095) As Byte
            Do While pty = fd
                Dim pfd As New PollFd With {.fd = fd, .events = POLLIN}
                If sys_poll(pfd, 1, 50) <= 0 Then Continue Do
                Dim n As Integer = CInt(sys_read(fd, buf, New IntPtr(buf.Length)))
                If pty <> fd Then Return
                If n > 0 Then
                    Dim got(n - 1) As Byte
                    Array.Copy(buf, got, n)
                    RaiseEvent OnRead(latin1.GetString(got))
                ElseIf (pfd.revents And POLLHUP) <> 0 Then
                    pty = -1
                    sys_close(fd)
                    RaiseEvent OnForceClose(1)
                    Return
                End If
            Loop
        End Sub

        Public Sub Write(ByVal data As String)
            Dim bytes() As Byte = StringToByteArray(data)
            If pty >= 0 Then
                Dim tries As Integer = 0
                Do While bytes.Length > 0 AndAlso tries < 1000
                    Dim n As Integer = CInt(sys_write(pty, bytes, New IntPtr(bytes.Length)))
                    If n > 0 Then
                        bytes = bytes.Skip(n).ToArray()
                    Else
                        tries += 1
                        Thread.Sleep(1)
                    End If
                Loop
                Return
            End If
            sp.Write(bytes, 0, bytes.Length)
        End Sub

        Public Sub Purge(ByVal rxBuffer As Boolean, ByVal txBuffer As Boolean)
            If pty >= 0 Then
                ' What was written has gone to the pty already, so only input is dropped.
                If rxBuffer Then sys_tcflush(pty, 0)
                Return
            End If
            If rxBuffer Then sp.DiscardInBuffer()
            If txBuffer Then sp.DiscardOutBuffer()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Enabled = False
        End Sub

        Public Shared Function StringToByteArray(ByVal data As String) As Byte()
            Return latin1.GetBytes(data)
        End Function

        Public Shared Function ByteArrayToString(ByVal data() As Byte) As String
            Return latin1.GetString(data)
        End Function

        Private Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100, O_NONBLOCK As Integer = &H800
        Private Const POLLIN As Short = 1, POLLHUP As Short = &H10

        <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
        Private Structure PollFd
            Public fd As Integer
            Public events As Short
            Public revents As Short
        End Structure

        Private Declare Function sys_open Lib "libc" Alias "open" (ByVal path As String, ByVal flags As Integer) As Integer
        Private Declare Function sys_close Lib "libc" Alias "close" (ByVal fd As Integer) As Integer
        Private Declare Function sys_read Lib "libc" Alias "read" (ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
        Private Declare Function sys_write Lib "libc" Alias "write" (ByVal fd As Integer, ByVal buf() As Byte, ByVal count As IntPtr) As IntPtr
        Private Declare Function sys_poll Lib "libc" Alias "poll" (ByRef pfd As PollFd, ByVal n As UInteger, ByVal timeout As Integer) As Integer
        Private Declare Function sys_tcflush Lib "libc" Alias "tcflush" (ByVal fd As Integer, ByVal queue As Integer) As Integer

    End Class

End Namespace
