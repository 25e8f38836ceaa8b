' Runs the serial link to the radio from the form. A poll timer alternates its ticks with
' boHoldPauseToggle: one tick reads the S-meter, the next either steps a scan to the next
' frequency or echoes or reads back the frequency. ReadSMeter and ReadFreqMode choose a request by
' radio family and model. Before calling Wait4Rx they set the expected reply length in
' inExpectedRx, the framing triggers and stRxType. inScanning is 0 when idle, counts down while a
' scan is paused or held, and is -1 while stepping. SetCtrlState switches the controls and the
' poll timer between on-line and off-line, and a forced port close routes through it on the form's
' thread.
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only Yaesu FT-817/857/897 (one command) and FT-847 (two commands) get anything. Icom, the
    ''' other families and other Yaesu models send nothing.
    ''' </summary>
    Private Sub CloseRadio()
        ' The FT-847 branch reuses this array, changing only the fifth byte for its second
        ' command.
        Dim myTxt As Byte() = {3, 3, 3, 3, &H80}
        ' Cleared because these commands are sent without Wait4Rx, so no reply length is pending.
        inExpectedRx = 0
        Select Case cboRadio.SelectedIndex
            Case inYaesu
                Select Case cboModel.SelectedIndex
                    Case inYaesu817, inYaesu857, inYaesu897
                        TxMsg(myTxt)
                    Case inYaesu847
                        TxMsg(myTxt)
                        ' The 50 ms gap keeps the FT-847's two commands apart on the line.
                        DelayTime(50)
                        myTxt(4) = &H8E
                        TxMsg(myTxt)
                End Select
            Case inIcom
                'Nothing

        End Select
    End Sub

    ''' <summary>
    ''' Does anything only while the port is enabled and the Bluetooth type index is 1. It then
    ''' sends four AT commands to the adapter, each followed by a purge and a 300 ms delay, so
    ''' nothing the adapter answers is read back.
    ''' </summary>
    Private Sub SetBlueBaud()
        Try
            Dim myRate As Int32
            If SerialPort.Enabled = True Then
                ' Takes the text two characters past the "=": "Baud = 9600" has "=" at position 6,
                ' so Mid starts at 8 and gives "9600". Text that isn't numeric throws, and the
                ' empty Catch then skips every write.
                myRate = Convert.ToInt32(Microsoft.VisualBasic.Mid(mnuBaud.Text, InStr(mnuBaud.Text, "=") + 2, mnuBaud.Text.Length))
                Select Case cboBTType.SelectedIndex
                    Case 1                                                              'type1
                        Dim myStoreNum As String
                        ' Only the seven listed rates set myStoreNum. Any other rate leaves it
                        ' Nothing, which & joins as an empty field in the ATSW20 command.
                        Select Case myRate
                            Case 1200
                                myStoreNum = "5"
                            Case 2400
                                myStoreNum = "10"
                            Case 4800
                                myStoreNum = "20"
                            Case 9600
                                myStoreNum = "39"
                            Case 19200
                                myStoreNum = "79"
                            Case 38400
                                myStoreNum = "157"
                            Case 57600
                                myStoreNum = "236"
                        End Select
                        SerialPort.Write("+++" & vbCr)       'to "echo" for testing only
                        ' Both buffers are purged after each write, so the echo or reply to each
                        ' command is discarded before the next one.
                        SerialPort.Purge(True, True)
                        DelayTime(300)                                                  'msec
                        SerialPort.Write("ATSW20," & myStoreNum & ",0,1,0" & vbCr)              'set baud rate
                        SerialPort.Purge(True, True)
                        DelayTime(300)
                        SerialPort.Write("ATSW24,2,0,0,0" & vbCr)                           'set power tx level as set in the port
                        SerialPort.Purge(True, True)
                        DelayTime(300)
                        SerialPort.Write("ATMD" & vbCr)                                     'set as master-no sniffing
                        SerialPort.Purge(True, True)
                        DelayTime(300)
                    Case 2                                                              'type2
                        'future
                End Select
            End If
        Catch err As Exception
        End Try
    End Sub

    ''' <summary>
    ''' True puts the form on-line: it starts tmrPoll, sets boOnLine, locks the port, radio and
    ''' model choices, and shows the operating buttons. False undoes this and also resets all scan,
    ''' meter, VFO-mode and tone-edit controls. Any exception is swallowed, so a failure leaves the
    ''' later controls as they were.
    ''' </summary>
    Private Sub SetCtrlState(ByVal flag As Boolean)
        Try
            tmrPoll.Enabled = flag
            boOnLine = flag
            mnuCom.Enabled = Not flag
            cboRadio.Enabled = Not flag
            cboModel.Enabled = Not flag
            btnVFO.Visible = flag
            btnAB.Visible = flag
            btnEditSend2Radio.Visible = flag
            btnCtrlLog.Visible = flag
            btnCtrlSave.Visible = flag
            btnCtrlEdit.Visible = flag
            chkDXClstrScan4DX.Enabled = flag                                          'allow DX scan w/o DXClstr list to scan
            ' The PTT button is shown only when not scanning and a PTT method is checked.
            ' Otherwise it is hidden whatever flag is.
            If inScanning = 0 And (mnuHardwarePTT.Checked = True Or mnuSoftwarePTT.Checked = True) Then
                btnPTT.Visible = flag
            Else
                btnPTT.Visible = False
            End If
            ' The PTT method can't be changed while on-line.
            mnuHardwarePTT.Enabled = Not flag
            Select Case cboRadio.SelectedIndex
                Case inYaesu
                    Select Case cboModel.SelectedIndex
                        ' The FT-757 never allows software PTT, on-line or off.
                        Case inYaesu757
                            mnuSoftwarePTT.Enabled = False
                        Case Else
                            mnuSoftwarePTT.Enabled = Not flag
                    End Select
                Case Else                                   'since there is only one line item
                    mnuSoftwarePTT.Enabled = Not flag       'some models can use both
            End Select
            If flag = True Then
                With btnOnLine
                    .BackColor = Color.Red
                    .ForeColor = Color.White
                    .Text = "Radio On-line"
                End With

                ' The VFO mode controls appear only for the FT-847, and the combo is usable only
                ' while its checkbox is checked.
                If cboRadio.SelectedIndex = inYaesu And cboModel.SelectedIndex = inYaesu847 Then
                    cboVFOMode.Visible = True
                    chkVFOMode.Visible = True
                    cboVFOMode.Enabled = chkVFOMode.Checked
                End If
            Else
                chkDXClstrScan4DX.Checked = False                       'reset scan4dx
                lblName.Text = stDefaultName
                With btnOnLine
                    .BackColor = Color.SpringGreen
                    .ForeColor = Color.Black
                    .Text = "Radio Off-line"                                        'controls for scanning
                End With

                ' Going off-line always ends any scan, so the next on-line poll starts idle.
                inScanning = 0                                                  'reset whetever the radio was before
                With btnCtrlScan
                    .Text = "Scan"
                    .BackColor = Color.LightGreen
                    .ForeColor = Color.Black
                End With
                SetScanNote("")
                With lblSMtr
                    .Text = ""
                    .ForeColor = Color.Black
                    .BackColor = Color.LightGray
                End With
                prgSMtr.Value = 0

                cboVFOMode.Visible = False
                chkVFOMode.Visible = False
                ' Index 0 is the VFO mode that ReadFreqMode uses when the combo has not been
                ' changed.
                cboVFOMode.SelectedIndex = 0
                chkVFOMode.Checked = False

                cboToneType.Visible = False
                cboTone.Visible = False
                cboDCS.Visible = False
                txtTxOffset.Visible = False
                lblTxOffset.Visible = False
                btnCtrlEdit.Visible = False
                btnCtrlSave.Visible = False
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' ErrorCode is ignored. Invoke runs ForcedOffline on the form's thread and waits for it,
    ''' because it shows a message box and changes controls.
    ''' </summary>
    Private Sub SerialPort_OnForceClose(ByVal ErrorCode As Integer) Handles SerialPort.OnForceClose
        Me.Invoke(New EventHandler(AddressOf ForcedOffline))
    End Sub

    ''' <summary>
    ''' Warns the user, puts the controls off-line, and unlocks if needed. btnLock's text is set to
    ''' "Lock" before ProcessLock is called.
    ''' </summary>
    Private Sub ForcedOffline(ByVal sender As Object, ByVal e As System.EventArgs)
        MsgBox("COM" & SerialPort.ComPort & ": has been closed for an unknown reason." & vbCr & vbCr & _
               "If this is a Bluetooth port, you may be out of range, try to reconnect when back in range.", 0, "Com Port Off-line")
        SetCtrlState(False)
        If btnLock.Text <> "Lock" Then
            btnLock.Text = "Lock"
            ProcessLock()
        End If
    End Sub

    ''' <summary>
    ''' Does work only while on-line, with no reply timeout pending and neither the keypad nor the
    ''' list editor open. Otherwise the only work is off-line beacon tracking. Exceptions are
    ''' swallowed, so one bad tick doesn't stop the timer.
    ''' </summary>
    Private Sub tmrPoll_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPoll.Tick
        Try
            If boOnLine = True And tmrTimeout.Enabled = False And pnlKeyPad.Visible = False And pnlEditList.Visible = False Then
                ' Flipped on every tick, so True ticks read the meter and False ticks step, echo
                ' or count down PTT.
                boHoldPauseToggle = Not boHoldPauseToggle                                                   'hold/pause for scanning

                ' In scope scanning while stepping, every tick is a step. The countdown and echo
                ' logic below is then skipped.
                Dim boStepScan As Boolean = (inScanning < 0 And cboScanType.SelectedIndex = inScanScope)   'scan/scope is one rotation
                Dim boEcho As Boolean = False

                'COMMANDS SENT TO THE FT-920 MUST BE SENT ONE AT A TIME OR THE RADIO DOES NOT COMPLETE ALL INSTRUCTIONS        
                If boStepScan = False Then
                    If inScanning > 0 Then                                                                      'is scanning
                        ' The pause or hold counts down by inScanSpeed per tick. From 10 with a
                        ' speed of 3 it goes 7, 4, 1, then -2, so stepping resumes on the fourth
                        ' tick.
                        inScanning = inScanning - inScanSpeed
                        If inScanning < 1 Then
                            ' Scan activity is saved just before leaving the paused frequency.
                            If mnuSaveScanActivity.Checked = True Then ChkList4ScanFreq()
                            inScanning = -1
                            btnCtrlScan.Text = "SCAN"
                            btnCtrlScan.BackColor = Color.Red
                            btnCtrlScan.ForeColor = Color.White
                            btnCtrlScan.Refresh()
                            boStepScan = True
                        ElseIf inScanning > 0 And cboScanType.SelectedIndex = inScanScope Then
                            btnCtrlScan.Text = "Pause"                                                      'scan/scope pause
                            boHoldPauseToggle = False
                            btnCtrlScan.BackColor = Color.Yellow
                            btnCtrlScan.ForeColor = Color.Black
                            boStepScan = True
                        Else
                            If mnuUnSqHold.Checked = True Or mnuSMtrHold.Checked = True Then
                                btnCtrlScan.Text = "Hold"               'is scanning, squelch is open...hold
                            Else
                                btnCtrlScan.Text = "Pause"                                                      'is scanning, set to timed resume
                            End If
                            btnCtrlScan.BackColor = Color.Yellow
                            btnCtrlScan.ForeColor = Color.Black
                        End If
                    ElseIf boHoldPauseToggle = False And (mnuHardwarePTT.Checked = True Or mnuSoftwarePTT.Checked = True) Then
                        If inPTTTimeoutCntr = 0 Then
                            SetPTTState(False)
                        Else
                            SetPTTState(True)
                            ' With Interval 100 and a counter of 1000, the counter goes to 700,
                            ' then 400, then 100. Since 100 is below 300, the counter is zeroed
                            ' and PTT drops after three keyed passes.
                            inPTTTimeoutCntr = inPTTTimeoutCntr - (tmrPoll.Interval * 3)
                            If inPTTTimeoutCntr < (tmrPoll.Interval * 3) Then
                                inPTTTimeoutCntr = 0
                                SetPTTState(False)
                            End If
                        End If
                    End If

                    If boStepScan = False Then
                        'logic to update txtFreqScroll if txtFreq is changed by the keypad
                        If txtFreqScroll.Text = "" And txtFreq.Text <> "" Then txtFreqScroll.Text = txtFreq.Text

                        ' The meter is read on True ticks when idle, when any squelch or S-meter
                        ' scan rule is checked, or in DX or beacon mode.
                        If inScanning = 0 Or mnuUnSqPause.Checked = True Or mnuUnSqHold.Checked = True Or _
                            mnuUnSqStop.Checked = True Or mnuSMtrPause.Checked = True Or mnuSMtrHold.Checked = True Or _
                            mnuSMtrStop.Checked = True Or btnCtrlScan.Text = "DX" Or btnCtrlScan.Text = "BECN" Then
                            If boHoldPauseToggle = True Then ReadSMeter()
                        End If
                        ' On False ticks, a stepping scan (-1) moves on. Any other state echoes or
                        ' reads back the frequency instead.
                        If boHoldPauseToggle = False Then
                            If inScanning = -1 Then
                                boStepScan = True
                            Else
                                boEcho = True
                            End If
                        End If
                    End If
                End If

                ' Stays empty unless a scan type picks a new frequency. When empty, nothing is
                ' sent to the radio below.
                Dim myFreq As String = ""
                If boStepScan Then
                    Select Case cboScanType.SelectedIndex
                        Case inScanBand
                            ' Band scanning moves the coarse slider one place, wrapping to 0 once
                            ' Value reaches Maximum - 9. myFreq stays empty, so no frequency is
                            ' sent from here.
                            If hscCoarse.Value < (hscCoarse.Maximum - 9) Then
                                hscCoarse.Value += 1
                            Else
                                hscCoarse.Value = 0
                            End If

                        Case inScanHistory
                            If cboHistory.SelectedIndex < (cboHistory.Items.Count - 1) Then
                                cboHistory.SelectedIndex = cboHistory.SelectedIndex + 1
                            Else
                                cboHistory.SelectedIndex = 0
                            End If
                            ' The first 12 characters of the history entry are taken as its
                            ' frequency.
                            myFreq = Microsoft.VisualBasic.Mid(cboHistory.Text, 1, 12)

                        Case inScanList
                            ' The list wraps from its last row to row 0, and column 2 of the new
                            ' row holds the frequency.
                            If grdList.CurrentRowIndex < (freqList.Rows.Count - 1) Then
                                grdList.CurrentRowIndex = grdList.CurrentRowIndex + 1
                            Else
                                grdList.CurrentRowIndex = 0
                            End If
                            myFreq = Convert.ToString(grdList(grdList.CurrentRowIndex, 2))

                        ' Only rows whose column 1 starts with "*" are visited. With rows 0-4,
                        ' stars on 0 and 4 and the current row 2, row 4 is picked. From row 4, the
                        ' search restarts at row 0 and picks it. With no starred row, the current
                        ' row stays and myFreq stays empty.
                        Case inScanListPriority
                            Dim inCntr As Integer
                            If grdList.CurrentRowIndex < (freqList.Rows.Count - 1) Then
                                For inCntr = grdList.CurrentRowIndex + 1 To freqList.Rows.Count - 1
                                    If InStr(Convert.ToString(grdList(inCntr, 1)), "*") = 1 Then
                                        grdList.CurrentRowIndex = inCntr                                ' the next "*" in the list following the current row
                                        myFreq = Convert.ToString(grdList(inCntr, 2))
                                        Exit For
                                    End If
                                Next
                                ' A For that finds nothing leaves inCntr at Rows.Count, which is
                                ' how "no star after the current row" is detected.
                                If inCntr >= freqList.Rows.Count Then               'if no * after current row then go to beginning of the list
                                    For inCntr = 0 To grdList.CurrentRowIndex
                                        If InStr(Convert.ToString(grdList(inCntr, 1)), "*") = 1 Then
                                            grdList.CurrentRowIndex = inCntr
                                            myFreq = Convert.ToString(grdList(inCntr, 2))
                                            Exit For
                                        End If
                                    Next
                                End If
                            Else
                                ' At the last row, the search runs from the top up to the current
                                ' row.
                                For inCntr = 0 To grdList.CurrentRowIndex       'for each "*" in the list
                                    If InStr(Convert.ToString(grdList(inCntr, 1)), "*") = 1 Then
                                        grdList.CurrentRowIndex = inCntr                                ' the next "*" in the list following the current row
                                        myFreq = Convert.ToString(grdList(inCntr, 2))
                                        Exit For
                                    End If
                                Next
                            End If

                        Case inScanDXClstr
                            boEcho = True

                        Case inScanRange
                            ' A disabled scroll box means txtFreq holds the live frequency, so the
                            ' step starts from it.
                            If txtFreqScroll.Enabled = False Then
                                myFreq = txtFreq.Text
                            Else
                                myFreq = txtFreqScroll.Text
                            End If
                            UnformatFreq(myFreq)
                            Dim freqHz As Double = Convert.ToInt64(myFreq)
                            ' For 8333 Hz steps, the last three digits are snapped from the
                            ' hundreds digit. 118000000 steps to 118008333 and keeps "333", and
                            ' the next step, 118016666, keeps "666".
                            If inSliderRes = 8333 Then
                                Dim stepFreqText As String = Convert.ToString(freqHz + Convert.ToInt64(inSliderRes))
                                If Microsoft.VisualBasic.Mid(stepFreqText, stepFreqText.Length - 2, 1) = "3" Then
                                    Mid(stepFreqText, stepFreqText.Length - 2, 3) = "333"     'ten hz
                                ElseIf Microsoft.VisualBasic.Mid(stepFreqText, stepFreqText.Length - 2, 1) = "6" Then
                                    Mid(stepFreqText, stepFreqText.Length - 2, 3) = "666"     'ten hz
                                Else
                                    Mid(stepFreqText, stepFreqText.Length - 2, 3) = "000"     'ten hz
                                End If
                                freqHz = Convert.ToInt64(stepFreqText)
                            Else
                                freqHz = freqHz + Convert.ToInt64(inSliderRes)
                            End If
                            myFreq = txtScanEnd.Text
                            UnformatFreq(myFreq)
                            Dim scanEndHz As Double = Convert.ToInt64(myFreq)                    'get end frequency
                            ' Past the end frequency, the scan wraps to the start text as typed.
                            If freqHz <= scanEndHz Then
                                myFreq = Convert.ToString(freqHz)
                                ' A result under seven digits, such as "500000", becomes
                                ' ".500000".
                                If myFreq.Length < 7 Then myFreq = "." & myFreq
                            Else
                                myFreq = txtScanStart.Text                        'get start frequency
                            End If

                        Case inScanBeacon
                            CalcBeaconPtr()
                            boEcho = True

                        Case inScanScope
                            ' If the button isn't showing SCOPE, an idle scan leaves scope mode
                            ' and returns. A stepping scan relabels the button.
                            If btnCtrlScan.Text <> "SCOPE" Then
                                If inScanning = 0 Then
                                    SetScanMode(False)
                                    Exit Sub
                                ElseIf inScanning < 0 Then
                                    btnCtrlScan.Text = "SCOPE"
                                End If
                            End If

                            If SerialPort.Enabled Then SerialPort.Purge(True, True) 'flush the buffers

                            If boHoldPauseToggle = False Then
                                ' The previous sample is carried into the next slot before
                                ' ReadSMeter fills in the reading.
                                arScope(inScopeCntr + 1) = arScope(inScopeCntr)
                                ReadSMeter()
                                If inScanning = -1 Then
                                    If btnZoom.Text = "z" Then
                                        ' When zoomed, the step is SelectedIndex*4+1 slots, so
                                        ' index 2 moves 9 slots. Unzoomed it moves 3 slots. Past
                                        ' 229 the counter wraps to 13.
                                        inScopeCntr += cboSliderRes.SelectedIndex * 4 + 1
                                    Else
                                        inScopeCntr += cboSliderRes.SelectedIndex + 1
                                    End If
                                    If inScopeCntr > 229 Then
                                        inScopeCntr = 13
                                    End If
                                Else
                                    picScope.Invalidate()
                                End If
                            Else
                                ' On True ticks the scope tunes to the next point instead of
                                ' reading.
                                TxScopeFreq()
                                txtFreqScroll.Visible = False
                                picScope.Invalidate()
                            End If
                            ' Scope scanning returns here, so the echo, timeout-recovery, history
                            ' and memory logic never runs for it.
                            Exit Sub
                    End Select

                    ' List scans send the whole selected row through SendList2Radio and turn
                    ' tmrPoll back on afterwards. Other scans format the frequency, update the
                    ' band and band plan, show it in the scroll box and transmit it.
                    If myFreq <> "" Then                             'if myfreq was set to something
                        Select Case cboScanType.SelectedIndex
                            Case inScanList, inScanListPriority
                                SendList2Radio("LIST")
                                tmrPoll.Enabled = True
                            Case Else
                                FormatFreq(myFreq)
                                SelectBand(myFreq)                   'Yes, keep here
                                ChkBandPlan(myFreq)
                                txtFreqScroll.Text = myFreq
                                txtFreqScroll.Enabled = True   'needed because the step is recalculated here
                                txtFreqScroll.Visible = True
                                ' The squelch counter restarts for each new frequency.
                                inSquelchCntr = 0
                                TxFreq(myFreq)
                        End Select
                    End If
                End If

                If boEcho Then
                    ' If the user has changed the visible scroll box since the last read, that
                    ' frequency is sent to the radio and the box is hidden.
                    If txtFreq.Text <> txtFreqScroll.Text And txtFreqScroll.Visible Then                        'This logic is for [Echo] 
                        myFreq = txtFreqScroll.Text
                        txtFreq.Text = myFreq           'send it back over the buss
                        txtFreqScroll.Visible = False
                        txtFreqScroll.Enabled = False
                        TxFreq(myFreq)
                    ElseIf inScanning = 0 Or btnCtrlScan.Text = "DX" Or btnCtrlScan.Text = "BECN" Then
                        ReadFreqMode()
                    Else
                        txtFreqScroll.Visible = False
                        txtFreqScroll.Enabled = True
                    End If
                End If

                If boStepScan Or boEcho Then
                    ' The squelch counter is cleared on any tick where the squelch isn't open.
                    If inUnsquelched = 0 Then inSquelchCntr = 0

                    'timeouts for bad com such as from air-card with weak signal
                    Select Case cboRadio.SelectedIndex
                        Case inYaesu
                            ' InitializeRadio is retried at most once for Yaesu, Elecraft and
                            ' Icom. Kenwood gets up to three retries, and only when stRadioModel
                            ' is "CTR: KENWOOD". inTimeOutCntr is raised only here, so the retries
                            ' stop until something else lowers it.
                            If inTimeOutCntr < 1 Then
                                InitializeRadio()               'try to recover from a bad start instr from computer
                                inTimeOutCntr = inTimeOutCntr + 1
                            End If
                        Case inKen
                            If UCase(stRadioModel) = "CTR: KENWOOD" And inTimeOutCntr < 3 Then
                                InitializeRadio()               'try to recover from a bad start instr from computer
                                inTimeOutCntr = inTimeOutCntr + 1
                            End If
                        Case inElecraft
                            If inTimeOutCntr < 1 Then
                                InitializeRadio()               'try to recover from a bad start instr from computer
                                inTimeOutCntr = inTimeOutCntr + 1
                            End If
                        Case inIcom
                            If inTimeOutCntr < 1 Then
                                InitializeRadio()               'try to recover from a bad start instr from computer
                                inTimeOutCntr = inTimeOutCntr + 1
                            End If
                    End Select
                End If

                ' Each tick counts as three intervals: with Interval 100 it adds 300 ms, and at
                ' inMaxHistoryTimer the current frequency goes into the history.
                inHistoryTimer = inHistoryTimer + tmrPoll.Interval * 3
                If inHistoryTimer >= inMaxHistoryTimer Then
                    inHistoryTimer = 0
                    ChkCBOHistory(txtFreq.Text)
                End If

                'manage list window when locked
                If freqList.Rows.Count > 0 And UCase(btnLock.Text) = "LOCK" Then
                    ' The memory scroll bar is usable only when the list has rows and the lock
                    ' button reads "LOCK" in any case.
                    vscMem.Enabled = True
                Else
                    vscMem.Enabled = False
                End If
            Else
                ' Off-line, a beacon scan keeps its pointer moving. With a blank regKey, the
                ' intervals are summed until they reach 150000, and then the scan is stopped with
                ' a message.
                If btnCtrlScan.Text = "BECN" Then
                    CalcBeaconPtr()
                    If Trim(regKey) = "" Then                                   'unregistered: off-line beacon scanning is limited
                        lnDemoBeaconTime = lnDemoBeaconTime + tmrPoll.Interval
                        If lnDemoBeaconTime >= 150000 Then
                            btnCtrlScan.Text = "Scan"
                            SetScanMode(True)
                            MsgBox("This program is not registered." & vbCr & "It is limited to 5 minutes of off-line beacon scanning per use." & vbCr & vbCr & _
                                   "To register this program, visit" & vbCr & "www.registration.example", 0, "DEMO VERSION LIMIT")
                        End If
                    End If
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Acts as a one-shot: it flags the timeout and stops itself. Until the timer is enabled again,
    ''' the poll tick does nothing.
    ''' </summary>
    Private Sub tmrTimeout_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTimeout.Tick
        boTimeout = True
        tmrTimeout.Enabled = False          'is re-enabled when data is sent
        Exit Sub
    End Sub

    ''' <summary>
    ''' Sends one meter request for the selected radio, sets the expected reply length and framing,
    ''' then waits with stRxType "SMTR". Yaesu models not listed and the Kenwood models without a
    ''' meter send nothing. Those meterless Kenwood models return early with the meter bar at 0,
    ''' while unlisted Yaesu models still call Wait4Rx with the previous inExpectedRx.
    ''' </summary>
    Public Sub ReadSMeter()
        Dim bytTxt() As Byte = {3, 3, 3, 3, &HE7}           'request Yaesu Strength
        Dim bytKenTxt() As Byte = {83, 77, 59}              'request Kenwood Strength
        Dim bytKenTxtM0() As Byte = {83, 77, 48, 59}        'request Kenwood MAin S-Meter for Elecraft K3
        ' The two Icom requests carry inIcomAdrs as the radio address and differ only in the
        ' sub-command byte.
        Dim rqIcom1 As Byte() = {254, 254, inIcomAdrs, 224, 21, 1, 253}
        Dim rqIcom2 As Byte() = {254, 254, inIcomAdrs, 224, 21, 2, 253}
        ' Cleared first so that Yaesu replies, which set no triggers, don't inherit another
        ' family's framing.
        SerialPort.StartTrigger = ""
        stEndTrigger = ""
        Select Case cboRadio.SelectedIndex
            Case inYaesu
                Select Case cboModel.SelectedIndex
                    Case inYaesu100
                        bytTxt(4) = &HF7
                        TxMsg(bytTxt)
                        inExpectedRx = 18

                    Case inYaesu757
                        bytTxt(0) = 1
                        bytTxt(1) = 1
                        bytTxt(2) = 1
                        bytTxt(3) = 1
                        bytTxt(4) = &H10
                        TxMsg(bytTxt)
                        inExpectedRx = 2

                    ' The FT-817/847/857/897 send the array unchanged and expect two bytes.
                    Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                        TxMsg(bytTxt)
                        inExpectedRx = 2

                    Case inYaesu890, inYaesu1000
                        bytTxt(0) = 0
                        bytTxt(1) = 0
                        bytTxt(2) = 0
                        bytTxt(3) = 0
                        bytTxt(4) = &HF7
                        TxMsg(bytTxt)
                        inExpectedRx = 10

                End Select
            Case inKen, inElecraft
                ' Kenwood-style replies are framed from "SM" to ";".
                SerialPort.StartTrigger = "SM"
                stEndTrigger = ";"
                Select Case stRadioModel
                    Case "140/680", "711", "811", "940"
                        prgSMtr.Value = 0
                        Exit Sub                                    'no S-Meter in the 140
                    ' The "2000" model uses the longer main-receiver request and expects one extra
                    ' byte.
                    Case "2000"
                        TxMsg(bytKenTxtM0)
                        inExpectedRx = 8
                    Case Else
                        TxMsg(bytKenTxt)
                        inExpectedRx = 7
                End Select
            Case inIcom
                ' Icom replies are framed by the CI-V preamble and end byte.
                SerialPort.StartTrigger = Chr(254) & Chr(254)
                stEndTrigger = Chr(253)
                boHoldPauseToggleIcom = Not boHoldPauseToggleIcom
                ' During a non-scope scan, Icom asks only for squelch, and only if a squelch rule
                ' is checked. It returns early so that the "SMTR" read below is skipped.
                If inScanning <> 0 AndAlso cboScanType.SelectedIndex <> inScanScope Then
                    If mnuUnSqPause.Checked = True Or mnuUnSqHold.Checked = True Or mnuUnSqStop.Checked = True Then
                        stRxType = "SQUELCH"
                        inExpectedRx = 8
                        TxMsg(rqIcom1)
                        Wait4Rx()
                    End If
                    Exit Sub
                Else
                    inExpectedRx = 9
                    TxMsg(rqIcom2)
                End If
        End Select

        stRxType = "SMTR"
        Wait4Rx()

    End Sub

    ''' <summary>
    ''' Reads the current frequency and mode and waits with stRxType "FREQ". Each family sets its
    ''' reply length and framing first. Icom alternates between a frequency request and a mode
    ''' request on successive calls, so each poll sends one short request.
    ''' </summary>
    Public Sub ReadFreqMode()
        Dim bytKenTxt() As Byte = {73, 70, 59}                                                        'request current freq/mode - uses the same txt as getfreq
        Dim rqIcom1 As Byte() = {254, 254, inIcomAdrs, 224, 3, 253}
        Dim rqIcom2 As Byte() = {254, 254, inIcomAdrs, 224, 4, 253}
        Dim bytTxt() As Byte = {3, 3, 3, 3, &H3}
        SerialPort.StartTrigger = ""
        stEndTrigger = ""
        Select Case cboRadio.SelectedIndex
            Case inYaesu
                Select Case cboModel.SelectedIndex
                    Case inYaesu100
                        inExpectedRx = 64
                        bytTxt(0) = 0
                        bytTxt(1) = 0
                        bytTxt(2) = 0
                        bytTxt(3) = 0
                        bytTxt(4) = &H10
                        TxMsg(bytTxt)
                    Case inYaesu757
                        inExpectedRx = 150
                        bytTxt(0) = 0
                        bytTxt(1) = 0
                        bytTxt(2) = 0
                        bytTxt(3) = 0
                        bytTxt(4) = &H10
                        TxMsg(bytTxt)
                    Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                        Select Case cboModel.SelectedIndex
                            Case inYaesu847
                                ' The FT-847 VFO mode index 0, 1 or 2 picks the fifth byte. Any
                                ' other index keeps the default.
                                Select Case cboVFOMode.SelectedIndex
                                    Case 0
                                        bytTxt(4) = &H3
                                    Case 1
                                        bytTxt(4) = &H13
                                    Case 2
                                        bytTxt(4) = &H23
                                End Select

                        End Select

                        inExpectedRx = 10
                        TxMsg(bytTxt)
                    Case inYaesu890, inYaesu1000
                        ' The FT-890 reply is 36 bytes and the FT-1000's is 64, both from the same
                        ' request.
                        If cboModel.SelectedIndex = inYaesu890 Then
                            inExpectedRx = 36
                        Else
                            inExpectedRx = 64
                        End If

                        bytTxt(0) = 0
                        bytTxt(1) = 0
                        bytTxt(2) = 0
                        bytTxt(3) = &H3
                        bytTxt(4) = &H10
                        TxMsg(bytTxt)

                End Select
            Case inKen, inElecraft
                ' Kenwood and Elecraft read a 38-character reply framed from "IF" to ";".
                inExpectedRx = 38
                SerialPort.StartTrigger = "IF"
                stEndTrigger = ";"
                TxMsg(bytKenTxt)
            Case inIcom
                SerialPort.StartTrigger = Chr(254) & Chr(254)
                stEndTrigger = Chr(253)
                If boFreqModeToggleIcom = False Then                                            'allows less to be sent to the radio during scanning
                    ' The 731 and 735 send one byte less for the frequency, so 10 bytes are
                    ' expected instead of 11.
                    If stRadioModel = "731" Or stRadioModel = "735" Then inExpectedRx = 10 _
                    Else inExpectedRx = 11                         'mode is returned, but width is not
                    TxMsg(rqIcom1)
                Else
                    inExpectedRx = 8
                    TxMsg(rqIcom2)
                End If
                ' Flipped after each send, so the next call asks for the other half.
                boFreqModeToggleIcom = Not boFreqModeToggleIcom
        End Select
        stRxType = "FREQ"
        Wait4Rx()
    End Sub

End Class
