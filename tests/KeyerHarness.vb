Imports System.IO
Imports CTR_PC

' The stand-in keyer (stubs/Keyer) behind a socat pty, for the Keyer tab's tests: the form reaches
' it as COM7 through SERIALNET_COM7; what the keyer did is read back from its log.
Public Class KeyerRig
    Implements IDisposable

    Public ReadOnly Pty, LogFile, PanelFile As String
    Private ReadOnly socat As Process
    Private Shared count As Integer

    Public Sub New(Optional ByVal options As String = "")
        count += 1
        Dim stem As String = Path.GetTempPath() & "ctrpc-keyer-" & Process.GetCurrentProcess().Id & "-" & count
        Pty = stem & ".pty"
        LogFile = stem & ".log"
        PanelFile = stem & ".panel"
        File.Delete(LogFile)
        File.Delete(PanelFile)
        Dim exe As String = Path.GetFullPath(RootPath & "../../../../stubs/Keyer/bin/Debug/net48/Keyer.exe")
        socat = Process.Start(New ProcessStartInfo("socat", "pty,link=" & Pty & ",raw,echo=0 " &
            "EXEC:""mono " & exe & " --log " & LogFile & " --panel " & PanelFile & " " & options & """,pty,raw,echo=0") With {.UseShellExecute = False})
        If Not WaitFor(Function() File.Exists(Pty) AndAlso Log.Contains("power on"), 10000) Then
            Dispose()
            Throw New Exception("the stand-in keyer did not start")
        End If
        Environment.SetEnvironmentVariable("SERIALNET_COM7", Pty)
    End Sub

    ''' <summary>Everything the keyer has logged so far.</summary>
    Public ReadOnly Property Log As String
        Get
            If Not File.Exists(LogFile) Then Return ""
            Using r As New StreamReader(New FileStream(LogFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                Return r.ReadToEnd()
            End Using
        End Get
    End Property

    ''' <summary>All the text the keyer has keyed, run together.</summary>
    Public Function Sent() As String
        Dim s As String = ""
        For Each line As String In Log.Split(vbLf)
            If line.StartsWith("sent: ") Then s &= line.Substring(6)
        Next
        Return s
    End Function

    ''' <summary>Does what makes the keyer act and returns the line it logs for it.</summary>
    Public Function Answer(ByVal send As Action) As String
        Dim before As Integer = Log.Length
        send()
        Assert.True(WaitFor(Function() Log.Length > before AndAlso Log.EndsWith(vbLf)), Log)
        Return Log.Substring(before).TrimEnd(ChrW(10))
    End Function

    ''' <summary>Works the keyer's front panel: "pot N" or "paddle TEXT".</summary>
    Public Sub Panel(ByVal line As String)
        File.AppendAllText(PanelFile, line & vbLf)
    End Sub

    ''' <summary>The form's keyer settings for fast tests, its port on COM7 and the Keyer tab
    ''' shown, then on-line through the button (the CW mode prompt already seen).</summary>
    Public Sub GoOnline(ByVal f As CTR)
        Item(Of TabControl)(f, "tabCtrl").SelectedIndex = 1
        Item(Of ComboBox)(f, "cboKeyerComPort").Text = "COM7"
        Item(Of ComboBox)(f, "cboKeyWPM").Text = "50"
        Item(Of ComboBox)(f, "cboKeyFarnsSpd").Text = "50"
        f.blnCWMsg = True
        Item(Of Button)(f, "btnKeyerOnline").PerformClick()
        Assert.True(WaitFor(Function() Log.Contains("host open")), Log)
        Assert.True(f.boKeyOpen)
    End Sub

    ''' <summary>Off-line through the button if still on-line (for Finally blocks).</summary>
    Public Sub GoOffline(ByVal f As CTR)
        If f.boKeyerOnline OrElse f.KeyerSerialPort.Enabled Then
            f.boKeyerOnline = True
            Item(Of Button)(f, "btnKeyerOnline").PerformClick()
        End If
        If f.KeyerSerialPort.Enabled Then CallPrivate(f, "CloseKeyerComPort")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("SERIALNET_COM7", Nothing)
        Try
            If Not socat.HasExited Then
                Process.Start("kill", "-TERM " & socat.Id).WaitForExit()
                socat.WaitForExit(3000)
            End If
        Catch
        End Try
        File.Delete(PanelFile)
        File.Delete(LogFile)
    End Sub

End Class
