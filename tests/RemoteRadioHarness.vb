' Helpers for the remote radio tests: the stand-in radio (stubs/Radio) serving over TCP on
' 127.0.0.1 at a free port, and the host address and port set on the keypad as a user does.
Public Class TcpStandInRadio
    Inherits StandInRadio

    ''' <summary>The port on 127.0.0.1 that the stand-in listens on.</summary>
    Public ReadOnly Port As Integer

    ''' <summary>Starts the stand-in for a family ("icom", "kenwood", "elecraft", "yaesu") with
    ''' --tcp on a free port and -v; returns once it listens.</summary>
    Public Sub New(ByVal family As String, Optional ByVal args As String = "")
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim exe As String = IO.Path.GetFullPath(RootPath & "../../../../stubs/Radio/bin/Debug/net48/Radio.exe")
        Watch(New ProcessStartInfo("mono", """" & exe & """ " & family & " --tcp " & Port & " -v " & args))
        Dim until As Date = Date.Now.AddSeconds(10)
        Do Until Log.Contains("listening on") Or Date.Now > until
            Threading.Thread.Sleep(20)
        Loop
    End Sub

End Class

Public Module RemoteRadioHarness

    ''' <summary>Opens the keypad with a Comm menu item, clears it, presses the keys of text and
    ''' OK.</summary>
    Public Sub KeypadEntry(ByVal f As CTR_PC.CTR, ByVal menu As String, ByVal text As String)
        Item(Of MenuItem)(f, menu).PerformClick()
        Item(Of Button)(f, "btnClr").PerformClick()
        For Each c As Char In text
            Item(Of Button)(f, If(c = "."c, "btnDot", "btn" & c)).PerformClick()
        Next
        Item(Of Button)(f, "btnOK").PerformClick()
    End Sub

    ''' <summary>Comm > Host Adrs 127.0.0.1 and Host Port (the stand-in's) on the keypad.</summary>
    Public Sub SetHost(ByVal f As CTR_PC.CTR, ByVal radio As TcpStandInRadio)
        KeypadEntry(f, "mnuHostAdrs", "127.0.0.1")
        KeypadEntry(f, "mnuHostPort", CStr(radio.Port))
    End Sub

End Module
