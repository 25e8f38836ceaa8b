' Stand-in for the third-party SerialNET serial library, which can't be had here: only the members
' that CTR-PC uses, handing on to System.IO.Ports.SerialPort. COM port n opens the device named by
' the environment variable SERIALNET_COM<n>, else /dev/ttyS<n-1>, so a socat pty can stand in.
' Mono's SerialPort can't open a pty (Open sets DTR and RTS, and a pty has no such lines), so a
' device that refuses them is read and written as a file (socat has made it raw); its RTS and
' DTR then only keep their state.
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
        Private ptyIn, ptyOut As IO.FileStream

        Private Structure PollFd
            Public fd As Integer
            Public events As Short
            Public revents As Short
        End Structure

        Private Declare Function poll Lib "libc" (ByRef fds As PollFd, ByVal nfds As UInteger, ByVal timeout As Integer) As Integer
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
                If sp IsNot Nothing AndAlso ptyOut Is Nothing Then sp.DtrEnable = value
            End Set
        End Property

        Public Property RTS As Boolean
            Get
                Return rtsState
            End Get
            Set(ByVal value As Boolean)
                rtsState = value
                If sp IsNot Nothing AndAlso ptyOut Is Nothing Then sp.RtsEnable = value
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
                Return sp IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If value = (sp IsNot Nothing) Then Return
                If value Then
                    Dim p As New SerialPort(DevicePath(ComPort), BaudRate, CType(Parity, IO.Ports.Parity), ByteSize, CType(StopBits, IO.Ports.StopBits))
                    p.Handshake = CType(Handshake, IO.Ports.Handshake)
                    p.ReadTimeout = 50
                    Try
                        p.Open()
                        p.DtrEnable = dtrState
                        p.RtsEnable = rtsState
                    Catch ex As IO.IOException When IO.File.Exists(p.PortName) And Not p.IsOpen
                        ptyIn = New IO.FileStream(p.PortName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, 1)
                        ptyOut = New IO.FileStream(p.PortName, IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.ReadWrite, 1)
                    End Try
                    sp = p
                    Dim reader As New Thread(AddressOf ReadLoop)
                    reader.IsBackground = True
                    reader.Start(p)
                Else
                    Dim p As SerialPort = sp
                    sp = Nothing
                    If ptyOut IsNot Nothing Then
                        ptyOut.Dispose()
                        ptyIn.Dispose()
                        ptyOut = Nothing
                        ptyIn = Nothing
                    Else
                        p.Close()
                    End If
                End If
            End Set
        End Property

        ' Raises OnRead with each run of bytes received; a port lost while open raises OnForceClose.
        Private Sub ReadLoop(ByVal state As Object)
            Dim p As SerialPort = CType(state, SerialPort)
            Dim pin As IO.FileStream = ptyIn
            Dim buf(4095) As Byte
            Do While sp Is p
                Dim n As Integer
                Try
                    If pin Is Nothing Then
                        n = p.Read(buf, 0, buf.Length)
                    Else
                        ' Waits 50 ms at most for data (or a hang-up), then reads what came.
                        Dim pfd As New PollFd With {.fd = pin.SafeFileHandle.DangerousGetHandle().ToInt32(), .events = 1}
                        If poll(pfd, 1, 50) <= 0 Then Continue Do
                        n = pin.Read(buf, 0, buf.Length)
                        If n = 0 Then Throw New IO.EndOfStreamException()
                    End If
                Catch ex As TimeoutException
                    Continue Do
                Catch ex As Exception
                    If sp Is p Then
                        Try
                            Enabled = False
                        Catch
                        End Try
                        RaiseEvent OnForceClose(1)
                    End If
                    Return
                End Try
                If n > 0 AndAlso sp Is p Then RaiseEvent OnRead(latin1.GetString(buf, 0, n))
            Loop
        End Sub

        Public Sub Write(ByVal data As String)
            Dim bytes() As Byte = StringToByteArray(data)
            If ptyOut IsNot Nothing Then
                ptyOut.Write(bytes, 0, bytes.Length)
                ptyOut.Flush()
            Else
                sp.Write(bytes, 0, bytes.Length)
            End If
        End Sub

        Public Sub Purge(ByVal rxBuffer As Boolean, ByVal txBuffer As Boolean)
            If ptyOut IsNot Nothing Then Return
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

    End Class

End Namespace
