Imports System.Diagnostics
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets

' Starts the DX cluster stand-in (stubs/DXCluster) on a free port of 127.0.0.1 and plays a second
' station on it that posts spots.
Public Class DXClusterStandIn
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly proc As Process
    Private poster As TcpClient

    Public Sub New()
        Port = FreePort()
        Dim exe As String = IO.Path.GetFullPath(RootPath & "../../../../stubs/DXCluster/bin/Debug/net48/DXCluster.exe")
        proc = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & Port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        proc.BeginOutputReadLine()
        Dim until As Date = Date.Now.AddSeconds(10)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", Port)
                End Using
                Exit Do
            Catch ex As SocketException
                If Date.Now > until Then Throw
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    Public Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    Public ReadOnly Property Address As String
        Get
            Return "127.0.0.1:" & Port
        End Get
    End Property

    ''' <summary>Sends lines as a second station, K9POST (its call sign goes first, once).</summary>
    Public Sub Post(ByVal ParamArray lines() As String)
        If poster Is Nothing Then
            poster = New TcpClient("127.0.0.1", Port)
            lines = New String() {"K9POST"}.Concat(lines).ToArray()
        End If
        For Each line As String In lines
            Dim b() As Byte = Text.Encoding.ASCII.GetBytes(line & vbCrLf)
            poster.GetStream().Write(b, 0, b.Length)
            Threading.Thread.Sleep(50)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If poster IsNot Nothing Then poster.Close()
        Try
            proc.Kill()
        Catch
        End Try
        proc.WaitForExit(2000)
        proc.Dispose()
    End Sub

End Class

Public Module DXClusterHarness

    ''' <summary>The DX window's lines (lstLog).</summary>
    Public Function DXLines(ByVal f As CTR_PC.CTR) As List(Of String)
        Dim l As New List(Of String)
        For Each o As Object In Item(Of ListBox)(f, "lstLog").Items
            l.Add(CStr(o))
        Next
        Return l
    End Function

    Public Function HasLine(ByVal f As CTR_PC.CTR, ByVal start As String) As Boolean
        Return DXLines(f).Exists(Function(s) s.StartsWith(start))
    End Function

    ''' <summary>As a user: shows the DX window, adds the stand-in's address to the list with the
    ''' right-click menu, connects and sends a call sign with the Send button.</summary>
    Public Sub ConnectAs(ByVal f As CTR_PC.CTR, ByVal dx As DXClusterStandIn, Optional ByVal callSign As String = "N0TEST")
        If Not Item(Of MenuItem)(f, "mnuShowDX").Checked Then Item(Of MenuItem)(f, "mnuShowDX").PerformClick()
        Answers.Enqueue("=" & dx.Address)
        Item(Of MenuItem)(f, "mnuDXClstrAddAdrs").PerformClick()
        Item(Of Button)(f, "btnDXClstrConn").PerformClick()
        Assert.True(WaitFor(Function() HasLine(f, "DX cluster stand-in")))
        Item(Of TextBox)(f, "txtDXClstrTxData").Text = callSign
        Item(Of Button)(f, "btnDXClstrTx").PerformClick()
        Assert.True(WaitFor(Function() HasLine(f, "Hello " & callSign)))
    End Sub

    ''' <summary>Clicks a check box as the user does (Mono raises CheckStateChanged for a click,
    ''' not for a Checked set in code).</summary>
    Public Sub ClickBox(ByVal box As CheckBox)
        GetType(CheckBox).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Ticks the filter boxes of these bands only (the filter panel's buttons and boxes).</summary>
    Public Sub FilterBands(ByVal f As CTR_PC.CTR, ByVal ParamArray bands() As String)
        If Not Item(Of Panel)(f, "pnlDXFilter").Visible Then Item(Of Button)(f, "btnDXFilter").PerformClick()
        Item(Of Button)(f, "btnDXClearAll").PerformClick()
        For Each b As String In bands
            Item(Of CheckBox)(f, "chkDX" & b).Checked = True
        Next
        Item(Of Button)(f, "btnDXFilterExit").PerformClick()
    End Sub

    ''' <summary>Posts a spot as the second station and waits until the DX window shows it.</summary>
    Public Function PostSpot(ByVal f As CTR_PC.CTR, ByVal dx As DXClusterStandIn, ByVal kHz As String, ByVal dxCall As String, Optional ByVal comment As String = "") As String
        dx.Post(Trim("DX " & kHz & " " & dxCall & " " & comment))
        Assert.True(WaitFor(Function() DXLines(f).Exists(Function(s) s.StartsWith("DX de K9POST:") And s.Contains(dxCall))))
        Return DXLines(f).FindLast(Function(s) s.StartsWith("DX de K9POST:") And s.Contains(dxCall))
    End Function

End Module
