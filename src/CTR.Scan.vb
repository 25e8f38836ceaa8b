' Drives the radio's scan modes and a handful of list, log and speed menus for the main form.
' SetScanMode is the central switch: it pauses polling, picks a DX Cluster, beacon, scope, range
' or plain scan branch from cboScanType, sets the poll timer rate and the scan button's look, and
' turns polling back on. Beacon scanning asks CalcBeaconPtr, from the UTC clock and the band held
' in cboBand.Tag, which beacon should be on the air; that result goes to lblName, lblNotes and
' speech. The unsquelch and S-meter menu handlers share inScanType and keep their six menu checks
' mutually exclusive, saving each change with SaveIniFile. SetScanNote keeps stScanNote and
' lblNotes in step, and EndScan in SetScanMode shows stScanNote again.
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls, locations and frequencies for the beacon scan. CalcBeaconPtr reads beaconCall and
    ''' beaconLoc at indexes 0 to 17. SetScanMode reads beaconFreq at indexes 0 to 4.
    ''' </summary>
    Private beaconCall As ArrayList
    Private beaconLoc As ArrayList
    Private beaconFreq As ArrayList
    ''' <summary>
    ''' Index into beaconCall and beaconLoc from the last CalcBeaconPtr run, always in 0 to 17.
    ''' </summary>
    Private inBeaconPtr As Int32
    Private lnDemoBeaconTime As Long

    ''' <summary>
    ''' mode True starts or refreshes a scan and mode False stops it. The goto labels let branches
    ''' share their tails: DXClstrScan, MuteToggles, Beacon, EndScan and NoScan.
    ''' </summary>
    Private Sub SetScanMode(ByVal mode As Boolean)

        ' Static guard, so a call made while this routine is running (for example from DoEvents or
        ' a control event) returns at once. That early return skips DisablePolling and
        ' EnableTmrPoll.
        Static boRecursion As Boolean
        If boRecursion Then Exit Sub
        boRecursion = True

        ' Offline, any scan type but beacon goes straight to the NoScan reset, which also leaves
        ' the button showing "Scan".
        If boOnLine = False And cboScanType.SelectedIndex <> inScanBeacon Then
            '******* Off line only the beacon scan can run.
            GoTo NoScan
        Else
            ' Polling stays off while scan state and timer intervals change. EnableTmrPoll at the
            ' end turns it back on on every path past the recursion guard.
            DisablePolling()

            If mode Then
                ' When a beacon scan is already running, a new call jumps straight to the beacon
                ' setup. The band and beacon are then worked out again, no matter what inScanning
                ' holds.
                If btnCtrlScan.Text = "BECN" Then
                    GoTo Beacon
                End If

                btnCtrlScan.Text = "SCAN"
                ' Only inScanning 0 (idle) starts a scan. Any other value falls to Case Else and
                ' goes to NoScan, so a second press toggles scanning off.
                Select Case inScanning
                    Case 0    '******* inScanning 0 = Not scanning state when starting scan
                        Select Case cboScanType.SelectedIndex

                            Case inScanDXClstr
                                ' When the DX Cluster timer is off, DXClstrConn(True) is tried
                                ' first. The scan goes ahead only if that call left tmrSocDX
                                ' enabled; otherwise the scan is abandoned.
                                If tmrSocDX.Enabled = False Then
                                    DXClstrConn(True)
                                    If tmrSocDX.Enabled = True Then
                                        GoTo DXClstrScan
                                    Else
                                        GoTo NoScan
                                    End If
                                Else
DXClstrScan:
                                    btnCtrlScan.Text = "DX"
                                    chkDXClstrScan4DX.Checked = True

                                    lblName.Text = stDefaultName
                                    SetScanNote("Waiting for DX Cluster")

' Clears all six unsquelch and S-meter menu checks. The beacon branch also jumps here once its
' setup succeeds.
MuteToggles:
                                    mnuUnSqHold.Checked = False
                                    mnuUnSqPause.Checked = False
                                    mnuUnSqStop.Checked = False
                                    mnuSMtrHold.Checked = False
                                    mnuSMtrPause.Checked = False
                                    mnuSMtrStop.Checked = False
                                End If

                            Case inScanBeacon
' Keeps the band inside indexes 9 to 13 (the file's comments name 9 as 10 Meters and 13 as 20
' Meters). Index 5 becomes 13 and index 15 becomes 9. The index is stored in Tag for
' CalcBeaconPtr's band offset.
Beacon:
                                '******* Getting a lot of questions regarding Hamsphere operators making/answering calls during beacons.
                                '******* Try to nudge people back to Ham radio frequencies.
                                If cboBand.SelectedIndex < 9 Then
                                    cboBand.SelectedIndex = 13  '******* 20 Meters
                                ElseIf cboBand.SelectedIndex > 13 Then
                                    cboBand.SelectedIndex = 9   '******* 10 Meters
                                End If
                                cboBand.Tag = cboBand.SelectedIndex

                                btnCtrlScan.Text = "BECN"
                                chkDXClstrScan4DX.Checked = False
                                ' A 200 ms poll lets CalcBeaconPtr be rerun often enough to follow
                                ' the 10 second beacon slots.
                                tmrPoll.Interval = 200

                                '******* BEACONS - chkDXClstrScan4DX.checked = false causes problems with Call Lookup
                                Try
                                    ' Band index minus 9 gives the beaconFreq slot, 0 to 4. For
                                    ' example, band 11 reads beaconFreq(2).
                                    Dim inBeaconFreqPtr As Integer = cboBand.SelectedIndex - 9
                                    Dim stFreq As String = Convert.ToString(beaconFreq(inBeaconFreqPtr))
                                    Call SelectBand(stFreq)
                                    cboMode.Text = "CW"
                                    txtFreqScroll.Text = stFreq
                                    txtFreq.Text = ""
                                    txtFreqScroll.Visible = True
                                    txtFreqScroll.Enabled = True
                                    TxFreq(stFreq)
                                    ' Fills lblName and lblNotes with the beacon that is sending
                                    ' now and its power step.
                                    Call CalcBeaconPtr()
                                Catch
                                    ' Any failure in the beacon setup, such as a beaconFreq index
                                    ' out of range, skips MuteToggles and goes straight to the
                                    ' shared scan tail.
                                    GoTo EndScan
                                End Try
                                GoTo MuteToggles

                            Case inScanScope
                                ' Sets inScanning to 1 before SetScope runs. The EndScan tail
                                ' below then sets it to -1.
                                inScanning = 1
                                SetScope()
                            Case Else
                                '******** Valid for scan, D or H modes

                                If cboScanType.SelectedIndex <> inScanRange Then
                                    '******** Needed for NO SCAN (inScanType=0)
                                    Call SetScanNote("")
                                Else
                                    ' For a range scan, the note shows the first 9 characters of
                                    ' the start and end boxes, trimmed, for example "Scan:
                                    ' 14.000.000-14.350.000".
                                    Call SetScanNote("Scan: " & Trim(Mid(txtScanStart.Text, 1, 9)) & "-" & Trim(Mid(txtScanEnd.Text, 1, 9)))
                                End If

                                ' Polls at half the scan speed. For example, inScanSpeed 500 gives
                                ' a 250 ms tick.
                                tmrPoll.Interval = inScanSpeed \ 2
                                chkDXClstrScan4DX.Checked = False
                        End Select

' Common tail for every scan that started: band spread off, inScanning -1 as the running state, a
' red button, and the stored scan note shown.
EndScan:
                        chkBandSpread.Checked = False
                        inScanning = -1
                        btnCtrlScan.BackColor = Color.Red
                        btnCtrlScan.ForeColor = Color.White
                        lblNotes.Text = stScanNote   '******* Display default note during scan

                        ' Range scans only. When the current frequency lies outside the start to
                        ' end range, the display is moved back to the range start. For example,
                        ' with a range of 14.000.000 to 14.350.000 and a display of 7.050.000,
                        ' txtFreq becomes the start value and the scroll box is hidden.
                        If cboScanType.SelectedIndex = inScanRange Then
                            '******* Stop scanning when a scan from the low end range of the band is scrolled up to the low end of a scan somewhere else in that band
                            '******* using the cursor down key, the mouse scroll wheel down or the play buttons until the scan reaches a QRG at the end of the scan
                            '******* where the rig will automatically begin scanning from.  Catch that condition by checking if the display QRG is out of the present
                            '******* scan range and resetting.
                            Dim lnHiQrg, lnLoQrg, lnCurrentQrg As Double
                            Dim stQrg As String
                            stQrg = txtScanEnd.Text
                            UnFormatFreq(stQrg)
                            ' Convert.ToInt64 throws if the text left by UnFormatFreq is not a
                            ' plain integer. Nothing in this routine catches that.
                            lnHiQrg = Convert.ToInt64(stQrg)
                            stQrg = txtScanStart.Text
                            UnFormatFreq(stQrg)
                            lnLoQrg = Convert.ToInt64(stQrg)
                            ' The live frequency is read from whichever box is in use: the scroll
                            ' box when it is enabled, otherwise txtFreq.
                            If txtFreqScroll.Enabled Then
                                stQrg = txtFreqScroll.Text
                            Else
                                stQrg = txtFreq.Text
                            End If
                            UnFormatFreq(stQrg)
                            lnCurrentQrg = Convert.ToInt64(stQrg)
                            If lnCurrentQrg < lnLoQrg Or lnCurrentQrg > lnHiQrg Then
                                txtFreqScroll.Visible = False
                                txtFreqScroll.Enabled = False
                                txtFreq.Text = txtScanStart.Text
                            End If
                        End If

                    Case Else
                        GoTo NoScan
                End Select

            Else
                '******* mode=0, do not scan
NoScan:
                ' Full stop: idle state, scope reset, a green "Scan" button, and the poll rate
                ' back to half of inPollSpeed. The DX Cluster scan flag and the call lookup panel
                ' are switched off too.
                inScanning = 0
                SetScope()
                btnCtrlScan.Text = "Scan"
                btnCtrlScan.BackColor = Color.LightGreen
                btnCtrlScan.ForeColor = Color.Black
                tmrPoll.Interval = inPollSpeed \ 2
                stScanNote = ""
                chkDXClstrScan4DX.Checked = False
                If pnlCallLookUp.Visible = True Then
                    chkDXAutoCallLookup.Checked = False
                    pnlCallLookUp.Visible = False
                End If
            End If
        End If
        If boOnLine Then
            ' The timeout timer follows the poll interval that was just chosen, so a slower poll
            ' does not trip the timeout early.
            tmrTimeout.Interval = tmrPoll.Interval
            Application.DoEvents()
        End If

        EnableTmrPoll()
        boRecursion = False
    End Sub

    ''' <summary>
    ''' Works out which of the 18 beacons is sending on the selected band right now. It uses the UTC
    ''' minute and second plus the band offset in cboBand.Tag, then writes the call, location and
    ''' power to lblName and the cycle note to lblNotes and stScanNote.
    ''' </summary>
    Private Sub CalcBeaconPtr()
        ' Last call spoken. It stops the same call being announced again on each poll during its
        ' slot.
        Static stAnnouncedCall As String
        Dim inRunMinute, inRunSecond As Int32
        Dim inCycleMinute, inBandOffset As Int32
        '******** This routine calculates the beacon array pointer based on the current 
        '******** UTC time and the band selected. Output is the beacon call and location
        '******** with the power step being sent, plus the note for the beacon cycle.
        Dim stSlotSecond As String
        Dim inHopRate As Int32

        With System.DateTime.UtcNow
            inRunMinute = .Minute
            inRunSecond = .Second
        End With

        ' inCycleMinute holds the minute within the 3 minute cycle (0, 1 or 2), not a second count.
        Select Case inRunMinute
            '******* Each beacon sends for 10 seconds on a band, then moves on to the next band.
            '******* All 18 beacons are heard on a band in a 3 minute cycle.

            Case 0, 3, 6, 9, 12, 15, 18, 21, 24, 27, 30, 33, 36, 39, 42, 45, 48, 51, 54, 57
                '******* Minute 0 of the 3 minute cycle
                inCycleMinute = 0
            ' Together these cases make inCycleMinute equal to the UTC minute mod 3. For example,
            ' minute 4 gives 1 and minute 59 gives 2.
            Case 1, 4, 7, 10, 13, 16, 19, 22, 25, 28, 31, 34, 37, 40, 43, 46, 49, 52, 55, 58
                '******* Minute 1 of the 3 minute cycle
                inCycleMinute = 1
            Case 2, 5, 8, 11, 14, 17, 20, 23, 26, 29, 32, 35, 38, 41, 44, 47, 50, 53, 56, 59
                '******* Minute 2 of the 3 minute cycle
                inCycleMinute = 2
        End Select

        '******* Each beacon steps its power down during its 10 second slot
        '******* 0-4 100 watts    
        '******* 5-6 10 watts    
        '******* 7-8 1 watts    
        '******* 9 .1 watts

        '******* Slot within the minute
        Select Case inRunSecond
            ' inHopRate is the second divided by 10 (whole number), so it runs 0 to 5. For
            ' example, second 23 gives 2.
            Case 0, 1, 2, 3, 4, 5, 6, 7, 8, 9   'Hop Rate 0
                inHopRate = 0
            Case 10, 11, 12, 13, 14, 15, 16, 17, 18, 19  'Hop Rate 1
                inHopRate = 1
            Case 20, 21, 22, 23, 24, 25, 26, 27, 28, 29  'Hop Rate 2
                inHopRate = 2
            Case 30, 31, 32, 33, 34, 35, 36, 37, 38, 39   'Hop Rate 3
                inHopRate = 3
            Case 40, 41, 42, 43, 44, 45, 46, 47, 48, 49   'Hop Rate 4
                inHopRate = 4
            Case Else   'Hop Rate 5
                inHopRate = 5
        End Select

        '******* Subtract the cboBand band index so each band is offset in the beacon list
        inBandOffset = CType(cboBand.Tag, Integer) - 9
        ' Pointer is 6 times the cycle minute, plus the hop, minus the band offset. Example:
        ' minute 4, second 23, band 11 gives 6+2-2 = 6. The largest value is 12+5-0 = 17 and the
        ' smallest is 0+0-4 = -4, which wraps to 14, so the result is always 0 to 17.
        inBeaconPtr = (6 * inCycleMinute) + inHopRate - inBandOffset
        If inBeaconPtr < 0 Then
            inBeaconPtr = 18 + inBeaconPtr  ' 18 beacons, wrap around to the end of the list
        End If
        ' The trailing space makes sure the text holds a space after the call. The extraction of
        ' stBeaconCall below relies on it.
        lblName.Text = Convert.ToString(beaconCall(inBeaconPtr)) & " " & Convert.ToString(beaconLoc(inBeaconPtr)) & " "

        ' The power step comes from the second within the 10 second slot: 0-4 is 100 w, 5-6 is 10
        ' w, 7-8 is 1 w, 9 is .1 w. For example, second 27 gives "1 w".
        Select Case inRunSecond
            Case 5, 6, 15, 16, 25, 26, 35, 36, 45, 46, 55, 56
                '*** 10 w
                lblName.Text = lblName.Text & "10 w"
            Case 7, 8, 17, 18, 27, 28, 37, 38, 47, 48, 57, 58
                '*** 1 w
                lblName.Text = lblName.Text & "1 w"
            Case 9, 19, 29, 39, 49, 59
                '*** 0.1 w
                lblName.Text = lblName.Text & ".1 w"
            Case Else
                '*** 100 w
                lblName.Text = lblName.Text & "100 w"
        End Select

        '******* Now do the notes for the band.

        stSlotSecond = CType(inHopRate * 10, String)

        ' Pads the slot start to two digits: hop 0 gives "00" and hop 3 gives "30".
        If stSlotSecond.Length < 2 Then
            stSlotSecond = "0" & stSlotSecond
        End If

        ' Takes lblName text up to its first space, which is the call unless the call itself holds
        ' a space.
        Dim stBeaconCall As String = Mid(lblName.Text, 1, InStr(lblName.Text, " ") - 1)
        If mnuAnnounceCall.Checked And stBeaconCall <> stAnnouncedCall Then
            SayTxt(stBeaconCall)
            stAnnouncedCall = stBeaconCall
        End If

        ' Example note: minute 4, second 23 gives "NCDXF/IARU BEACON 1:20".
        lblNotes.Text = "NCDXF/IARU BEACON " & inCycleMinute & ":" & stSlotSecond
        stScanNote = lblNotes.Text
    End Sub

    Private Sub chkListPriority_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkListPriority.CheckStateChanged
        ' Unchecking removes a leading "*" and then trims, so "* Nets" becomes "Nets". Checking
        ' adds "* " only when the name has no "*" anywhere.
        If Not chkListPriority.Checked Then
            If InStr(txtListName.Text, "*") = 1 Then
                txtListName.Text = Trim(Mid(txtListName.Text, 2, Len(txtListName.Text) - 1))
            End If
        ElseIf InStr(txtListName.Text, "*") = 0 Then
            txtListName.Text = "* " & txtListName.Text
        End If
    End Sub

    Private Sub mnuScanSpeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScanSpeed.Click
        ' Fills the keypad with the current scan speed in milliseconds. It tags the request
        ' MNUSCANSPEED before EnableKeyPad shows it.
        txtFreqInput.Text = Trim(CType(inScanSpeed, String))
        txtKeyPadReturnType.Text = "MNUSCANSPEED"
        lblKeyPad.Text = "SCAN SPEED (mSEC)"

        Call EnableKeyPad()
    End Sub

    Private Sub mnuSMtrSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSMtrSet.Click
' Loops back here after an invalid entry, so the prompt repeats until the value is in range or
' empty.
Restart:

        Dim stTrv As String
        Dim inTrv As Int32
        stTrv = CType(inSMtrThreshold, String)
        DisablePolling()
        stTrv = InputBox("Enter the S-Mtr threshold level", "S-Mtr Threshold", stTrv)
        ' An empty reply, which InputBox also gives on Cancel, keeps the old threshold. It still
        ' saves the settings and turns polling back on.
        If stTrv = "" Then GoTo GetOut
        ' Text that is not a whole number leaves inTrv 0, which is refused below.
        Int32.TryParse(stTrv, inTrv)
        If inTrv < 1 Or inTrv > 255 Then
            MsgBox("You must enter an S-Meter value between 1 and 255. Actual S-Meter range depends on the radio type.", MsgBoxStyle.OkOnly, "Invalid S-Meter Threshold")
            GoTo Restart
        Else
            inSMtrThreshold = inTrv
        End If

        mnuSMtrSet.Text = "S-Mtr>=" & inSMtrThreshold
        ' Only the S-meter scan types 4, 5 and 6 show the threshold in their caption and note, so
        ' only they are refreshed here.
        Select Case inScanType
            Case 4
                mnuSMtr.Text = "Pause on S-Mtr>=" & inSMtrThreshold
                Call SetScanNote(mnuSMtr.Text)
            Case 5
                mnuSMtr.Text = "Hold on S-Mtr>=" & inSMtrThreshold
                Call SetScanNote(mnuSMtr.Text)
            Case 6
                mnuSMtr.Text = "Stop on S-Mtr>=" & inSMtrThreshold
                Call SetScanNote(mnuSMtr.Text)
        End Select

GetOut:
        Call SaveIniFile()

        Call EnableTmrPoll()
        ' DoEvents runs only while online, matching the end of SetScanMode.
        If boOnLine Then Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Same keypad pattern as scan speed, for the pause time in milliseconds, tagged MNUSCANPAUSE.
    ''' </summary>
    Private Sub mnuScanPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScanPause.Click
        txtFreqInput.Text = Trim(CType(inScanPause, String))
        txtKeyPadReturnType.Text = "MNUSCANPAUSE"
        lblKeyPad.Text = "SCAN PAUSE (mSEC)"

        Call EnableKeyPad()
    End Sub

    ''' <summary>
    ''' Clicking an unchecked item selects scan type 1; clicking it again clears to 0 (ignore both).
    ''' Either way the other five checks are cleared and the S-meter caption is reset, so at most
    ''' one of the six modes is ever checked.
    ''' </summary>
    Private Sub mnuUnSqPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnSqPause.Click
        lblNotes.Text = ""
        If mnuUnSqPause.Checked = False Then
            inScanType = 1
            mnuUnSqPause.Checked = True
            mnuUnSq.Text = "Pause on Unsquelch"
            Call SetScanNote(mnuUnSq.Text)
        Else
            inScanType = 0
            mnuUnSqPause.Checked = False
            mnuUnSq.Text = "Ignore Unsquelch"
            ' "&&" shows a single "&" in label and menu text instead of marking an access key.
            Call SetScanNote("Ignore Unsq && S-mtr")
        End If

        mnuSMtr.Text = "Ignore S-Mtr"
        mnuUnSqHold.Checked = False
        mnuUnSqStop.Checked = False
        mnuSMtrPause.Checked = False
        mnuSMtrHold.Checked = False
        mnuSMtrStop.Checked = False

        Call SaveIniFile()
    End Sub

    ''' <summary>
    ''' Same toggle pattern as the unsquelch pause, for scan type 2 (hold on unsquelch).
    ''' </summary>
    Private Sub mnuUnSqHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnSqHold.Click
        lblNotes.Text = ""
        If mnuUnSqHold.Checked = False Then
            inScanType = 2
            mnuUnSqHold.Checked = True
            mnuUnSq.Text = "Hold on Unsquelch"
            Call SetScanNote(mnuUnSq.Text)
        Else
            inScanType = 0
            mnuUnSqHold.Checked = False
            mnuUnSq.Text = "Ignore Unsquelch"
            Call SetScanNote("Ignore Unsq && S-mtr")
        End If

        mnuSMtr.Text = "Ignore S-Mtr"
        mnuUnSqPause.Checked = False
        mnuUnSqStop.Checked = False
        mnuSMtrPause.Checked = False
        mnuSMtrHold.Checked = False
        mnuSMtrStop.Checked = False

        Call SaveIniFile()
    End Sub

    ''' <summary>
    ''' Same toggle pattern, for scan type 3 (stop on unsquelch).
    ''' </summary>
    Private Sub mnuUnSqStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnSqStop.Click
        lblNotes.Text = ""
        If mnuUnSqStop.Checked = False Then
            inScanType = 3
            mnuUnSqStop.Checked = True
            mnuUnSq.Text = "Stop on Unsquelch"
            Call SetScanNote(mnuUnSq.Text)
        Else
            inScanType = 0
            mnuUnSqStop.Checked = False
            mnuUnSq.Text = "Ignore Unsquelch"
            Call SetScanNote("Ignore Unsq && S-mtr")
        End If

        mnuSMtr.Text = "Ignore S-Mtr"
        mnuUnSqPause.Checked = False
        mnuUnSqHold.Checked = False
        mnuSMtrPause.Checked = False
        mnuSMtrHold.Checked = False
        mnuSMtrStop.Checked = False

        Call SaveIniFile()
    End Sub

    ''' <summary>
    ''' S-meter version of the toggle: scan type 4. The caption carries the current threshold, and
    ''' it is the unsquelch caption that gets reset.
    ''' </summary>
    Private Sub mnuSMtrPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSMtrPause.Click
        lblNotes.Text = ""
        If mnuSMtrPause.Checked = False Then
            inScanType = 4
            mnuSMtrPause.Checked = True
            mnuSMtr.Text = "Pause on S-Mtr>=" & inSMtrThreshold
            Call SetScanNote(mnuSMtr.Text)
        Else
            inScanType = 0
            mnuSMtrPause.Checked = False
            mnuSMtr.Text = "Ignore S-Mtr"
            Call SetScanNote("Ignore Unsq && S-mtr")
        End If

        mnuUnSq.Text = "Ignore Unsquelch"
        mnuSMtrHold.Checked = False
        mnuSMtrStop.Checked = False
        mnuUnSqPause.Checked = False
        mnuUnSqHold.Checked = False
        mnuUnSqStop.Checked = False

        Call SaveIniFile()
    End Sub

    ''' <summary>
    ''' Same S-meter toggle, for scan type 5 (hold).
    ''' </summary>
    Private Sub mnuSMtrHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSMtrHold.Click
        lblNotes.Text = ""
        If mnuSMtrHold.Checked = False Then
            inScanType = 5
            mnuSMtrHold.Checked = True
            mnuSMtr.Text = "Hold on S-Mtr>=" & inSMtrThreshold
            Call SetScanNote(mnuSMtr.Text)
        Else
            inScanType = 0
            mnuSMtrHold.Checked = False
            mnuSMtr.Text = "Ignore S-Mtr"
            Call SetScanNote("Ignore Unsq && S-mtr")
        End If

        mnuUnSq.Text = "Ignore Unsquelch"
        mnuSMtrPause.Checked = False
        mnuSMtrStop.Checked = False
        mnuUnSqPause.Checked = False
        mnuUnSqHold.Checked = False
        mnuUnSqStop.Checked = False

        Call SaveIniFile()
    End Sub

    ''' <summary>
    ''' Same S-meter toggle, for scan type 6 (stop).
    ''' </summary>
    Private Sub mnuSMtrStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSMtrStop.Click
        lblNotes.Text = ""
        If mnuSMtrStop.Checked = False Then
            inScanType = 6
            mnuSMtrStop.Checked = True
            mnuSMtr.Text = "Stop on S-Mtr>=" & inSMtrThreshold
            Call SetScanNote(mnuSMtr.Text)
        Else
            inScanType = 0
            mnuSMtrStop.Checked = False
            mnuSMtr.Text = "Ignore S-Mtr"
            Call SetScanNote("Ignore Unsq && S-mtr")
        End If

        mnuUnSq.Text = "Ignore Unsquelch"
        mnuSMtrPause.Checked = False
        mnuSMtrHold.Checked = False
        mnuUnSqPause.Checked = False
        mnuUnSqHold.Checked = False
        mnuUnSqStop.Checked = False

        Call SaveIniFile()
    End Sub

    Public inScanSpeed As Int32
    ''' <summary>
    ''' 0 means ignore both signals, 1-3 mean pause, hold or stop on unsquelch, and 4-6 mean pause,
    ''' hold or stop at or above inSMtrThreshold. The menu handlers set it.
    ''' </summary>
    Public inScanType As Int32
    Public inScanPause As Int32
    Public inSMtrThreshold As Int32
    ''' <summary>
    ''' Note kept for the scan in progress. SetScanMode's EndScan shows it again in lblNotes.
    ''' </summary>
    Public stScanNote As String
    Public stListFileName As String = ""
    Public stDefaultNote As String

    Private Sub SetScanNote(ByVal txt As String)
        lblNotes.Text = txt
        stScanNote = txt
        ' A blank note while online shows stDefaultNote instead, but stScanNote stays blank.
        If Trim(stScanNote) = "" And boOnLine Then lblNotes.Text = stDefaultNote
    End Sub

    Private Sub mnuNewList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewList.Click
        Dim boCanceled As Boolean

        ' ChkFilesModified sets boCanceled when the user backs out, and then the current list is
        ' left as it is.
        Call ChkFilesModified(boCanceled)
        If boCanceled Then Exit Sub
        ' The grid is hidden and made writable while the table is rebuilt, then shown read-only
        ' again.
        grdList.Visible = False
        grdList.ReadOnly = False

        With freqList
            .Clear()
            newRow = .NewRow
            .Rows.Add(newRow)
        End With
        With grdList
            ' Seeds the new list with one sample entry so the grid is never empty.
            .Item(0, 0) = "1"
            .Item(0, 1) = "WWV-5"
            .Item(0, 2) = "  5.000.000"
            .Item(0, 3) = "AM"
            .Item(0, 4) = ""
            .Item(0, 5) = ""
            .Item(0, 6) = ""
            .Item(0, 7) = ""
            .Item(0, 8) = "Display"
            .Item(0, 9) = ""
        End With

        lblListModified.Visible = False
        boListModified = False
        lblListName.Text = ""
        ' An empty file name and a cleared modified flag mark this as a new, unsaved list.
        stListFileName = ""
        grdList.Visible = True
        grdList.ReadOnly = True
    End Sub

    Private Sub btnDXClstrClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXClstrClr.Click
        Dim inMsgBoxResult As MsgBoxResult

        inMsgBoxResult = MsgBox("Clear the DX Cluster Log?", MsgBoxStyle.YesNo, "Verify Clear Log")

        If inMsgBoxResult = MsgBoxResult.No Then Exit Sub
        ' The list box is hidden while it is cleared and refilled, then shown again.
        lstLog.Visible = False

        With lstLog.Items
            .Clear()
            ' After clearing, the log starts again with a header of the window title, radio and
            ' model, then a blank line.
            Call Save2DXLog(Me.Text & "   " & cboRadio.Text & " " & stRadioModel, True)
            Call Save2DXLog(" ", True)
        End With

        lstLog.Visible = True
    End Sub

    Private Sub mnuPollSpeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPollSpeed.Click
        txtFreqInput.Text = Trim(CType(inPollSpeed, String))
        txtKeyPadReturnType.Text = "MNUPOLLSPEED"
        lblKeyPad.Text = "POLL SPEED (mSEC)"
        ' Same keypad pattern, for the poll speed tagged MNUPOLLSPEED.
        Call EnableKeyPad()
    End Sub

    Private Sub mnuListSortName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListSortName.Click
        ' Column 1 holds the name, 2 the receive frequency and 3 the receive mode, as the menu
        ' names show.
        Call SortFreqList(1)
    End Sub

    Private Sub mnuListSortRxFreq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListSortRxFreq.Click
        Call SortFreqList(2)
    End Sub

    Private Sub mnuListSortRxMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListSortRxMode.Click
        Call SortFreqList(3)
    End Sub

    ''' <summary>
    ''' Bubble sort that starts again from the top after every swap, so it ends only after a full
    ''' pass with no swaps. The work grows quickly with list length. A list of zero or one row is
    ''' left as it is.
    ''' </summary>
    Private Sub SortFreqList(ByVal col As Int32)
        Dim inCol, inRow As Int32
        Dim stItm1, stItm2, stTrv As String
        grdList.Visible = False
ReTRyLstSort:
        For inRow = 0 To freqList.Rows.Count - 2
            stItm1 = Convert.ToString(freqList.Rows(inRow)(col))
            stItm2 = Convert.ToString(freqList.Rows(inRow + 1)(col))

            ' Plain string comparison, so frequencies sort correctly only when they share the
            ' padded, fixed-width format, as "  5.000.000" does.
            If stItm1 > stItm2 Then
                '******* Bubble up
                For inCol = 1 To freqList.Columns.Count - 1
                    stTrv = Convert.ToString(freqList.Rows(inRow)(inCol))
                    freqList.Rows(inRow)(inCol) = freqList.Rows(inRow + 1)(inCol)
                    freqList.Rows(inRow + 1)(inCol) = stTrv
                Next
                GoTo ReTRyLstSort
            End If
        Next
        grdList.Visible = True
        ' The list is flagged as modified even when no rows moved.
        lblListModified.Visible = True
        boListModified = True
    End Sub

End Class
