' Gives the form three jobs. It reads the frequency and mode aloud by playing one wav file per
' character or per known word. It runs a TCP link to the radio, where received bytes build up in
' stRxBuff until a full reply can be decoded. It runs a telnet link to a DX cluster that tmrSocDX
' polls, and keeps the list of cluster transmit texts, edited from a pop-up menu. Each connect
' routine resolves the address, connects, and stores the socket in its field only if the connect
' succeeds. The connection routines switch their timers and controls on or off from the result,
' and static flags stop the polling routines from being entered twice at once.
Option Strict Off
Option Explicit On

Imports System.IO.Ports

Imports System.Windows.Forms
Imports System.Windows.Forms.Keys

Imports System.IO
Imports System.Runtime.InteropServices

Imports System.Net
Imports System.Net.Sockets

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays Nothing until DXSocConnect succeeds, and DXClstrConn(False) closes it. Callers check
    ''' for Nothing or catch the exception before using it.
    ''' </summary>
    Private socDX As Socket                     'connection to dx cluster

    ''' <summary>
    ''' Joined straight to names such as "0.wav", so it must already end with a path separator.
    ''' </summary>
    Public stRootPath As String


#Region " Say out a text message (for visually imparied ops) "

    ''' <summary>
    ''' Speaks a text using one wav file per character. Words and mode names are matched only
    ''' against the whole trimmed text, case-insensitively, at its first character that is not a
    ''' digit, point, dash or stroke. For example "USB" plays USB.wav once, while "K3" plays K.wav
    ''' then 3.wav. An empty text plays nothing.
    ''' </summary>
    Private Sub SayTxt(ByVal txt As String)
        ' A new SoundClass is created on each call and used for every file played in this call.
        Dim mySound As New SoundClass              'access the audio
        Dim i As Integer
        txt = Trim(txt)


        ' Trailing zeros of a decimal frequency are trimmed, then the point itself, so "14.07000"
        ' is spoken as 14.07 and "7.000" as 7. Trimming stops at the first other character, or
        ' once the point is gone; a text without a point, such as "7000", is left whole.
        For i = txt.Length To 1 Step -1
            ' The InStr test keeps whole numbers intact. "7000" has no point, so its zeros are
            ' never trimmed.
            If (Mid(txt, i, 1) = "0" Or Mid(txt, i, 1) = ".") And InStr(txt, ".") > 0 Then
                txt = Mid(txt, 1, txt.Length - 1)
                ' Once the point is removed the loop stops, so the zeros of the whole part
                ' survive. "10.00" becomes "10.0", then "10.", then "10".
                If InStr(txt, ".") = 0 Then
                    Exit For
                End If
            Else
                Exit For
            End If
        Next

        ' Each remaining character is spoken in turn, left to right.
        For i = 1 To txt.Length
            Dim char1 As String = UCase(Mid(txt, i, 1))
            Select Case char1
                Case "0" : mySound.PlaySoundFile(stRootPath & "0.wav")
                Case "1" : mySound.PlaySoundFile(stRootPath & "1.wav")
                Case "2" : mySound.PlaySoundFile(stRootPath & "2.wav")
                Case "3" : mySound.PlaySoundFile(stRootPath & "3.wav")
                Case "4" : mySound.PlaySoundFile(stRootPath & "4.wav")
                Case "5" : mySound.PlaySoundFile(stRootPath & "5.wav")
                Case "6" : mySound.PlaySoundFile(stRootPath & "6.wav")
                Case "7" : mySound.PlaySoundFile(stRootPath & "7.wav")
                Case "8" : mySound.PlaySoundFile(stRootPath & "8.wav")
                Case "9" : mySound.PlaySoundFile(stRootPath & "9.wav")
                Case "." : mySound.PlaySoundFile(stRootPath & "Point.wav")
                Case "-" : mySound.PlaySoundFile(stRootPath & "Dash.wav")
                Case "/" : mySound.PlaySoundFile(stRootPath & "Stroke.wav")
                Case Else
                    ' This check runs at the first character outside the digit and punctuation
                    ' cases. A match plays the word and leaves the routine, so a mode name is not
                    ' also spelled out. Text such as "14USB" never matches and falls through to
                    ' letter-by-letter speech.
                    Select Case UCase(txt)
                        Case "LSB" : mySound.PlaySoundFile(stRootPath & "LSB.wav")
                            Exit Sub
                        Case "USB" : mySound.PlaySoundFile(stRootPath & "USB.wav")
                            Exit Sub
                        Case "CW" : mySound.PlaySoundFile(stRootPath & "CW.wav")
                            Exit Sub
                        Case "CWN" : mySound.PlaySoundFile(stRootPath & "CW-N.wav")
                            Exit Sub
                        Case "CWR" : mySound.PlaySoundFile(stRootPath & "CW-R.wav")
                            Exit Sub
                        Case "CWRN" : mySound.PlaySoundFile(stRootPath & "CW-RN.wav")
                            Exit Sub
                        Case "AM" : mySound.PlaySoundFile(stRootPath & "AM.wav")
                            Exit Sub
                        Case "FM" : mySound.PlaySoundFile(stRootPath & "FM.wav")
                            Exit Sub
                        Case "PKT" : mySound.PlaySoundFile(stRootPath & "PACKET.wav")
                            Exit Sub
                        Case "DIG" : mySound.PlaySoundFile(stRootPath & "DIGITAL.wav")
                            Exit Sub
                        Case "RTTY" : mySound.PlaySoundFile(stRootPath & "RTTY.wav")
                            Exit Sub
                        Case "RTTYR" : mySound.PlaySoundFile(stRootPath & "RTTY-R.wav")
                            Exit Sub
                        Case "FSK" : mySound.PlaySoundFile(stRootPath & "FSK.wav")
                            Exit Sub

                        Case "WELCOME" : mySound.PlaySoundFile(stRootPath & "WELCOME.wav")
                            Exit Sub

                        Case "PAUSE" : mySound.PlaySoundFile(stRootPath & "Pause.wav")
                            Exit Sub

                    End Select

                    Select Case char1
                        ' Letters use a file named after the uppercase letter itself.
                        Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"
                            mySound.PlaySoundFile(stRootPath & char1 & ".wav")
                        Case Else
                            ' Any other character, such as a space, is spoken as a pause.
                            mySound.PlaySoundFile(stRootPath & "Pause.wav")
                    End Select

            End Select

        Next
    End Sub

    Private Sub btnPlayWav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayWav.Click
        PlayFreqMode()
    End Sub

    ''' <summary>
    ''' Speaks the frequency, a pause and then the mode. The button turns red with "PLAY" while
    ''' speaking and goes back to yellow "Play" afterwards.
    ''' </summary>
    Public Sub PlayFreqMode()
        With btnPlayWav
            .Text = "PLAY"
            .BackColor = System.Drawing.Color.Red
            .ForeColor = System.Drawing.Color.White
            ' Refresh repaints at once, so the red state shows before the sound calls begin.
            .Refresh()
        End With


        ' The scroll frequency box is read only while it is enabled; otherwise the main frequency
        ' box is read.
        If txtFreqScroll.Enabled Then
            SayTxt(txtFreqScroll.Text)
        Else
            SayTxt(txtFreq.Text)
        End If

        ' "PAUSE" matches a whole-word case in SayTxt, so this plays Pause.wav once between the
        ' two parts.
        SayTxt("PAUSE")
        ' A known mode name is spoken as one word; any other mode text is spelled letter by
        ' letter.
        SayTxt(cboMode.Text)

        With btnPlayWav
            .Text = "Play"
            .BackColor = System.Drawing.Color.Yellow
            .ForeColor = System.Drawing.Color.Black
            .Refresh()
        End With

    End Sub

#End Region

#Region " Socket Connection to External Radio "

    ''' <summary>
    ''' The network counterpart of OpenComPort and CloseComPort: connects to stHostAdrs:stHostPort and
    ''' starts tmrSocRadio, or stops it and closes the socket.
    ''' </summary>
    Private Sub RadioTCPIPConn(ByVal flag As Boolean)
        If flag Then
            ' The port text must be numeric; Convert.ToInt32 runs outside any Try here.
            RadioSocConnect(Trim(stHostAdrs), Convert.ToInt32(Trim(stHostPort)))
            ' Success is judged from socRadio itself, because RadioSocConnect leaves the field
            ' unchanged when it fails.
            If socRadio IsNot Nothing AndAlso socRadio.Connected Then
                tmrSocRadio.Enabled = True
                SetCtrlState(True)
                stDefaultNote = "On-line: " & Trim(stHostAdrs) & ":" & Trim(stHostPort)
                lblNotes.Text = stDefaultNote
            Else
                SetCtrlState(False)
            End If
            ' Clearing stRxType and stopping tmrTimeout drops any exchange left over from before,
            ' on both success and failure.
            stRxType = ""
            tmrTimeout.Enabled = False
        Else
            ' The timer is stopped first so no tick uses the socket while it is being shut down.
            ' CloseRadio and DisablePolling run while the socket is still open.
            tmrSocRadio.Enabled = False
            If socRadio IsNot Nothing AndAlso socRadio.Connected Then
                CloseRadio()
                DisablePolling()
                socRadio.Close()
            End If
            SetCtrlState(False)
        End If
        ' Settings are saved on both connect and disconnect.
        SaveIniFile()
    End Sub

    ''' <summary>
    ''' Parses the server as a literal IP address, or else takes the first address DNS returns. It
    ''' then connects with a blocking TCP connect. socRadio is set only when the connect succeeds.
    ''' An address that cannot be resolved shows a message and returns; socket and other errors are
    ''' written to lstLog instead.
    ''' </summary>
    Private Sub RadioSocConnect(ByVal server As String, ByVal port As Integer)
        Dim ipAddress As IPAddress
        Dim remoteEP As IPEndPoint
        Dim stError As String
        Dim sock As Socket

        Try
            'Get the IP address.
            Try
                ipAddress = IPAddress.Parse(server)
            Catch
                Try
                    ' The socket is built from the endpoint's AddressFamily, so whichever address
                    ' type comes first is handled.
                    ipAddress = System.Net.Dns.GetHostByName(server).AddressList(0)
                Catch
                    MsgBox("Unable to resolve address " & server & vbCr & vbCr & _
                      "Click and hold this entry on the list to edit it.", , "Address Error")
                    Exit Sub
                End Try
            End Try

            ' Create an endpoint.
            remoteEP = New IPEndPoint(ipAddress, port)
            ' Create the socket.
            sock = New Socket(remoteEP.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
            ' Connect the socket.
            sock.Connect(remoteEP)
            ' Make sure the socket is connected.
            If sock.Connected Then
                socRadio = sock

                ' Connection lines are logged only while radio diagnostics are switched on in the
                ' menu.
                If mnuRadioDiagnostics.Checked Then
                    lstLog.Items.Add(">> " & Date.UtcNow)
                    lstLog.Items.Add(">> Radio TCP/IP connected")
                End If

            End If


        Catch ex As SocketException
            With lstLog
                .Items.Add("SocketException caught!!!")
                stError = ex.Message
                ' The message is split into 30-character log lines: characters 1–30, 31–60, then
                ' the rest. A 75-character message gives lines of 30, 30 and 15.
                .Items.Add("->" & Mid(stError, 1, 30))
                If stError.Length > 30 Then .Items.Add("->" & Mid(stError, 31, 30))
                If stError.Length > 60 Then .Items.Add("->" & Mid(stError, 61, stError.Length))
                ' Selecting the last entry scrolls the log to the newest line.
                .SelectedIndex = .Items.Count - 1
                .Refresh()
            End With
        Catch ex As Exception
            With lstLog
                .Items.Add("Exception caught!!!")
                stError = ex.Message
                .Items.Add("->" & Mid(stError, 1, 30))
                If stError.Length > 30 Then .Items.Add("->" & Mid(stError, 31, 30))
                If stError.Length > 60 Then .Items.Add("->" & Mid(stError, 61, stError.Length))
                .SelectedIndex = .Items.Count - 1
                .Refresh()
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Optionally sends cmd, then reads only what is already buffered, so the read does not wait on
    ''' the radio. The bytes are added to stRxBuff in the format for the selected radio family. When
    ''' stRxBuff reaches inExpectedRx characters, or one less, DecodeRxData1 runs. The static statx
    ''' makes a nested call return at once; every exit path clears it.
    ''' </summary>
    Private Sub RadioSocTxRx(ByVal cmd As Byte(), ByVal tx As Boolean)
        Dim inRxLen As Integer
        ' Holds 256 bytes (indexes 0 to 255), the most taken in one read.
        Dim bytes As Byte() = New Byte(255) {}
        Dim i As Integer
        Dim strX As String                      'for decoding the Rx values
        Static statx As Boolean

        If statx Then Exit Sub
        statx = True

        If tx Then
            Try
                socRadio.Send(cmd)
            Catch
                ' If the send fails, the read is skipped and control goes straight to the
                ' connection check at quickXit.
                GoTo quickXit
            End Try

        End If

        Try
            ' Receive the response.
            If socRadio.Available > 0 And socRadio.Connected Then
                ' Only what is already buffered is read, so the call does not wait on the radio.
                ' At most the buffer's 256 bytes are taken; the rest is read on a later call.
                inRxLen = socRadio.Receive(bytes, Math.Min(socRadio.Available, bytes.Length), SocketFlags.None)

                ' Bytes that arrive while no reply is expected (inExpectedRx is 0) are read and
                ' thrown away.
                If inRxLen > 0 And inExpectedRx > 0 Then
                    Select Case cboRadio.SelectedIndex
                        Case inYaesu        'Yaesu has no trigger/endtrigger
                            ' Each byte becomes two uppercase hex digits, so inExpectedRx counts
                            ' hex characters here. For example, byte 10 is stored as "0A".
                            For i = 0 To inRxLen - 1
                                strX = Hex(bytes(i))
                                If Len(strX) < 2 Then strX = "0" & strX
                                stRxBuff = stRxBuff & strX
                            Next i
                        Case inKen, inElecraft, inIcom 'chars for trigger, returned value, endtrigger
                            For i = 0 To inRxLen - 1
                                strX = Chr(bytes(i))
                                ' Bytes are dropped until one matches the first character of
                                ' StartTrigger, so stray data before a reply is ignored.
                                If stRxBuff.Length = 0 Then
                                    If strX = Mid(SerialPort.StartTrigger, 1, 1) Then
                                        stRxBuff = stRxBuff & strX
                                    End If
                                Else
                                    If stRxBuff.Length = 1 Then
                                        ' A wrong second byte is dropped but the first trigger
                                        ' character stays, so the buffer keeps waiting for a valid
                                        ' second character.
                                        If strX = Mid(SerialPort.StartTrigger, 2, 1) Then
                                            stRxBuff = stRxBuff & strX
                                        End If
                                    Else
                                        stRxBuff = stRxBuff & strX
                                        If strX = stEndTrigger Then
                                            ' With inExpectedRx at 14, an end trigger arriving at
                                            ' length 13 or 14 completes the reply. An end trigger
                                            ' at length 9 empties the buffer instead.
                                            If stRxBuff.Length = inExpectedRx Or stRxBuff.Length = (inExpectedRx - 1) Then 'must be end of data string
                                                GoTo devXit
                                            Else
                                                stRxBuff = ""                           're-initialize the receive buffer
                                            End If
                                        Else
                                            ' A "?" from Kenwood or Elecraft radios discards the
                                            ' partial reply.
                                            If strX = "?" And (cboRadio.SelectedIndex = inKen Or cboRadio.SelectedIndex = inElecraft) Then
                                                stRxBuff = ""                           're-initialize the receive buffer
                                            End If
                                        End If
                                    End If
                                End If

                            Next i
                    End Select

                    ' Completion is checked again after the loop. This covers Yaesu data, which
                    ' has no end trigger, and replies that end exactly at the end of a read.
                    If (stRxBuff.Length = inExpectedRx Or stRxBuff.Length = inExpectedRx - 1) And inExpectedRx > 0 Then
                        ' If an end trigger is set but is not the last character yet, the buffer
                        ' is kept as it is for the next call.
                        If stEndTrigger <> "" And Mid(stRxBuff, stRxBuff.Length, 1) <> stEndTrigger Then GoTo quickXit
' This label is also reached by a jump from inside the loop. Any bytes after the end trigger in
' the same read are then not processed.
devXit:
                        ' The guard is cleared before decoding, so a call back into this routine
                        ' from the decoder is not turned away.
                        statx = False
                        DecodeRxData1()
                    End If
                    ' When no reply type is pending, the exchange is reset and polling resumes.
                    ' This also happens after a read that did not complete a reply.
                    If stRxType = "" Then
                        stRxBuff = ""
                        inExpectedRx = 0
                        boTimeout = True
                        tmrTimeout.Enabled = False
                        tmrPoll.Enabled = True
                    End If
                End If
            End If

        Catch
        End Try

' Normal completion reaches this label too, so the guard is always released here.
quickXit:
        statx = False

        ' A lost connection leads to a full disconnect through RadioTCPIPConn(False).
        If Not socRadio.Connected Then
            RadioTCPIPConn(False)
        End If

    End Sub

#End Region

#Region " Socket Connection to CW_Skimmer / DX Cluster "

    ''' <summary>
    ''' Connects to the address chosen in cboDXClstrAdrs (host or host:port, telnet port 23 by default)
    ''' and starts tmrSocDX. A False flag, or True while connected, disconnects.
    ''' </summary>
    Private Sub DXClstrConn(ByVal flag As Boolean)
        ' "host:port" splits into two parts; a plain host gives one part.
        Dim stAdrs() As String = Split(Trim(cboDXClstrAdrs.Text), ":")
        ' The enabled timer is the record of being connected, so a True flag while it runs falls
        ' through and disconnects.
        If flag And Not tmrSocDX.Enabled Then
            If stAdrs.Length > 1 Then
                ' A non-numeric port throws here, outside any Try.
                DXSocConnect(stAdrs(0), Convert.ToInt32(stAdrs(1)))
            Else
                DXSocConnect(stAdrs(0), 23)
            End If
            If socDX IsNot Nothing AndAlso socDX.Connected Then tmrSocDX.Enabled = True
        Else
            tmrSocDX.Enabled = False
            If socDX IsNot Nothing Then socDX.Close()
        End If
        ' The controls follow the timer's state. After a failed connect the button still reads
        ' "Connect" and the address stays editable.
        btnDXClstrConn.Text = IIf(tmrSocDX.Enabled, "Disconnect", "Connect")
        btnDXClstrTx.Enabled = tmrSocDX.Enabled
        cboDXClstrAdrs.Enabled = Not tmrSocDX.Enabled
    End Sub

    ''' <summary>
    ''' Resolves the host, connects, and stores the socket in socDX only when it connects. Failures
    ''' are logged to lstLog and stop a DX-cluster scan if one is running. Every path ends at
    ''' socXit.
    ''' </summary>
    Private Sub DXSocConnect(ByVal server As String, ByVal port As Integer)
        Dim ipAddress As IPAddress
        Dim remoteEP As IPEndPoint
        Dim stError As String
        Dim sock As Socket

        server = Trim(server)

        Try
            'Get the IP address.
            Try
                ipAddress = IPAddress.Parse(server)
            Catch
                Try
                    ipAddress = System.Net.Dns.GetHostByName(server).AddressList(0)
                Catch
                    MsgBox("Unable to resolve address " & server & vbCr & vbCr & _
                      "Click and hold this entry on the list to edit it.", , "Address Error")
                    ' Jumping to socXit rather than leaving lets ValueMember be reset on this path
                    ' too.
                    GoTo socXit
                End Try
            End Try

            ' Create an endpoint.
            remoteEP = New IPEndPoint(ipAddress, port)
            ' Create the socket.
            sock = New Socket(remoteEP.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
            ' Stays set for the whole connect attempt and goes back to empty at socXit on every
            ' path.
            lstLog.ValueMember = "DXSOCCONNECT"

            ' Connect the socket.
            sock.Connect(remoteEP)

            ' Make sure the socket is connected.
            If sock.Connected Then
                socDX = sock
                lstLog.Items.Add(">> " & Date.UtcNow)
                lstLog.Items.Add(">> Telnet session connected")
            End If


        Catch ex As SocketException
            With lstLog
                .Items.Add("SocketException caught!!!")
                stError = ex.Message
                ' The message is logged as up to two 80-character lines, characters 1–80 and
                ' 81–160.
                .Items.Add("->" & Mid(stError, 1, 80))
                If stError.Length > 80 Then .Items.Add("->" & Mid(stError, 81, 80))
                .SelectedIndex = .Items.Count - 1
                .Refresh()
                ' A failed connect stops scanning when the scan type is the DX cluster.
                If cboScanType.SelectedIndex = inScanDXClstr Then SetScanMode(False)
            End With
        Catch ex As Exception
            With lstLog
                .Items.Add("Exception caught!!!")
                stError = ex.Message
                .Items.Add("->" & Mid(stError, 1, 80))
                If stError.Length > 80 Then .Items.Add("->" & Mid(stError, 81, 80))
                .SelectedIndex = .Items.Count - 1
                .Refresh()
                If cboScanType.SelectedIndex = inScanDXClstr Then SetScanMode(False)
            End With
        End Try
socXit:
        lstLog.ValueMember = ""

    End Sub

    Private Sub btnDXClstrConn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXClstrConn.Click

        ' Passing True toggles: it connects, or disconnects if a session is already running.
        DXClstrConn(True)

    End Sub

    Private Sub btnDXClstrTx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXClstrTx.Click
        Try
            ' If socDX is still Nothing, the exception is caught and nothing is sent.
            If socDX.Connected Then
                DXSocTxRx(txtDXClstrTxData.Text)    'send a command / text message / etc.
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The static stat flag makes a tick that starts before the previous one has finished return at
    ''' once.
    ''' </summary>
    Private Sub tmrSocDX_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSocDX.Tick
        Static stat As Boolean
        If stat Then Exit Sub
        stat = True

        Try
            If socDX.Connected Then
                DXSocTxRx("")                   'just check for incoming data and parse it, don't send.
            End If
        Catch
            lstLog.ValueMember = "TMRSOCDX"
            lstLog.Items.Add(">> " & Date.UtcNow)
            lstLog.Items.Add(">> Telnet session disconnected")

            lstLog.SelectedIndex = lstLog.Items.Count - 1
            DXClstrConn(False)  'graceful shutdown of dx cluster
            lstLog.ValueMember = ""
        End Try

        stat = False
    End Sub

#End Region

#Region " Pop-up Menu in Tx text box only called by this txt box (not static by radio) "

    Private Sub cboDXClstrTxData_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDXClstrTxData.GotFocus

    End Sub


    Private Sub mnuDXClstrEditTxData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDXClstrEditTxData.Click
        Dim index As Integer
        Dim stResponse As String

        index = cboDXClstrTxData.SelectedIndex
        ' InputBox returns an empty string on Cancel, so an empty answer leaves the item
        ' unchanged.
        stResponse = InputBox("Edit this item...", "Edit Item", cboDXClstrTxData.Text)

        If stResponse.Length > 0 Then
            cboDXClstrTxData.Items(cboDXClstrTxData.SelectedIndex) = stResponse
            ' The selection is set back to the edited entry.
            cboDXClstrTxData.SelectedIndex = index
        End If


    End Sub

    Private Sub mnuDXClstrAddTxData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDXClstrAddTxData.Click
        Dim stResponse As String

        stResponse = InputBox("Add a new item to the transmit list...", "New Entry", "")

        ' Cancel or an empty entry adds nothing.
        If stResponse.Length > 0 Then   'if something to add

            Try
                cboDXClstrTxData.Items.Add(stResponse)
                ' The new entry, now the last item, is selected.
                cboDXClstrTxData.SelectedIndex = cboDXClstrTxData.Items.Count - 1

            Catch
            End Try
        End If

    End Sub

    Private Sub mnuDXClstrDelTxData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDXClstrDelTxData.Click
        Dim response As MsgBoxResult
        Dim index As Integer
        Dim stResponse As String

        index = cboDXClstrTxData.SelectedIndex

        If index > -1 Then
            stResponse = cboDXClstrTxData.GetItemText(cboDXClstrTxData.Items(cboDXClstrTxData.SelectedIndex))
            response = MsgBox("Delete " & stResponse & "?", MsgBoxStyle.YesNo, "Delete Tx Entry")
            If response = MsgBoxResult.Yes Then
                cboDXClstrTxData.Items.Remove(cboDXClstrTxData.Items(cboDXClstrTxData.SelectedIndex))
                ' After a delete, the same index points to the next item. Deleting the last item
                ' selects the first one instead; for example, deleting index 2 of 3 selects index
                ' 0. An empty list is left with nothing selected.
                If index <= cboDXClstrTxData.Items.Count - 1 Then
                    cboDXClstrTxData.SelectedIndex = index
                ElseIf cboDXClstrTxData.Items.Count > 0 Then
                    cboDXClstrTxData.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

#End Region


End Class
