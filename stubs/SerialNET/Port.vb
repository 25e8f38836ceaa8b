' Stand-in for the third-party SerialNET serial library, which can't be had here: only the members
' that CTR-PC uses, handing on to System.IO.Ports.SerialPort. COM port n opens the device named by
' the environment variable SERIALNET_COM<n>, else /dev/ttyS<n-1>, so a socat pty can stand in.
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
                Return sp IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If value = (sp IsNot Nothing) Then Return
                If value Then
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

        Public Sub Write(ByVal data As String)
            Dim bytes() As Byte = StringToByteArray(data)
            sp.Write(bytes, 0, bytes.Length)
        End Sub

        Public Sub Purge(ByVal rxBuffer As Boolean, ByVal txBuffer As Boolean)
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
