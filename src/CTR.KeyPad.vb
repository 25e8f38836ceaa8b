' Provides an on-screen keypad that edits txtFreqInput at the caret and then delivers the typed
' text to whichever setting is named in txtKeyPadReturnType. Callers fill txtFreqInput and set the
' tag, then call EnableKeyPad, as txtFreq_GotFocus does; EnableKeyPad calls DisablePolling and
' shows the panel. The digit, sign and dot buttons go through InsertChr, and Back deletes at the
' caret. OK hands the text to btnOK_Click, which routes it by tag; OK and Esc both end in
' DisableKeyPad, which hides the panel and lets EnableTmrPoll restart tmrPoll. The form's Closing
' handler refuses to exit while online, and otherwise runs the save prompts and closes the ports.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Ports
Imports System.Math
Imports System.Threading


Partial Public Class CTR
	Inherits System.Windows.Forms.Form
#Region "Keypad"
    ''' <summary>
    ''' Every digit button goes through InsertChr, so the caret and selection rules are the same for
    ''' each key.
    ''' </summary>
    Private Sub btn0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn0.Click
        InsertChr("0")
    End Sub

    Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        InsertChr("1")
    End Sub


    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click
        InsertChr("2")
    End Sub

    Private Sub btn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn3.Click
        InsertChr("3")
    End Sub

    Private Sub btn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn4.Click
        InsertChr("4")
    End Sub

    Private Sub btn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn5.Click
        InsertChr("5")
    End Sub

    Private Sub btn6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn6.Click
        InsertChr("6")
    End Sub

    Private Sub btn7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn7.Click
        InsertChr("7")
    End Sub

    Private Sub btn8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn8.Click
        InsertChr("8")
    End Sub

    Private Sub btn9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn9.Click
        InsertChr("9")
    End Sub

    ''' <summary>
    ''' The sign keys insert a plain character at the caret; nothing here checks where a sign may
    ''' appear.
    ''' </summary>
    Private Sub btnPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlus.Click
        InsertChr("+")
    End Sub

    Private Sub btnMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMinus.Click
        InsertChr("-")
    End Sub

    Private Sub btnEsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        ' Esc skips btnOK_Click, so the target field keeps its old value; DisableKeyPad still
        ' hides the panel and restores polling.
        txtFreqInput.Text = ""
        DisableKeyPad()

    End Sub

    Private Sub btnClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClr.Click
        ' Clear empties the input but leaves the keypad open for new entry.
        txtFreqInput.Text = ""
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        '=======================
        'DISPLAY in Freq Scroll
        '      Previous chars
        '      If Cursor exists in position
        '        Next Chars
        '=======================
        On Error Resume Next
        ' With On Error Resume Next, a statement that raises an error is skipped and the ones
        ' after it still run, so the caret and focus steps are reached in every case.
        Dim strInput, strPrevChr, strNextChr As String
        Dim intPos, intSelLen As Integer

        strInput = txtFreqInput.Text
        intPos = txtFreqInput.SelectionStart
        intSelLen = txtFreqInput.SelectionLength
        ' Caret at the start with no selection: nothing lies before it, so the text is rebuilt
        ' unchanged.
        If intPos = 0 And intSelLen = 0 Then
            'cursor is at beginning
            strPrevChr = strInput
            strNextChr = ""
        ElseIf intPos = 0 Then
            'cursor is at beginning
            strPrevChr = ""
            ' A selection at the start is removed; for example "14.250" with 2 characters selected
            ' keeps Mid from position 3, giving ".250".
            If intSelLen < Len(strInput) Then
                strNextChr = Mid(strInput, 1 + intSelLen, Len(strInput))
            Else
                strNextChr = ""
            End If
        ElseIf intPos > 0 And intPos < Len(strInput) Then
            ' cursor is past beginning but not at end
            If intSelLen > 0 Then
                ' Inside the text with a selection, only the selected span is dropped; "14.250"
                ' with SelectionStart 2 and length 1 gives "14" & "250" = "14250".
                strPrevChr = Mid(strInput, 1, intPos)
                strNextChr = Mid(strInput, intPos + intSelLen + 1, Len(strInput))
            Else
                ' With no selection the character just left of the caret is dropped; "14.250" with
                ' the caret at 3 gives "14" & "250" = "14250".
                strPrevChr = Mid(strInput, 1, intPos - 1)
                strNextChr = Mid(strInput, intPos + 1, Len(strInput))
            End If
        Else
            'cursor is at end
            strPrevChr = Mid(strInput, 1, Len(strInput) - 1)
            strNextChr = ""
        End If

        txtFreqInput.Text = strPrevChr & strNextChr
        ' After deleting a selection the caret stays where the selection began; after a single
        ' backspace it moves one place left.
        If intSelLen > 0 Then
            txtFreqInput.SelectionStart = intPos
        Else
            txtFreqInput.SelectionStart = intPos - 1
        End If
        txtFreqInput.SelectionLength = 0

        ' Focus goes back to the text box so that typed Return and Escape reach
        ' txtFreqInput_KeyPress.
        txtFreqInput.Focus()

    End Sub

    Private Sub btnDot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDot.Click
        InsertChr(btnDot.Text)
    End Sub


    ''' <summary>
    ''' Inserts chr at the caret, replacing any selected text, and leaves the caret just after the
    ''' new character.
    ''' </summary>
    Public Sub InsertChr(ByVal chr As String)
        '=======================
        'DISPLAY in Freq Scroll
        '      Previous chars
        '      Selected Char
        '      Following chars
        '=======================

        On Error Resume Next
        Dim strInput, strPrevChr, strNextChr As String
        Dim intPos, intSelLen As Integer

        strInput = txtFreqInput.Text
        intPos = txtFreqInput.SelectionStart
        intSelLen = txtFreqInput.SelectionLength
        ' At the start with no selection the character is simply prefixed.
        If intPos = 0 And intSelLen = 0 Then
            'cursor is at beginning
            txtFreqInput.Text = chr & strInput
        ElseIf intPos = 0 Then
            'cursor is at beginning
            strPrevChr = chr
            ' At the start with a selection, the selection is replaced. EnableKeyPad selects the
            ' whole text, so the first key replaces it: "14.250" fully selected plus "7" gives
            ' "7".
            If intSelLen < Len(strInput) Then
                strNextChr = Mid(strInput, intSelLen + 1, Len(strInput))
            Else
                strNextChr = ""
            End If
            txtFreqInput.Text = strPrevChr & strNextChr
        ElseIf intPos > 0 And intPos < Len(strInput) Then
            ' cursor is past beginning but not at end
            If intSelLen > 0 Then
                strPrevChr = Mid(strInput, 1, intPos)
                strNextChr = Mid(strInput, intPos + intSelLen + 1, Len(strInput))
            Else
                ' Inside the text the character goes between the first intPos characters and the
                ' rest; "14250" with the caret at 2 plus "." gives "14.250".
                strPrevChr = Mid(strInput, 1, intPos)
                strNextChr = Mid(strInput, intPos + 1, Len(strInput))
            End If
            txtFreqInput.Text = strPrevChr & chr & strNextChr
        Else
            'cursor is at end
            txtFreqInput.Text = txtFreqInput.Text & chr
        End If

        ' The caret is always set to intPos + 1, just past the inserted character, whichever
        ' branch ran.
        txtFreqInput.SelectionStart = intPos + 1
        txtFreqInput.SelectionLength = 0

        txtFreqInput.Focus()

    End Sub

    Private Sub txtFreq_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFreq.GotFocus
        ' The keypad opens for the frequency field only while boOnLine is set; it starts from the
        ' current frequency, trimmed, and the "TXTFREQ" tag routes OK back to the tuning code.
        If boOnLine Then
            txtFreqInput.Text = Trim(txtFreq.Text)
            txtKeyPadReturnType.Text = "TXTFREQ"
            lblKeyPad.Text = "FREQUENCY"
            EnableKeyPad()
        End If
    End Sub

    Private Sub EnableKeyPad()

        DisablePolling()

        ' The whole input is selected, so the first key pressed replaces the old value rather than
        ' appending to it.
        txtFreqInput.SelectionStart = 0
        txtFreqInput.SelectionLength = Len(txtFreqInput.Text)

        With pnlKeyPad

            Select Case UCase(txtKeyPadReturnType.Text)
                ' For the log RST and offset tags, OK is shrunk to the dot button's row. Every
                ' other tag gets an OK key that starts at btn3 and is two rows tall.
                Case "LOGEDITRSTS", "LOGEDITRSTR", "TXOFFSET", "LISTOFFSET"
                    btnOK.Top = btnDot.Top
                    btnOK.Height = btnDot.Height
                    ' Only the two offset tags type a comma from the dot key, and only while
                    ' mnuDecimalComma is checked; DisableKeyPad sets it back to ".".
                    If (UCase(txtKeyPadReturnType.Text) = "TXOFFSET" Or UCase(txtKeyPadReturnType.Text) = "LISTOFFSET") And mnuDecimalComma.Checked Then
                        btnDot.Text = ","
                    End If
                Case Else
                    btnOK.Top = btn3.Top
                    btnOK.Height = btn3.Height * 2
            End Select

            ' The panel is placed at a fixed spot and brought to the front so it covers the
            ' controls beneath it.
            .Left = 22
            .Top = 0
            .Visible = True
            .BringToFront()
        End With

        txtFreqInput.Focus()

    End Sub

    Private Sub DisableKeyPad()
        ' Resetting the dot caption here means a comma set for an offset entry never carries over
        ' to the next tag.
        pnlKeyPad.Visible = False
        btnDot.Text = "."
        EnableTmrPoll()
    End Sub

    Private Sub EnableTmrPoll()
        ' Polling restarts only when boOnLine is set or the scan button reads "BECN"; otherwise
        ' neither timer is touched.
        If boOnLine = True Or btnCtrlScan.Text = "BECN" Then
            tmrTimeout.Enabled = False
            tmrPoll.Enabled = True
        End If
    End Sub

    Private Sub txtFreqInput_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFreqInput.KeyPress
        ' The character codes of Enter (13) and Escape (27) equal Keys.Return and Keys.Escape, so
        ' typed keys act like the OK and Esc buttons.
        Select Case Convert.ToInt32(e.KeyChar)
            Case Keys.Return
                btnOK_Click(sender, e)
            Case Keys.Escape
                btnEsc_Click(sender, e)
        End Select
    End Sub

    Private Sub btnOK_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnOK.KeyDown
        If e.KeyCode = Keys.Return Then
            btnOK_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Routes the typed text by the tag in txtKeyPadReturnType, compared in upper case. A tag with
    ''' no matching case, and a value refused by a range check, still fall through to DisableKeyPad
    ''' at the end.
    ''' </summary>
    Public Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim strFreq As String
        Dim inTemp As Integer

        '=====================================
        'Process KeyPad based on ReturnType
        '=====================================

            strFreq = txtFreqInput.Text

            Select Case UCase(txtKeyPadReturnType.Text)
                Case "TXTFREQ"

                    ' FormatFreq is called on strFreq before it is shown, banded and sent, as in
                    ' the other frequency cases.
                    FormatFreq(strFreq)
                    txtFreqScroll.Text = strFreq
                    txtFreqScroll.Visible = True
                    txtFreqScroll.Enabled = True
                    chkBandSpread.Checked = False
                    SelectBand(strFreq)
                    TxFreq(strFreq)

                    ' A new frequency entered while the scan button reads "BECN" calls
                    ' SetScanMode(False).
                    If btnCtrlScan.Text = "BECN" Then
                        SetScanMode(False)
                    End If


                Case "LISTRXFREQ"
                    FormatFreq(strFreq)
                    txtListRxFreq.Text = strFreq

                ' Offsets skip FormatFreq and are stored as typed, including a comma typed from
                ' the dot key.
                Case "LISTOFFSET"
                    txtListOffset.Text = strFreq

                Case "TXOFFSET"
                    txtTxOffset.Text = strFreq
                    ' TxOffset runs after the box is filled, so it reads the new value.
                    TxOffset(False)

                Case "LOGEDITFREQ"
                    FormatFreq(strFreq)
                    txtLogEditFreq.Text = Trim(strFreq)
                Case "LOGEDITPWR"
                    ' Power gets a " w" suffix unless the entry is empty, which clears the field.
                    If strFreq <> "" Then
                        txtLogEditPwr.Text = strFreq & " w"
                    Else
                        txtLogEditPwr.Text = ""
                    End If
                Case "LOGEDITRSTS"
                    TxtLogEditRSTS.Text = strFreq
                Case "LOGEDITRSTR"
                    txtLogEditRSTR.Text = strFreq

                Case "TXTSCANSTART"
                    FormatFreq(strFreq)
                    txtScanStart.Text = strFreq

                Case "TXTSCANEND"
                    FormatFreq(strFreq)
                    txtScanEnd.Text = strFreq

                Case "HOSTADRS"
                    ' Both host cases rewrite both captions, so the address and port always show
                    ' together. They set boComMode True and enable hardware PTT, the reverse of
                    ' SetMnuComCheck.
                    stHostAdrs = strFreq
                    mnuComPort.Text = "Host Adrs=" & stHostAdrs
                    mnuBaud.Text = "Host Port=" & stHostPort
                    boComMode = True
                    With mnuHardwarePTT
                        .Enabled = True

                    End With
                    With mnuBaud
                        .Enabled = True

                    End With

                Case "HOSTPORT"
                    stHostPort = strFreq
                    mnuComPort.Text = "Host Adrs=" & stHostAdrs
                    mnuBaud.Text = "Host Port=" & stHostPort
                    boComMode = True
                    With mnuHardwarePTT
                        .Enabled = True

                    End With
                    With mnuBaud
                        .Enabled = True

                    End With

                Case "MNUSCANSPEED"

                    ' Empty or non-numeric text leaves inTemp 0, which is refused below. Only 100
                    ' to 32000 mS is accepted.
                    Integer.TryParse(strFreq, inTemp)
                    If inTemp > 99 And inTemp < 32001 Then
                        With mnuScanSpeed
                            .Text = "Scan Speed=" & inTemp & " mS"
                        End With
                        inScanSpeed = inTemp
                        ' The timers change only while scanning; each gets half the speed, using
                        ' integer division: 1000 gives a 500 mS poll interval.
                        If inScanning Then
                            tmrPoll.Interval = (inTemp \ 2)
                            tmrTimeout.Interval = tmrPoll.Interval
                        End If
                    Else
                        MsgBox("You must enter a scan speed between 100 and 32000 milliseconds." & vbCr & vbCr & _
                         "NOTE: Scan speeds below 400 mS may not work on all radios.", 0, "Invalid Scan Speed")
                    End If

                Case "MNUSCANPAUSE"

                    ' Pause uses the same 100 to 32000 mS range but only stores the value; no
                    ' timer is changed.
                    Integer.TryParse(strFreq, inTemp)
                    If inTemp > 99 And inTemp < 32001 Then
                        inScanPause = inTemp
                        With mnuScanPause
                            .Text = "Scan Pause=" & inTemp & " mS"

                        End With
                    Else
                        MsgBox("You must enter pause value between 100 and 32000 milliseconds.", _
                          0, "Scan Pause")
                    End If

                Case "MNUPOLLSPEED"

                    ' Poll speed resets both timers at once, scanning or not; 400 gives a 200 mS
                    ' interval.
                    Integer.TryParse(strFreq, inTemp)
                    If inTemp > 99 And inTemp < 32001 Then
                        With mnuPollSpeed
                            .Text = "Poll Speed=" & inTemp & " mS"

                        End With
                        inPollSpeed = inTemp
                        tmrPoll.Interval = (inTemp \ 2)
                        tmrTimeout.Interval = tmrPoll.Interval
                    Else
                        MsgBox("You must enter a poll speed between 100 and 32000 milliseconds." & vbCr & vbCr & _
                          "NOTE: Poll speeds below 400 mS may not work on all radios.", 0, "Invalid Poll Speed")
                    End If

                Case "PTTTIMEOUT"

                    Integer.TryParse(strFreq, inTemp)
                    ' The timeout is entered in seconds and stored in milliseconds: 30 becomes
                    ' 30000; values outside 10 to 300 are refused.
                    If inTemp > 9 And inTemp <= 300 Then
                        inPTTTimeoutMax = inTemp * 1000
                        With mnuPTTTimeout
                            .Text = "Timeout=" & inTemp & "s"

                        End With
                    Else
                        MsgBox("You must enter a PTT timeout between 10 and 300 seconds.", _
                          0, "PTT Timeout")
                    End If

                Case "LOGEDITSTX"
                    txtLogEditSTX.Text = strFreq

                Case "LOGEDITSRX"
                    txtLogEditSRX.Text = strFreq

                Case "1-1", "2-1", "3-1", "4-1", "5-1", "6-1", "7-1", "8-1", "9-1", "10-1", "11-1", "12-1", _
                    "1-2", "2-2", "3-2", "4-2", "5-2", "6-2", "7-2", "8-2", "9-2", "10-2", "11-2", "12-2"

                    ' Handles Bar Edit

                    FormatFreq(strFreq)


                    ' Only "-1" tags also tune the radio, the same way the TXTFREQ case does; "-2"
                    ' tags just store the entry.
                    If InStr(txtKeyPadReturnType.Text, "-1") > 0 Then
                        txtFreqScroll.Text = strFreq
                        txtFreqScroll.Visible = True
                        chkBandSpread.Checked = False
                        SelectBand(strFreq)
                        TxFreq(strFreq)

                        If btnCtrlScan.Text = "BECN" Then
                            SetScanMode(False)
                        End If

                    End If

                    ' The bar index is the number before the dash, minus one: for "10-2", InStr
                    ' finds "-" at 3, Mid gives "10", and the index is 9.
                    btnBarFreq(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = strFreq
                    btnBarMode(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = cboMode.Text

                    ' Tone data is stored only while cboToneType is visible. A CTCSS tone at index
                    ' 0, or a blank DCS code, is stored as " " with tone type 0.
                    If cboToneType.Visible Then
                        btnBarTxOffset(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = txtTxOffset.Text


                        If cboTone.Visible Then
                            If cboTone.SelectedIndex > 0 Then
                                btnBarTone(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = cboTone.Text
                                btnBarToneType(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = cboToneType.SelectedIndex
                            Else
                                btnBarTone(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = " "
                                btnBarToneType(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = 0
                            End If

                        ElseIf cboDCS.Visible Then
                            If Trim(cboDCS.Text) = "" Then
                                btnBarTone(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = " "
                                btnBarToneType(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = 0
                            Else
                                btnBarTone(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = cboDCS.Text
                                btnBarToneType(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = cboToneType.SelectedIndex
                            End If

                        End If

                    Else
                        ' With the tone type hidden, the bar's tone is cleared to " " and its type
                        ' to 0.
                        btnBarTone(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = " "
                        btnBarToneType(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = 0
                    End If

                    ResetScope(strFreq)

            End Select

        ' Runs for every tag, so the keypad closes even after an invalid-range message.
        DisableKeyPad()

    End Sub

    ''' <summary>
    ''' Strips every non-digit character; "14.250.00" becomes "1425000".
    ''' </summary>
    Private Sub UnformatFreq(ByRef freq As String)
        ' keeps only the digits of freq

        Dim freqDigits As String
        Dim i As Integer

        For i = 1 To freq.Length
            Select Case Mid(freq, i, 1)
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    freqDigits = freqDigits & Mid(freq, i, 1)
            End Select
        Next

        freq = freqDigits

    End Sub

    Public Sub Wait4Rx()
        'If connection is full duplex then wait for the rx to echo TX

        If cboBand.ValueMember = "" And inExpectedRx > 0 Then
            tmrPoll.Enabled = False
            ' tmrPoll stops and the flag is cleared before the timeout timer starts, so only a
            ' fresh timeout can end the loop.
            boTimeout = False
            tmrTimeout.Enabled = True
            Do
                ' Nothing inside the loop sets boTimeout, so it can only end through an event
                ' handler run during DoEvents. The timeout timer is re-armed if it turns off while
                ' the flag is still False.
                Application.DoEvents()
                If tmrTimeout.Enabled = False And boTimeout = False Then
                    tmrTimeout.Enabled = True
                End If
            Loop Until boTimeout = True
        End If

        ' Polling is restored on both paths, under the conditions in EnableTmrPoll.
        EnableTmrPoll()

    End Sub

#End Region

#Region "Program Close"

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing


        ' Exit is refused while the radio or the keyer is online, and the close is cancelled.
        If boOnLine Or boKeyerOnline Then
            MsgBox("You must go off-line before you can exit the program.", MsgBoxStyle.OkOnly, "Comm On-Line")
            e.Cancel = True
        Else
            ' Cancel at a save prompt keeps the program open.
            CloseProgram(e.Cancel)
            ' e.Cancel is passed by reference, so the value CloseProgram sets is copied back; the
            ' program exits only when no save prompt was cancelled.
            If Not e.Cancel Then Application.Exit()
        End If


    End Sub

    ''' <summary>
    ''' The save prompts come first, while the list and log are still in memory. Each port or socket
    ''' is closed in its own Try, so one failure does not skip the rest, and the form is disposed
    ''' last. Cancel at a save prompt sets boFail and closes nothing.
    ''' </summary>
    Private Sub CloseProgram(ByRef boFail As Boolean)

        ChkFilesModified(boFail)
        If boFail Then Exit Sub

        ' Settings are written only after both save prompts have passed.
        SaveIniFile()

        Try
            SerialPort.Dispose()
        Catch
        End Try

        Try
            KeyerSerialPort.Dispose()
        Catch
        End Try

        Try
            socDX.Close()
        Catch
        End Try

        Try
            Dispose()
        Catch
        End Try

    End Sub

    Private Sub ChkFilesModified(ByRef fail As Boolean)
        Dim response As MsgBoxResult

        ' The flag is cleared first, so it is True only when a prompt or a save was cancelled.
        fail = False

        ' The list is checked before the log, so Cancel at the list prompt never shows the log
        ' prompt.
        If boListModified Then

            ' An unnamed list is offered under the call sign plus " List"; the log gets " Log"
            ' below in the same way.
            If stListFileName = "" Then
                stListFileName = txtcall.Text & " List"
            End If
            response = MsgBox(stListFileName & " has been modified. Do you want to save it?", MsgBoxStyle.YesNoCancel, "Save List File")
            If response = MsgBoxResult.Cancel Then
                fail = True
                Exit Sub
            End If
            ' No skips saving and moves on; only Yes saves.
            If response = MsgBoxResult.Yes Then
                SaveListFile()
                ' A save cancelled at its file dialog leaves the list modified, and counts as Cancel.
                If boListModified Then fail = True : Exit Sub
            End If
        End If

        If boLogModified Then

            If stLogFileName = "" Then
                stLogFileName = txtcall.Text & " Log"
            End If
            response = MsgBox(stLogFileName & " has been modified. Do you want to save it?", MsgBoxStyle.YesNoCancel, "Save Log File")
            If response = MsgBoxResult.Cancel Then
                fail = True
                Exit Sub
            End If
            If response = MsgBoxResult.Yes Then
                SaveLogFile()
                ' A log save that was cancelled or stopped leaves the log modified, as Cancel does.
                If boLogModified Then fail = True : Exit Sub
            End If
        End If

    End Sub


#End Region

#Region "Menus"

    ''' <summary>
    ''' Sets the serial port number and shows the port and current baud. It also sets boComMode
    ''' False and unchecks and disables hardware PTT, the reverse of the host-address cases in
    ''' btnOK_Click.
    ''' </summary>
    Public Sub SetMnuComCheck(ByVal newSel As Integer)

        With SerialPort
            .ComPort = newSel
        End With

        mnuComPort.Text = "Com Port=" & newSel
        mnuBaud.Text = "Baud=" & SerialPort.BaudRate
        boComMode = False
        With mnuHardwarePTT
            .Checked = False
            .Enabled = False
        End With

    End Sub


    Private Sub mnuSetCOMPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetCOMPort.Click

        Dim inTemp As Integer

        inTemp = SerialPort.ComPort
        ' The prompt is prefilled with the current port. An empty or non-numeric reply fails
        ' TryParse, and zero or less is refused, so nothing changes.
        Dim s As String = InputBox("Enter the PC COM Port used to connect to the radio...", "Set COM Port", Convert.ToString(inTemp), -1, -1)
        If Integer.TryParse(s, inTemp) AndAlso inTemp > 0 Then
            ' Setting the port sits in a Try, so a port that cannot be set shows a message instead
            ' of ending the handler.
            Try
                SerialPort.ComPort = Convert.ToInt32(s)
                mnuComPort.Text = "COM Port = " & SerialPort.ComPort
                mnuBaud.Text = "Baud = " & SerialPort.BaudRate
                boComMode = False
                ' The baud menu is disabled when cboBTType is at index 2 and enabled for any other
                ' index.
                If cboBTType.SelectedIndex = 2 Then
                    mnuBaud.Enabled = False
                Else
                    mnuBaud.Enabled = True
                End If
                ' The new port is saved to the settings file at once, not only at exit.
                SaveIniFile()

            Catch
                MsgBox("Unable to set COM Port " & s, MsgBoxStyle.OkOnly, "COM Port error")
            End Try
        End If

    End Sub

    Private Sub mnu57600_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu57600.Click
        ' Each baud menu item passes its own rate to SetMnuBaudCheck.
        SetMnuBaudCheck(57600)
    End Sub

    Private Sub mnu38400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu38400.Click
        SetMnuBaudCheck(38400)
    End Sub

    Private Sub mnu19200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu19200.Click
        SetMnuBaudCheck(19200)
    End Sub

    Private Sub mnu9600_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu9600.Click
        SetMnuBaudCheck(9600)
    End Sub

    Private Sub mnu4800_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu4800.Click
        SetMnuBaudCheck(4800)
    End Sub

    Private Sub mnu2400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu2400.Click
        SetMnuBaudCheck(2400)
    End Sub

    Private Sub mnu1200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu1200.Click
        SetMnuBaudCheck(1200)
    End Sub


#End Region


End Class
