' Looks up a DX callsign on QRZ.com and reads DX cluster text from a socket into the lstLog list
' and the DX log file. It also turns the selected spot line into a frequency, callsign and
' comment. DXSocTxRx sends a command, logs whatever arrives and then moves the selection to the
' newest "DX de" line. That selection change runs lstLog_SelectedIndexChanged, which sets stDXCall
' and may speak the call, tune to the spot frequency or call LookupDXCall. lstLog.ValueMember is
' shared state that tells the handler which routine is driving the list, and boQRZBusy keeps
' lookups from overlapping.
#Region " Imports "

Option Strict On

Imports System.IO
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Security
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports Microsoft.Win32
Imports SerialNET

#End Region ' Imports

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region "Form Declarations"

    ''' <summary>
    ''' Callsign of the currently selected spot, upper-cased by the selection handler and cleared to
    ''' "" when the selected line yields no call; LookupDXCall reads it.
    ''' </summary>
    Public stDXCall As String
    Public stDXLogFileName As String
    ''' <summary>
    ''' True only while LookupDXCall runs; its modal dialogs pump messages, so a selection change
    ''' can reach LookupDXCall again, and this flag makes that second call return at once.
    ''' </summary>
    Private boQRZBusy As Boolean
    ''' <summary>
    ''' Counts "DX de" spots selected while regKey is blank, and is reset to 0 whenever regKey is
    ''' set; once it reaches 3, DXSocTxRx stops and disconnects.
    ''' </summary>
    Private boDXSocTxRxCntr As Integer
    ''' <summary>
    ''' Last call spoken, so selection changes driven by code do not repeat the same call.
    ''' </summary>
    Private stLastAnnouncedDXCall As String

#End Region ' Form Declarations

#Region " DX Spots and Call Lookup "

    ''' <summary>
    ''' Fetches the QRZ.com page for stDXCall, upper-cases all of it, cuts out the block that
    ''' follows "MAILING(", and splits it into a name line and up to three QTH lines. The result
    ''' goes to dialogs and the log edit fields in manual or edit mode, or to lblCallName when auto
    ''' lookup runs.
    ''' </summary>
    Private Sub LookupDXCall()

        ' Look up DX Callsign and display Call Name and QTH
        Dim stStartKey As String
        Dim stMailLabel As String
        Dim inQTHL As Integer
        Dim inEOL As Integer
        Dim boNotFound As Boolean
        Dim stMailingKey As String
        Dim stCallName As String
        Dim stDXCallsign As String
        Dim stQTH(3) As String
        Dim stData As String
        Dim overwriteAnswer As MsgBoxResult

        ' Upper-cased because the page text is upper-cased as it is read, so InStr comparisons
        ' match regardless of case.
        stDXCallsign = UCase(stDXCall)

        stMailingKey = "MAILING("

        ' Exits before ValueMember is touched, so this early return needs no restore.
        If boQRZBusy Then
            Exit Sub
        End If
        boQRZBusy = True

        ' Any portable suffix is dropped before the request; for example "DL1ABC/P" becomes
        ' "DL1ABC".
        If InStr(stDXCallsign, "/") > 0 Then
            stDXCallsign = Mid(stDXCallsign, 1, InStr(stDXCallsign, "/") - 1)
        End If

        ' stStartKey is reused below as a scratch string for the filtered QTH lines and for
        ' message text.
        stStartKey = "<TR><TD>"

        Dim strUrl As String = "http://www.qrz.com/db/" & stDXCallsign
        ' The caller's marker (DXSocTxRx's when it selects a spot) is put back at the end.
        Dim stValueMember As String = lstLog.ValueMember
        lstLog.ValueMember = "SOCLOOKUPCALL"
        Try

            Dim httpReq As System.Net.HttpWebRequest = DirectCast(System.Net.HttpWebRequest.Create(strUrl), System.Net.HttpWebRequest)

            httpReq.UserAgent = "Mozilla/4.0 (compatible; MSIE 5.0; Windows NT 5.1)"

            Dim httpResponse As System.Net.HttpWebResponse = DirectCast(httpReq.GetResponse(), System.Net.HttpWebResponse)

            Dim httpResponseStream As System.IO.Stream = httpResponse.GetResponseStream()

            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")

            Dim loResponseStream As New System.IO.StreamReader(httpResponseStream, enc)
            ' Reads up to 256 characters per call and appends each chunk upper-cased until Read
            ' returns 0.
            Dim buffer(256) As Char
            Dim count As Integer = loResponseStream.Read(buffer, 0, 256)

            Do While count > 0
                Dim tempString As New String(buffer, 0, count)
                stData = stData & UCase(tempString)
                count = loResponseStream.Read(buffer, 0, 256)
            Loop

            loResponseStream.Close()
            httpResponse.Close()

            ' boNotFound set True marks an empty reply or an exception, which is reported as a
            ' connection error; left False, it means a page arrived without a usable label, which
            ' is reported as "Unable to find".
            boNotFound = False
            If stData = "" Then
                boNotFound = True
                GoTo LookupDXCallError
            End If

            ' A page that lacks the callsign, or that carries either of the site's no-match
            ' phrases, counts as not found.
            If InStr(stData, stDXCallsign) = 0 Then
                GoTo LookupDXCallError
            End If

            If InStr(stData, "NOT IN OUR DATABASE") > 0 Then
                GoTo LookupDXCallError
            End If
            If InStr(stData, "PRODUCED NO RESULTS") > 0 Then
                GoTo LookupDXCallError
            End If

            ' Keeps text from the key up to two characters before the next "<P STYLE=", then drops
            ' everything through the first ">". If either marker is missing, control falls out of
            ' the If blocks into LookupDXCallError with boNotFound False.
            If InStr(stData, stMailingKey) > 0 Then
                inQTHL = InStr(stData, stMailingKey)
                inEOL = InStr(inQTHL, stData, "<P STYLE=")
                If inEOL > 0 Then
                    stData = Mid(stData, inQTHL, inEOL - 1 - inQTHL)
                    stData = Mid(stData, InStr(stData, ">") + 1, stData.Length)

                    ' Each loop rebuilds the string without the first remaining tag until none is
                    ' left, so line breaks become the only field separators; tags other than these
                    ' three remain.
                    While InStr(stData, "<P>") > 0
                        stData = Mid(stData, 1, InStr(stData, "<P>") - 1) & Mid(stData, InStr(stData, "<P>") + 3, stData.Length)
                    End While
                    While InStr(stData, "</P>") > 0
                        stData = Mid(stData, 1, InStr(stData, "</P>") - 1) & Mid(stData, InStr(stData, "</P>") + 4, stData.Length)
                    End While
                    While InStr(stData, "</B>") > 0
                        stData = Mid(stData, 1, InStr(stData, "</B>") - 1) & Mid(stData, InStr(stData, "</B>") + 4, stData.Length)
                    End While

                    ' stMailLabel keeps the whole cleaned block for display, before the lines are
                    ' split out.
                    stMailLabel = stData
                    Dim ptr As Integer = InStr(stData, vbLf) + 1
                    Dim inLabelLine As Integer
                    For inLabelLine = 0 To 3

                        inEOL = InStr(ptr + 1, stData, vbLf)
                        If inEOL > ptr Then
                            If inLabelLine = 0 Then
                                stCallName = Trim(Mid(stData, ptr, inEOL - ptr))
                            Else
                                stQTH(inLabelLine) = Trim(Mid(stData, ptr, inEOL - ptr))
                            End If
                        Else
                            If inLabelLine = 0 Then
                                stCallName = Trim(Mid(stData, ptr, stData.Length))
                                Exit For
                            Else
                                stQTH(inLabelLine) = Trim(Mid(stData, ptr, stData.Length))
                                Exit For
                            End If
                        End If
                        ptr = inEOL + 1
                    Next

                    ' Keeps only characters whose code is above 31, plus CR, then trims; tabs and
                    ' LFs inside a QTH line are removed.
                    For inLabelLine = 1 To 3
                        stStartKey = ""
                        If stQTH(inLabelLine) <> "" Then
                            Dim i As Integer
                            For i = 1 To Len(stQTH(inLabelLine))
                                If Mid(stQTH(inLabelLine), i, 1) = vbCr Or Asc(Mid(stQTH(inLabelLine), i, 1)) > 31 Then
                                    stStartKey = stStartKey & Mid(stQTH(inLabelLine), i, 1)
                                End If
                            Next i
                            stQTH(inLabelLine) = Trim(stStartKey)
                        End If
                    Next

                    ' Manual mode (auto lookup off) or an open log edit panel shows the label in a
                    ' dialog; otherwise the label is written quietly to lblCallName.
                    If chkDXAutoCallLookup.Checked = False Or pnlEditLog.Visible Then
                        stStartKey = stMailLabel & vbCr & "<<<Provided by QRZ.com>>>"
                        MsgBox(stStartKey, MsgBoxStyle.OkOnly, "Lookup " & stDXCallsign)
                        ' Show Mailing Label in Log (QSO) edit screen
                        If pnlEditLog.Visible Then
                            overwriteAnswer = MsgBoxResult.Yes
                            ' The question is asked only when the name or QTH field already holds
                            ' non-blank text; otherwise both fields are overwritten without
                            ' asking.
                            If Trim(txtLogEditName.Text) <> "" Or Trim(txtLogEditQTH.Text) <> "" Then
                                overwriteAnswer = MsgBox("Overwrite existing Name and QTH data in the Log Edit window?", MsgBoxStyle.YesNo, "Save to Log")
                            End If
                            If overwriteAnswer = MsgBoxResult.Yes Then
                                txtLogEditName.Text = stCallName
                                stStartKey = ""
                                ' QTH lines are joined with two spaces each and then trimmed, so
                                ' "CITY", "STATE", "" becomes "CITY  STATE".
                                For inLabelLine = 1 To 3
                                    stStartKey = stStartKey & stQTH(inLabelLine) & "  "
                                Next
                                stStartKey = Trim(stStartKey)
                                txtLogEditQTH.Text = stStartKey

                                tabLogEdit.SelectedTab = tabLogEditQTH
                                DelayTime(500)
                                tabLogEdit.SelectedTab = tabLogEditQSO
                            End If
                        End If
                    Else
                        lblCallName.Text = stMailLabel & " [via QRZ.com]"
                    End If
                    ' Success skips the error reporting but still passes through LookupDXCallOut
                    ' to restore state.
                    GoTo LookupDXCallOut
                End If
            End If
        Catch
            boNotFound = True
        End Try

' Uses the same mode test as the success path: dialogs in manual or edit mode, lblCallName text
' otherwise.
LookupDXCallError:
        If chkDXAutoCallLookup.Checked = False Or pnlEditLog.Visible Then
            If boNotFound = False Then
                stStartKey = "Unable to find " & stDXCallsign & " on QRZ.com"
                MsgBox(stStartKey, MsgBoxStyle.OkOnly, "Not found")
            Else
                stStartKey = "Error connecting to QRZ.com to lookup " & stDXCallsign
                stStartKey = stStartKey & _
                    "." & vbCr & vbCr & "Please check your network connection."
                MsgBox(stStartKey, MsgBoxStyle.OkOnly, "Connect error")
            End If
        Else
            If boNotFound = False Then
                lblCallName.Text = "Unable to find " & stDXCallsign
            Else
                lblCallName.Text = "Unable to connect to QRZ.com. Please check your network connection."
            End If
        End If

' Every path after the busy check ends here, so the ValueMember marker and boQRZBusy are always
' reset.
LookupDXCallOut:
        lstLog.ValueMember = stValueMember
        boQRZBusy = False

    End Sub
    ''' <summary>
    ''' Sends txt followed by CR LF when it is non-empty; an empty txt only polls. It then reads at
    ''' most 256 available bytes, drops spots on unchecked bands, and writes the text as display
    ''' lines of up to 80 characters to lstLog and the DX log. Finally it selects the newest spot.
    ''' </summary>
    Private Sub DXSocTxRx(ByVal txt As String)

        ' DX Cluster Scan: Transmit & Receive IP data 
        Dim chItem As String
        Dim stString As String
        Dim stBuffer As String
        Dim byBuffer(255) As Byte
        Dim intBytesRead As Integer
        Dim intStringLength As Integer
        Dim i As Integer
        Dim inSpotMHz As Integer
        Dim stByte As String
        Dim byCrLf As Byte()
        Dim intMaxChars As Integer
        Dim inByteCount As Integer
        ' ASCII is used in both directions, so received bytes above 127 decode as "?".
        Dim enc As Encoding = Encoding.ASCII
        Dim byTx As Byte() = enc.GetBytes(txt)

        byCrLf = New Byte(1) {}
        byCrLf(0) = 13
        byCrLf(1) = 10

        intMaxChars = 80
        ' Once the limit is hit, the routine disconnects and leaves through ExitDXSocTxRx without
        ' reading, which still refreshes the list and clears the marker.
        If Trim(regKey) = "" And boDXSocTxRxCntr >= 3 Then
            MsgBox("This program is not registered." & vbCr & "It is limited to 3 DX spots." & vbCr & vbCr & _
                   "To register this program, visit" & vbCr & "www.radio-software.example", MsgBoxStyle.OkOnly, "DEMO VERSION LIMIT")
            DXClstrConn(False)
            GoTo ExitDXSocTxRx
        End If

        ' A non-empty ValueMember tells lstLog_SelectedIndexChanged that selection changes come
        ' from this routine, not the user.
        lstLog.ValueMember = "DXSOCTXRX"

        If byTx.Length > 0 Then
            socDX.Send(byTx, byTx.Length, SocketFlags.None)
            socDX.Send(byCrLf, byCrLf.Length, SocketFlags.None)
            lstLog.Items.Add("Tx: " & txt)
            Call Save2DXLog("Tx: " & txt, True)
            Application.DoEvents()
        End If

        lstLog.ValueMember = "DXSOCTXRX"
        ' With no pending data, the routine jumps to ClearDXSocTxRx, which clears the marker
        ' without refreshing the list.
        If socDX.Available <= 0 Then
            GoTo ClearDXSocTxRx
        End If

        ' A single Receive of up to 256 bytes; a spot split across two reads is handled as two
        ' separate chunks, and only a chunk that itself begins with "DX DE" is band-filtered.
        intBytesRead = socDX.Receive(byBuffer, byBuffer.Length, SocketFlags.None)
        If intBytesRead <= 0 Then
            GoTo ClearDXSocTxRx
        End If

        stString = enc.GetString(byBuffer, 0, intBytesRead)
        intStringLength = stString.Length

        ' Only chunks that start with "DX DE" and are longer than 37 characters go through the
        ' band filter; any other text is always logged. The three characters from position 17 are
        ' read as a whole number; when they are not one (a long spotter call shifts the columns),
        ' the band is unknown and the spot is logged unfiltered. For example,
        ' 14 passes only when chkDX20 is checked, 28 or 29 when chkDX10 is checked, and 3 when
        ' chkDX80 is checked; values outside every range are dropped.
        If intStringLength > 37 And InStr(UCase(stString), "DX DE") = 1 Then
            If Integer.TryParse(Trim(Mid(stString, 17, 3)), inSpotMHz) AndAlso Not (inSpotMHz < 2 And chkDX160.Checked _
                OrElse (inSpotMHz > 2 And inSpotMHz < 4 And chkDX80.Checked) _
                OrElse (inSpotMHz = 5 And chkDX60.Checked) _
                OrElse (inSpotMHz = 7 And chkDX40.Checked) _
                OrElse (inSpotMHz = 10 And chkDX30.Checked) _
                OrElse (inSpotMHz = 14 And chkDX20.Checked) _
                OrElse (inSpotMHz = 18 And chkDX17.Checked) _
                OrElse (inSpotMHz = 21 And chkDX15.Checked) _
                OrElse (inSpotMHz = 24 And chkDX12.Checked) _
                OrElse ((inSpotMHz = 28 Or inSpotMHz = 29) And chkDX10.Checked) _
                OrElse (inSpotMHz > 49 And inSpotMHz < 55 And chkDX6.Checked) _
                OrElse (inSpotMHz > 143 And inSpotMHz < 148 And chkDX2.Checked) _
                OrElse (inSpotMHz > 221 And inSpotMHz < 226 And chkDX220.Checked) _
                OrElse (inSpotMHz > 419 And inSpotMHz < 451 And chkDX440.Checked)) Then
                GoTo ExitDXSocTxRx
            End If
        End If

        ' Chunks over 80 characters are broken at every CR or LF, and any longer run is wrapped at
        ' 80 characters. After each wrap, stBuffer restarts as " ", so continuation lines begin
        ' with a space; the selection code and the handler both rely on that space. Setting i and
        ' jumping to ScanLine1 restarts the inner scan at the character after the break.
        If Len(stString) > intMaxChars Then
            stBuffer = ""
            For i = 0 To stString.Length - 1
ScanLine1:
                For inByteCount = 1 To intMaxChars
                    If i + inByteCount > stString.Length Then
                        Exit For
                    End If
                    stByte = Mid(stString, i + inByteCount, 1)
                    ' A blank " " line follows the logged text only when the break is a CR, the
                    ' buffer held text and the white-space menu option is checked.
                    If stByte = vbCr Or stByte = vbLf Then
                        If stBuffer <> " " And Trim(stBuffer) <> "" Then
                            lstLog.Items.Add(stBuffer)
                            Call Save2DXLog(stBuffer, True)
                            If Mid(stString, i + inByteCount, 1) = vbCr And mnuDXClstrAddWhiteSpace.Checked Then
                                lstLog.Items.Add(" ")
                                Call Save2DXLog(" ", True)
                            End If
                        End If
                        stBuffer = ""
                        i = i + inByteCount
                        GoTo ScanLine1
                    ElseIf stByte = " " Then
                        ' A space is skipped when the buffer already ends in two spaces, so runs
                        ' of spaces shrink to at most two.
                        If Len(stBuffer) > 1 Then
                            Try
                                If Mid(stBuffer, stBuffer.Length - 1, 2) = "  " Then
                                    Continue For
                                End If
                            Catch
                            End Try
                        End If
                    End If
                    stBuffer = stBuffer & Mid(stString, i + inByteCount, 1)
                    If Len(stBuffer) >= intMaxChars Then
                        If stBuffer <> " " And Trim(stBuffer) <> "" Then
                            lstLog.Items.Add(stBuffer)
                            Call Save2DXLog(stBuffer, True)
                        End If
                        stBuffer = " "
                        i = i + inByteCount
                        GoTo ScanLine1
                    End If
                Next inByteCount
                ' When the inner loop ends without a break, this sets i so that after Next the
                ' next scan starts right after the characters already consumed. At the end of the
                ' string, it also makes the outer loop finish.
                i = i + inByteCount - 2
            Next i
            ' Text left after the last break or wrap is logged as a final line.
            If Trim(stBuffer) <> "" Then
                lstLog.Items.Add(stBuffer)
                Call Save2DXLog(stBuffer, True)
            End If
        Else
            ' Short chunks become a single line: CR and LF are dropped, and each CR adds a blank
            ' line when the option is on. Those blank lines are added before the text, so "ABC" CR
            ' LF gives " " then "ABC". A space is appended only after the buffer holds two
            ' characters and does not already end in two spaces.
            stBuffer = ""
            For i = 1 To intStringLength
                chItem = Mid(stString, i, 1)
                If chItem = vbCr Or chItem = vbLf Then
                    If Mid(stString, i, 1) = vbCr And mnuDXClstrAddWhiteSpace.Checked Then
                        lstLog.Items.Add(" ")
                        Call Save2DXLog(" ", True)
                    End If
                ElseIf chItem = " " Then
                    If stBuffer.Length > 1 AndAlso Mid(stBuffer, stBuffer.Length - 1, 2) <> "  " Then
                        stBuffer = stBuffer & " "
                    End If
                Else
                    stBuffer = stBuffer & Mid(stString, i, 1)
                End If
            Next i
            If stBuffer <> "" Then
                lstLog.Items.Add(stBuffer)
                Call Save2DXLog(stBuffer, True)
            End If
        End If

        Try
            Dim strHold As String
            ' Scans back from the newest line to just after the current selection (down to 0 when
            ' nothing is selected), so the newest new "DX DE" line longer than 20 characters is
            ' chosen.
            For i = lstLog.Items.Count - 1 To lstLog.SelectedIndex + 1 Step -1
                strHold = UCase(lstLog.GetItemText(lstLog.Items(i)))
                If strHold.Length > 20 Then
                    If Mid(strHold, 1, 5) = "DX DE" Then
                        mnuDXClstrSave2Log.Enabled = True
                        chkDXAutoCallLookup.Enabled = True
                        If Trim(regKey) = "" Then
                            boDXSocTxRxCntr += 1
                        Else
                            boDXSocTxRxCntr = 0
                        End If
                        ' Each SelectedIndex change raises lstLog_SelectedIndexChanged while the
                        ' "DXSOCTXRX" marker is set. Briefly selecting a following continuation
                        ' line (leading space) and then the spot again leaves the spot selected.
                        lstLog.SelectedIndex = i
                        If lstLog.SelectedIndex < (lstLog.Items.Count - 2) Then
                            If Mid(lstLog.GetItemText(lstLog.Items(lstLog.SelectedIndex + 1)), 1, 1) = " " Then
                                lstLog.SelectedIndex = i + 1
                                lstLog.SelectedIndex = i
                            End If
                        End If
                        If lstLog.SelectedIndex >= lstLog.Items.Count - 3 Then
                            Exit For
                        End If
                        If Mid(lstLog.GetItemText(lstLog.Items(lstLog.SelectedIndex + 2)), 1, 1) = " " Then
                            lstLog.SelectedIndex = i + 2
                            lstLog.SelectedIndex = i
                        End If
                        Exit For
                    End If
                End If
            Next
        Catch
        End Try

        ' The last line is selected so the list scrolls to it. With Scan4DX checked, the selection
        ' then returns to the spot found above; otherwise it stays on the last line.
        i = lstLog.SelectedIndex
        lstLog.SelectedIndex = lstLog.Items.Count - 1
        If chkDXClstrScan4DX.Checked Then
            lstLog.SelectedIndex = i
        End If

' Reached after a band-filtered spot, the demo limit or a normal pass; each path clears the
' marker.
ExitDXSocTxRx:
        lstLog.Refresh()
ClearDXSocTxRx:
        lstLog.ValueMember = ""

    End Sub
    ''' <summary>
    ''' Parses the selected "DX" line into frequency, callsign and comment. It appends a following
    ''' continuation line to the comment, then sets stDXCall and may announce the call, look it up
    ''' or tune to the spot frequency.
    ''' </summary>
    Private Sub lstLog_SelectedIndexChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles lstLog.SelectedIndexChanged
        ' Show the DX call from the selected spot in the Log window, display in lblName
        Dim stSpotCall As String
        Dim inFieldEnd As Integer
        Dim inDotPos As Integer
        Dim stFreq As String
        Dim stMark As String

        ' ValueMember doubles as a busy flag. LookupDXCall and DXSocTxRx set it while they run and
        ' clear it on exit (LookupDXCall puts back the marker it found), so "" here means the
        ' selection change came from the user.
        If chkDXClstrScan4DX.Checked _
            Or tmrSocDX.Enabled = False _
            Or lstLog.ValueMember = "" _
            Or chkDXAutoCallLookup.Checked _
            Or mnuAnnounceCall.Checked _
            Or mnuAutoAnnounce.Checked Then

            Try

                ' The lookup button stays disabled unless a callsign is parsed from the line.
                btnDXLookupCall.Enabled = False
                Dim inPos As Integer
                Dim stItem As String = lstLog.GetItemText(lstLog.Items(lstLog.SelectedIndex))
                If Mid(stItem, 1, 2) = "DX" Then
                    ' Fields are parsed assuming two spaces between them, as left by the space
                    ' collapsing in DXSocTxRx, so each +2 skips both spaces. Example: "DX de
                    ' SPOTTER:  14025.0  DXCALL  CQ" gives stFreq "14025.0", stSpotCall "DXCALL" and
                    ' stMark "CQ".
                    inPos = InStr(stItem, ": ") + 2
                    inFieldEnd = InStr(inPos + 1, stItem, " ")
                    If inPos > 3 And inFieldEnd > inPos Then
                        stFreq = Trim(Mid(stItem, inPos, inFieldEnd - inPos))
                    End If
                    inPos = inFieldEnd + 2
                    inFieldEnd = InStr(inPos, stItem, " ")
                    ' If no space follows the call, the call runs to the end of the line, and the
                    ' next field start lies past the end, so stMark stays empty.
                    If inFieldEnd = 0 Then
                        inFieldEnd = stItem.Length + 1
                    End If
                    If inFieldEnd > inPos Then
                        stSpotCall = Mid(stItem, inPos, inFieldEnd - inPos)
                    End If
                    inPos = inFieldEnd + 2
                    inFieldEnd = stItem.Length + 1
                    If inFieldEnd > inPos Then
                        stMark = Mid(stItem, inPos, inFieldEnd - inPos)
                    End If

                    ' The continuation line's first character, the space left by wrapping, is
                    ' dropped before it is appended to the comment.
                    If lstLog.SelectedIndex < lstLog.Items.Count - 1 Then
                        stItem = (lstLog.GetItemText(lstLog.Items(lstLog.SelectedIndex + 1)))
                        If Mid(stItem, 1, 2) <> "DX" Then
                            stMark = stMark & Mid(stItem, 2, stItem.Length)
                        End If
                    End If

                    If Trim(stSpotCall) <> "" Then
                        mnuDXClstrSave2Log.Enabled = True
                        btnDXLookupCall.Enabled = True
                        lblName.Text = "DX: " & stSpotCall
                        lblName.Refresh()
                        Application.DoEvents()
                        stDXCall = UCase(stSpotCall)

                        ' A call is spoken when it differs from the last one spoken, or when the
                        ' user made the selection, so re-selecting the same spot by hand repeats
                        ' it.
                        If mnuAnnounceCall.Checked = True AndAlso _
                            (stDXCall <> stLastAnnouncedDXCall Or lstLog.ValueMember = "") Then
                            SayTxt("PAUSE")
                            SayTxt(stDXCall)
                            SayTxt("PAUSE")
                            stLastAnnouncedDXCall = stDXCall
                        End If
                        ' LookupDXCall itself returns at once if a lookup is already running.
                        If chkDXAutoCallLookup.Checked And pnlEditLog.Visible = False Then
                            Call LookupDXCall()
                        End If
                    Else
                        mnuDXClstrSave2Log.Enabled = False
                        stDXCall = ""
                    End If
                    If Trim(stFreq) <> "" Then
                        ' And binds tighter than Or, so this reads as Scan4DX checked, or not
                        ' online with auto-announce checked.
                        If chkDXClstrScan4DX.Checked = True Or boOnLine = False And mnuAutoAnnounce.Checked = True Then
                            ' Turns a kHz value into a MHz form. For "14025.0", the dot is at 6,
                            ' giving "14" & "." & "025.0" = "14.025.0", whose first dot at 3
                            ' passes the check below. Values with no dot, or with the dot at
                            ' position 4 or earlier, are left alone.
                            inPos = InStr(stFreq, ".")
                            If inPos > 4 Then
                                Try
                                    stFreq = Mid(stFreq, 1, inPos - 4) & "." & _
                                        Mid(stFreq, inPos - 3, stFreq.Length)
                                    inDotPos = InStr(stFreq, ".")
                                    If inDotPos > 5 Then
                                        'Limit output to 5 digit frequencies
                                    Else
                                        Call FormatFreq(stFreq)
                                        Call SelectBand(stFreq)
                                        txtFreqScroll.Text = stFreq
                                        txtFreqScroll.Visible = True
                                        txtFreqScroll.Refresh()
                                        ChkCBOHistory(stFreq)
                                    End If
                                Catch
                                    ' A formatting exception adds an error line to the list
                                    ' instead of tuning.
                                    lstLog.Items.Add(">>ERROR: Freq=" & stFreq)
                                End Try
                            End If
                        End If
                    End If
                    If Trim(stMark) <> "" Then

                        Call SetScanNote("DX: " & stMark)

                        Exit Sub

                    End If
                Else
                    ' Lines that do not start with "DX" clear stDXCall and disable saving. The
                    ' empty Catch below also absorbs the exception raised when SelectedIndex is
                    ' -1.
                    mnuDXClstrSave2Log.Enabled = False
                    stDXCall = ""
                End If
            Catch
            End Try
        End If

    End Sub

#End Region ' DX Spots and Call Lookup

End Class
