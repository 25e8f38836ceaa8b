' Handles several features of the main form: a registration check tied to the call sign field, the
' decimal-separator menu, keypad entry of the host address, port and PTT timeout, a radio socket
' poll, PTT keying, and a spectrum "scope" that retunes the radio around a center frequency and
' draws bars from arScope. Keypad entries work by pre-filling txtFreqInput and tagging
' txtKeyPadReturnType, so the keypad's return handling knows which setting the typed value belongs
' to. Busy flags keep handlers from re-entering. The scope shares inScopeCntr, lgScopeCenterFreq
' and arScope across SetScope, TxScopeFreq, picScope_Click, ResetScope and the paint handler.
Option Strict Off
Option Explicit On
Imports System
Imports System.Net.Sockets
Imports microsoft.VisualBasic
Imports System.Threading
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports System.Windows.Forms



Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reports through fail, and every path sets it. On any failure regKey is set to a single
    ''' space. A later call then fails the length test until a new key is stored. The expected key
    ''' is built from the call sign in txtcall: a hex checksum of its characters, followed by the
    ''' whole-number part of its length times a constant. The result is compared with regKey,
    ''' ignoring case and surrounding blanks.
    ''' </summary>
    Sub ChkLicense(ByRef fail As Boolean)
        Dim chksum As Double
        Dim regLen As Integer
        Dim tmpKey As String = UCase(Trim(txtcall.Text))
        Dim loc As Integer

        ' Each pass cuts the call at the first "-", or else "/", or else space, until none is
        ' left. For example "K1AB/P-2" becomes "K1AB/P" and then "K1AB".
        Do
            loc = InStr(tmpKey, "-")
            If loc > 0 Then
                tmpKey = Mid(tmpKey, 1, loc - 1)
            Else
                loc = InStr(tmpKey, "/")
                If loc > 0 Then
                    tmpKey = Mid(tmpKey, 1, loc - 1)
                Else
                    loc = InStr(tmpKey, " ")
                    If loc > 0 Then
                        tmpKey = Mid(tmpKey, 1, loc - 1)
                    Else
                        Exit Do
                    End If
                End If
            End If
        Loop

        regLen = Len(tmpKey)

        ' Or evaluates every operand, so regKey.Length is always read here. A blank or 3-character
        ' call is rejected before any checksum is computed.
        If tmpKey = "DEMO" Or tmpKey = "FREE" Or regLen < 4 Or regKey.Length < 5 Then
            regKey = " "
            fail = True
            Exit Sub
        End If

        ' The search is on an uppercased copy, so both "o" and "O" in the key are turned into the
        ' digit zero. The loop ends once none remain.
        Do While InStr(UCase(regKey), "O") > 0
           Mid(regKey, InStr(UCase(regKey), "O"), 1) = "0"
        Loop

        ' chksum starts at zero. Each character adds its 1-based position plus its character code
        ' scaled by the constant.
        For loc = 1 To regLen
            chksum = chksum + loc + Asc(Mid(tmpKey, loc, 1)) * 37.4323
        Next
        chksum = chksum * 24359.23

        ' Convert.ToString formats the Double in the current culture, so the separator may be "."
        ' or ",", and both are cut below. For example, length 4 gives 11.76, which becomes "11",
        ' and length 5 gives 14.7, which becomes "14".
        tmpKey = Convert.ToString(regLen * 2.94)

        If InStr(tmpKey, ".") > 0 Then
            tmpKey = Mid(tmpKey, 1, InStr(tmpKey, ".") - 1)
        End If

        If InStr(tmpKey, ",") > 0 Then
            tmpKey = Mid(tmpKey, 1, InStr(tmpKey, ",") - 1)
        End If

        ' Hex rounds the Double to a whole number before writing it in hexadecimal. The length
        ' digits follow it.
        tmpKey = Hex(chksum) + tmpKey

        If UCase(Trim(regKey)) = UCase(Trim(tmpKey)) Then
            fail = False
        Else
            fail = True
            regKey = " "
        End If


    End Sub


    ''' <summary>
    ''' The period and comma items mirror each other, so after either click exactly one is checked.
    ''' Clicking the checked period item unchecks it and selects comma. The caption of
    ''' mnuDecimalEquals shows the active separator.
    ''' </summary>
    Private Sub mnuDecimalPeriod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDecimalPeriod.Click
        mnuDecimalPeriod.Checked = Not mnuDecimalPeriod.Checked
        mnuDecimalComma.Checked = Not mnuDecimalPeriod.Checked
        If mnuDecimalPeriod.Checked Then
            mnuDecimalEquals.Text = "Decimal = ."
        Else
            mnuDecimalEquals.Text = "Decimal = ,"
        End If
    End Sub

    ''' <summary>
    ''' Same as the period handler, with the roles swapped. The caption still follows the period
    ''' item's state.
    ''' </summary>
    Private Sub mnuDecimalComma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDecimalComma.Click
        mnuDecimalComma.Checked = Not mnuDecimalComma.Checked
        mnuDecimalPeriod.Checked = Not mnuDecimalComma.Checked
        If mnuDecimalPeriod.Checked Then
            mnuDecimalEquals.Text = "Decimal = ."
        Else
            mnuDecimalEquals.Text = "Decimal = ,"
        End If
    End Sub


    ''' <summary>
    ''' Opens the keypad pre-filled with the stored host address. The "HOSTADRS" tag routes the
    ''' entered text back to that setting.
    ''' </summary>
    Private Sub mnuHostAdrs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHostAdrs.Click
        txtFreqInput.Text = Trim(stHostAdrs)
        txtKeyPadReturnType.Text = "HOSTADRS"
        lblKeyPad.Text = "TCP/IP HOST ADRS/URL"
        EnableKeyPad()
    End Sub


    ''' <summary>
    ''' Same pattern as the host address item, tagged "HOSTPORT".
    ''' </summary>
    Private Sub mnuHostPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHostPort.Click
        txtFreqInput.Text = Trim(stHostPort)
        txtKeyPadReturnType.Text = "HOSTPORT"
        lblKeyPad.Text = "TCP/IP HOST PORT"
        EnableKeyPad()
    End Sub


    ''' <summary>
    ''' inTmrSocRadioBusy drops any tick that arrives while a poll is still running. The poll sends
    ''' a two-byte array of zeros. Any exception from the send or receive is treated as a lost
    ''' connection, and RadioTCPIPConn(False) is called.
    ''' </summary>
    Private Sub tmrSocRadio_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSocRadio.Tick

        Dim pollArray(1) As Byte

        If inTmrSocRadioBusy Then Exit Sub

        inTmrSocRadioBusy = True

        Try
            If socRadio.Connected Then
                RadioSocTxRx(pollArray, False)
            End If
        Catch
            ' ValueMember carries a marker only while these log lines are written, and it is
            ' blanked again afterwards.
            lstLog.ValueMember = "TMRSOCRADIO"
            If mnuRadioDiagnostics.Checked Then
                lstLog.Items.Add(">> " & CStr(DateTime.UtcNow))
                lstLog.Items.Add(">> Radio TCP/IP disconnected")
                lstLog.SelectedIndex = lstLog.Items.Count - 1
            End If
            RadioTCPIPConn(False)
            lstLog.ValueMember = ""
        End Try

        inTmrSocRadioBusy = False

    End Sub

    ''' <summary>
    ''' When the stored key fails, the user gets one prompt. An empty reply, which is also what
    ''' Cancel returns, skips the second check, and the notice is shown with regKey cleared.
    ''' </summary>
    Private Sub txtCall_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtcall.LostFocus

        Dim registrationKey As String
        Dim failed As Boolean

        ChkLicense(failed)
        If failed Then
            registrationKey = InputBox("Enter your Registration Key", "Registration")
            If registrationKey.Length > 0 Then
                regKey = Trim(registrationKey)
                ChkLicense(failed)
            End If
            If failed Then
                regKey = " "
                MsgBox("Please visit www.vendor.example to obtain a registration key." & vbCr & vbCr & _
                       "Unregisterd versions are limited to 3 log and list " & vbCr & _
                       "entries and DX spots and 5 minutes of connection time." & vbCr & vbCr & _
                       "Thank you for trying CTR-PC," & vbCr & "de N0CALL", , "Invalid Registration Key")
            End If
        End If

    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        MsgBox("(c) 2005 by Pat Sample, N0CALL" & vbCr _
             & "All rights reserved" & vbCr & vbCr _
             & "Visit www.vendor.example for additional information.", , "About CTR-PC " & stVersion)
    End Sub

    ''' <summary>
    ''' Runs only while online. The first four bytes of the command are fixed and byte 4 holds the
    ''' opcode. Unchecking also selects the first VFO mode entry, and the combo is disabled whenever
    ''' the box is unchecked.
    ''' </summary>
    Private Sub chkVFOMode_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkVFOMode.CheckStateChanged
        Dim vfoModeCmd() As Byte = {3, 3, 3, 3, 0}

        If boOnLine Then
            If chkVFOMode.Checked = False Then
                vfoModeCmd(4) = 142              '8EH
                cboVFOMode.SelectedIndex = 0
            Else
                vfoModeCmd(4) = 78               '4EH
            End If
            TxMsg(vfoModeCmd)
            ' Clears the start and end triggers and the expected receive count, so leftovers from
            ' earlier commands are not applied to this one.
            SerialPort.StartTrigger = ""
            stEndTrigger = ""
            inExpectedRx = 0
            cboVFOMode.Enabled = chkVFOMode.Checked
        End If

    End Sub

    ''' <summary>
    ''' Past spots are requested from the cluster only when the item becomes checked while the DX
    ''' socket timer is running. Unchecking sends nothing.
    ''' </summary>
    Private Sub mnuGetPrevSpots_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGetPrevSpots.Click
        mnuGetPrevSpots.Checked = Not mnuGetPrevSpots.Checked
        If mnuGetPrevSpots.Checked And tmrSocDX.Enabled Then
            DXSocTxRx("SHOW/FDX")
        End If
    End Sub

    ''' <summary>
    ''' Compares the current frequency with column 2 of each grid row, using freqList's row count as
    ''' the bound. A match leaves the list unchanged. Otherwise the frequency is added through
    ''' AddFreq2List(2), which avoids duplicates.
    ''' </summary>
    Sub ChkList4ScanFreq()
        Dim indx As Integer
        For indx = 0 To freqList.Rows.Count - 1
            If Trim(txtFreq.Text) = Trim(Convert.ToString(grdList.Item(indx, 2))) Then
                Exit Sub
            End If
        Next
        Call AddFreq2List(2)
    End Sub

    ''' <summary>
    ''' The caption holds the state: exactly "PTT" means unkeyed. Keying loads the countdown from
    ''' inPTTTimeoutMax. Any other caption unkeys.
    ''' </summary>
    Private Sub btnPTT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPTT.Click

        With btnPTT
            If .Text = "PTT" Then
                inPTTTimeoutCntr = inPTTTimeoutMax
                SetPTTState(True)
            Else
                SetPTTState(False)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Does nothing but hide the button when neither PTT mode is checked, and the caption is left
    ''' as it is. In hardware mode, com mode sends an escape-prefixed text command; otherwise the
    ''' serial RTS line is driven directly. In software mode the bytes depend on the radio family.
    ''' For an unrecognised radio index nothing is sent, but the caption is still updated.
    ''' </summary>
    Private Sub SetPTTState(ByVal state As Boolean)
        Dim indx As Integer
        Dim txPTTOn() As Byte
        Dim txPTTOff() As Byte

        If Not mnuHardwarePTT.Checked And Not mnuSoftwarePTT.Checked Then
            btnPTT.Visible = False
            Exit Sub
        End If

        If mnuHardwarePTT.Checked Then                                          'PTT line is high to transmit
            If boComMode Then
                Dim comCmd(5) As Byte
                comCmd(0) = 27
                comCmd(1) = 27
                comCmd(2) = Asc("A")
                comCmd(3) = Asc("T")
                comCmd(4) = Asc("H")
                comCmd(5) = Asc("1")
                txPTTOn = comCmd
                ' ReDim makes a fresh array, so txPTTOn keeps the "1" command. Without it, writing
                ' "0" into comCmd would change txPTTOn as well.
                ReDim comCmd(5)
                comCmd(0) = 27
                comCmd(1) = 27
                comCmd(2) = Asc("A")
                comCmd(3) = Asc("T")
                comCmd(4) = Asc("H")
                comCmd(5) = Asc("0")
                txPTTOff = comCmd
                If state Then
                    TxMsg(txPTTOn)
                Else
                    TxMsg(txPTTOff)
                End If
            Else
                SerialPort.RTS = state
            End If
        Else                                                                    'PTT software commands
            indx = cboRadio.SelectedIndex

            If indx = inYaesu Then
                Dim modelIndx As Integer
                modelIndx = cboModel.SelectedIndex
                ' Only these model indexes have PTT commands here. Any other Yaesu model forces
                ' state to False, so the button shows unkeyed.
                If modelIndx = inYaesu817 OrElse modelIndx = inYaesu847 OrElse modelIndx = inYaesu857 OrElse modelIndx = inYaesu897 Then
                    txPTTOn = {8, 8, 8, 8, 8}                                   'PTT on
                    txPTTOff = {&H88, &H88, &H88, &H88, &H88}                   'PTT off
                    If state Then
                        TxMsg(txPTTOn)
                    Else
                        TxMsg(txPTTOff)
                    End If
                ElseIf modelIndx = inYaesu100 OrElse modelIndx = inYaesu890 OrElse modelIndx = inYaesu1000 Then
                    txPTTOn = {1, 1, 1, 1, &HF}                                 'PTT on
                    txPTTOff = {0, 0, 0, 0, &HF}                                'PTT off
                    If state Then
                        TxMsg(txPTTOn)
                    Else
                        TxMsg(txPTTOff)
                    End If
                Else    'does not currently support PTT
                    state = False
                End If
            ElseIf indx = inKen OrElse indx = inElecraft Then                                                              'else use software commands
                txPTTOn = {84, 88, 59}                                          'PTT on
                txPTTOff = {82, 88, 59}                                         'PTT off
                If state Then
                    TxMsg(txPTTOn)
                Else
                    TxMsg(txPTTOff)
                End If
            ElseIf indx = inIcom Then
                ' The on and off frames differ only in the byte before the final 253. The radio
                ' address comes from inIcomAdrs.
                txPTTOn = {254, 254, inIcomAdrs, 224, 28, 0, 1, 253}
                txPTTOff = {254, 254, inIcomAdrs, 224, 28, 0, 0, 253}
                If state Then
                    TxMsg(txPTTOn)
                Else
                    TxMsg(txPTTOff)
                End If
            End If
        End If

        With btnPTT
            If state Then
                ' The countdown is in milliseconds, and integer division gives whole seconds:
                ' 30000 shows "PTT |30s| Press OFF", and 2500 shows "2s".
                .Text = "PTT |" & CStr(inPTTTimeoutCntr \ 1000) & "s| Press OFF"
                .BackColor = Color.Red
                .ForeColor = Color.White
            Else
                inPTTTimeoutCntr = 0
                .Text = "PTT"
                .BackColor = Color.LightGreen
                .ForeColor = Color.Black
            End If
        End With

    End Sub

    ''' <summary>
    ''' Checking software PTT clears hardware PTT, so at most one mode is on, although both can be
    ''' off. The busy flag ignores a re-entrant click while SetCtrlState refreshes the controls for
    ''' the current online state.
    ''' </summary>
    Private Sub mnuSoftwarePTT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSoftwarePTT.Click

        If inMnuSoftwarePTTBusy Then Exit Sub

        inMnuSoftwarePTTBusy = True
        mnuSoftwarePTT.Checked = Not mnuSoftwarePTT.Checked
        mnuHardwarePTT.Checked = False
        Call SetCtrlState(boOnLine)

        inMnuSoftwarePTTBusy = False
    End Sub

    ''' <summary>
    ''' Mirror of the software PTT handler. Checking hardware PTT clears software PTT.
    ''' </summary>
    Private Sub mnuHardwarePTT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHardwarePTT.Click

        If inMnuHardwarePTTBusy Then Exit Sub

        inMnuHardwarePTTBusy = True
        mnuHardwarePTT.Checked = Not mnuHardwarePTT.Checked
        mnuSoftwarePTT.Checked = False
        Call SetCtrlState(boOnLine)

        inMnuHardwarePTTBusy = False
    End Sub

    Private Sub mnuPTTTimeout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPTTTimeout.Click
        ' inPTTTimeoutMax is in milliseconds and "/" gives a Double, so 90000 is shown as "90" and
        ' 1500 as "1.5".
        txtFreqInput.Text = Trim(Convert.ToString(inPTTTimeoutMax / 1000))
        txtKeyPadReturnType.Text = "PTTTIMEOUT"
        lblKeyPad.Text = "PTT TIMEOUT (sec)"
        EnableKeyPad()
    End Sub

    Private Sub mnuDXClstrSave2Log_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDXClstrSave2Log.Click

        Dim tmpStr As String
        ' ValueMember is blanked while the selection moves off the current line and back, then it
        ' is restored. With no line selected, the spot picked last is saved.
        tmpStr = lstLog.ValueMember
        lstLog.ValueMember = ""
        If lstLog.SelectedIndex > -1 Then
            lstLog.SelectedIndex = lstLog.SelectedIndex - 1
            lstLog.SelectedIndex = lstLog.SelectedIndex + 1
        End If
        lstLog.ValueMember = tmpStr

        ' A spot is saved only when a DX call is known. SAVEDX_1 or SAVEDX_0 records whether auto
        ' lookup was on, and auto lookup is switched off before AddEntry2Log runs.
        If Trim(stDXCall) <> "" Then
            If chkDXAutoCallLookup.Checked Then
                txtLogEditReturn.Text = "SAVEDX_1"
                chkDXAutoCallLookup.Checked = False
            Else
                txtLogEditReturn.Text = "SAVEDX_0"
            End If
            lblName.Text = "DX: " & stDXCall
            AddEntry2Log()
        End If
    End Sub

    Private Sub btnLogCallLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogCallLookup.Click
        stDXCall = txtLogEditCall.Text
        LookupDXCall()
    End Sub

    Private Sub grdLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdLog.Click
        ' Column 1 of the clicked row is taken, uppercased, as the call for later lookups and
        ' saves.
        stDXCall = UCase(Convert.ToString(grdLog.Item(grdLog.CurrentRowIndex, 1)))
    End Sub

    Private Sub btnCallLookupExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCallLookupExit.Click
        chkDXAutoCallLookup.Checked = False
        pnlCallLookUp.Visible = False
    End Sub


    Private Sub mnuCallsignLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCallsignLookup.Click
        Dim callInput As String = stDXCall

        ' The box is pre-filled with the last call. Cancel or a blank entry leaves stDXCall
        ' unchanged and skips the lookup.
        callInput = InputBox("Enter call to lookup:", "Lookup Call", callInput)
        callInput = Trim(UCase(callInput))

        If callInput <> "" Then
            stDXCall = callInput
            LookupDXCall()
        End If
    End Sub

    ''' <summary>
    ''' The log and list items of the operations menu forward to the matching log and list handlers
    ''' with the same sender and arguments.
    ''' </summary>
    Private Sub mnuLogOpAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogOpAdd.Click
        mnuLogAdd_Click(sender, e)
    End Sub

    Private Sub mnuLogOpEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogOpEdit.Click
        mnuLogEdit_Click(sender, e)
    End Sub

    Private Sub mnuLogOpDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogOpDel.Click
        mnuLogDelete_Click(sender, e)
    End Sub

    Private Sub mnuListOpAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListOpAdd.Click
        mnuListAdd_Click(sender, e)
    End Sub

    Private Sub mnuListOpEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListOpEdit.Click
        mnuListEdit_Click(sender, e)
    End Sub

    Private Sub mnuListOpDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListOpDel.Click
        mnuListDel_Click(sender, e)
    End Sub

    Private Sub mnuListOpToggleSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListOpToggleSel.Click
        mnuListToggleSel_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Each log-edit field hides the keypad on focus and selects its whole text, so typing replaces
    ''' the old value.
    ''' </summary>
    Private Sub txtLogEditOper_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditOper.GotFocus
        DisableKeyPad()
        txtLogEditOper.SelectAll()
    End Sub


    Private Sub txtLogEditCntstID_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditCntstID.GotFocus
        DisableKeyPad()
        txtLogEditCntstID.SelectAll()
    End Sub

    Private Sub txtLogEditSTX_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditSTX.GotFocus
        DisableKeyPad()
        txtLogEditSTX.SelectAll()
    End Sub

    Private Sub txtLogEditSRX_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditSRX.GotFocus
        DisableKeyPad()
        txtLogEditSRX.SelectAll()
    End Sub

    Private Sub txtLogEditTag1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditTag1.GotFocus
        DisableKeyPad()
        txtLogEditTag1.SelectAll()
    End Sub

    Private Sub txtLogEditTag2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditTag2.GotFocus
        DisableKeyPad()
        txtLogEditTag2.SelectAll()
    End Sub

    Private Sub txtLogEditTag3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditTag3.GotFocus
        DisableKeyPad()
        txtLogEditTag3.SelectAll()
    End Sub

    Private Sub txtLogEditTag4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditTag4.GotFocus
        DisableKeyPad()
        txtLogEditTag4.SelectAll()
    End Sub

    Private Sub txtLogEditResult1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditResult1.GotFocus
        DisableKeyPad()
        txtLogEditResult1.SelectAll()
    End Sub

    Private Sub txtLogEditResult2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditResult2.GotFocus
        DisableKeyPad()
        txtLogEditResult2.SelectAll()
    End Sub

    Private Sub txtLogEditResult3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditResult3.GotFocus
        DisableKeyPad()
        txtLogEditResult3.SelectAll()
    End Sub

    Private Sub txtLogEditResult4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditResult4.GotFocus
        DisableKeyPad()
        txtLogEditResult4.SelectAll()
    End Sub

    ''' <summary>
    ''' inScopeCntr is the sweep position, where 120 is the center column. lgScopeCenterFreq holds
    ''' the center as the digit value produced by UnformatFreq. arScope holds one bar height per
    ''' pixel column, and the paint handler reads indexes 10 to 230.
    ''' </summary>
    Dim inScopeCntr As Integer
    Dim inScopeSamples As Integer
    Dim inScopeBusy As Boolean
    Dim lgScopeCenterFreq As Long
    Dim arScope As New ArrayList

    ''' <summary>
    ''' Only acts in scope scan mode and not while already busy. When a scan starts, it records the
    ''' center, resets the sweep to column 120 and shows the panel over btnPlayWav; UI errors there
    ''' are ignored. When scanning has stopped and the panel is still up, it retunes the radio to
    ''' the center, restores the name, and moves the panel to x=700 and hides it. The bars are
    ''' cleared in every case that gets past the guards.
    ''' </summary>
    Private Sub SetScope()
        Dim freqString As String
        Dim i As Integer

        If inScopeBusy Then Exit Sub
        If cboScanType.SelectedIndex <> inScanScope Then Exit Sub

        inScopeBusy = True

        If inScanning <> 0 Then
            inScopeCntr = 120
            freqString = txtFreq.Text
            UnformatFreq(freqString)
            lgScopeCenterFreq = Convert.ToInt64(freqString)
            Try
                With pnlScope
                    .Visible = True
                    .Left = btnPlayWav.Left - 15
                    .Top = btnPlayWav.Top - 15
                    .BringToFront()
                End With
                With btnCtrlScan
                    .Text = "SCOPE"
                    .BackColor = Color.Red
                    .ForeColor = Color.White
                End With
            Catch
            End Try
        ElseIf pnlScope.Visible Then
            freqString = Convert.ToString(lgScopeCenterFreq)
            ' Values shorter than 7 characters get a leading "." before FormatFreq. For example,
            ' 145000 becomes ".145000".
            If freqString.Length < 7 Then freqString = "." & freqString
            Call FormatFreq(freqString)
            Call TxFreq(freqString)
            lblName.Text = stDefaultName

            With pnlScope
                .Left = 700
                .Hide()
            End With
        End If


        For i = 0 To arScope.Count - 1
            arScope.Item(i) = 0
        Next
        inScopeBusy = False

    End Sub

    ''' <summary>
    ''' Retunes the radio to the frequency for the current sweep column: (inScopeCntr − 120) \
    ''' factor steps of the selected step size. For example, with step index 2 (1000) unzoomed,
    ''' factor is 3, and inScopeCntr 150 gives 10 steps, which is +10000. Zoomed, factor is 9, which
    ''' gives 3 steps, or +3000. Integer division truncates toward zero, so 118 with factor 3 gives
    ''' 0.
    ''' </summary>
    Private Sub TxScopeFreq()
        Dim offsetFreqStr As String
        Dim freqChange As Long
        Dim offsetFreq As Long
        Dim scopeOffset, factor As Integer


        CalcScopeOffsetFreq(offsetFreq)

        If btnZoom.Text = "z" Then
            factor = cboSliderRes.SelectedIndex * 4 + 1
        Else
            factor = cboSliderRes.SelectedIndex + 1
        End If

        scopeOffset = (inScopeCntr - 120) \ factor
        freqChange = offsetFreq * scopeOffset
        offsetFreqStr = Convert.ToString(lgScopeCenterFreq + freqChange)
        If offsetFreqStr.Length < 7 Then offsetFreqStr = "." & offsetFreqStr
        FormatFreq(offsetFreqStr)
        lblName.Text = "Scope: " & Trim(offsetFreqStr)
        TxFreq(offsetFreqStr)

    End Sub

    ''' <summary>
    ''' Maps the resolution index 0–18 to a step size. Any other index, such as −1 when nothing is
    ''' selected, leaves offsetFreq unchanged, and both callers pass a fresh local that starts at 0.
    ''' </summary>
    Private Sub CalcScopeOffsetFreq(ByRef offsetFreq As Long)

        Select Case cboSliderRes.SelectedIndex
            Case 0
                offsetFreq = 10
            Case 1
                offsetFreq = 100
            Case 2
                offsetFreq = 1000
            Case 3
                offsetFreq = 2000
            Case 4
                offsetFreq = 5000
            Case 5
                offsetFreq = 6250
            Case 6
                offsetFreq = 8330
            Case 7
                offsetFreq = 9000
            Case 8
                offsetFreq = 10000
            Case 9
                offsetFreq = 12500
            Case 10
                offsetFreq = 15000
            Case 11
                offsetFreq = 20000
            Case 12
                offsetFreq = 25000
            Case 13
                offsetFreq = 30000
            Case 14
                offsetFreq = 50000
            Case 15
                offsetFreq = 100000
            Case 16
                offsetFreq = 200000
            Case 17
                offsetFreq = 500000
            Case 18
                offsetFreq = 1000000
        End Select

    End Sub

    ''' <summary>
    ''' Only the caption and colour change here. The paint handler draws the bars red when the
    ''' caption is "^".
    ''' </summary>
    Private Sub btnScopeHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScopeHold.Click

        With btnScopeHold
            If .Text = "-" Then
                .Text = "^"
                .BackColor = Color.Red
            Else
                .Text = "-"
                .BackColor = Color.LightGreen
            End If
        End With

    End Sub

    ''' <summary>
    ''' Moves the center by the clicked column's distance from column 120, measured in frequency
    ''' steps. For example, a click at x=150 with step index 1 (100) unzoomed gives factor 2, so 30
    ''' \ 2 = 15 steps, or +1500. The bars are then shifted by the pixel distance, and the radio is
    ''' retuned to the new center.
    ''' </summary>
    Private Sub picScope_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picScope.Click
        Dim tmpStr As String
        Dim offsetFreq As Long
        Dim scopeOffset As Integer
        Dim j As Integer
        Dim freqChange As Long
        Dim mouseXPos As Integer
        Dim factor As Integer


        CalcScopeOffsetFreq(offsetFreq)

        ' MousePosition is in screen coordinates. The click offset is measured from column 120.
        mouseXPos = picScope.PointToClient(MousePosition).X - 120

        If btnZoom.Text = "z" Then
            factor = cboSliderRes.SelectedIndex * 4 + 1
        Else
            factor = cboSliderRes.SelectedIndex + 1
        End If

        scopeOffset = mouseXPos \ factor
        freqChange = offsetFreq * scopeOffset

        lgScopeCenterFreq = lgScopeCenterFreq + freqChange
        tmpStr = Convert.ToString(lgScopeCenterFreq)

        Call FormatFreq(tmpStr)
        txtFreq.Text = tmpStr

        ' Copying goes ascending when the source lies to the right and descending when it lies to
        ' the left, so no source column is overwritten before it is read. A source outside 1 to
        ' Count−2 gives a zero bar.
        If mouseXPos >= 0 Then                  'shift scope to left
            For j = 13 To 229
                If j + mouseXPos > 0 And j + mouseXPos < arScope.Count - 1 Then
                    arScope.Item(j) = arScope.Item(j + mouseXPos)
                Else
                    arScope.Item(j) = 0
                End If
            Next
        Else                                    'shift scope to right
            For j = 230 To 10 Step -1
                If j + mouseXPos > 0 And j + mouseXPos < arScope.Count - 1 Then
                    arScope.Item(j) = arScope.Item(j + mouseXPos)
                Else
                    arScope.Item(j) = 0
                End If
            Next
        End If

        ' Any bar above 15 is cleared after the shift.
        For j = 0 To arScope.Count - 1                    'reset bar tops
            If Convert.ToInt32(arScope.Item(j)) > 15 Then
                arScope.Item(j) = 0
            End If
        Next
        inScopeCntr = 120
        Call TxScopeFreq()
        inScanning = inScanPause \ 2

    End Sub

    ''' <summary>
    ''' Each column from 10 to 230 is a vertical line rising from y=64 by 4 pixels per unit, so 15
    ''' gives a 60-pixel bar. arScope must hold at least 231 entries. The pen is disposed after
    ''' drawing.
    ''' </summary>
    Private Sub picScope_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picScope.Paint
        Dim j, barHt As Integer
        Dim barColor As System.Drawing.Color
        Dim scopePen As Pen

        If btnScopeHold.Text = "^" Then
            barColor = Color.Red
        Else
            barColor = Color.Blue
        End If

        scopePen = New Pen(barColor)
        For j = 10 To 230
            barHt = Convert.ToInt32(arScope.Item(j)) * 4
            e.Graphics.DrawLine(scopePen, j, 64, j, 64 - barHt)
        Next

        scopePen.Dispose()

    End Sub

    ''' <summary>
    ''' Acts only while a scope scan is running. freq is ByRef, and UnformatFreq rewrites it, so the
    ''' caller's string comes back unformatted after it has been shown in txtFreqScroll and txtFreq.
    ''' </summary>
    Sub ResetScope(ByRef freq As String)
        Dim i As Integer

        If inScanning <> 0 And cboScanType.SelectedIndex = inScanScope Then
            For i = 0 To arScope.Count - 1
                arScope.Item(i) = 0
            Next
            txtFreqScroll.Text = freq
            txtFreqScroll.Visible = True
            txtFreq.Text = freq
            UnformatFreq(freq)
            lgScopeCenterFreq = Convert.ToInt64(freq)
            inScopeCntr = 120
        End If
    End Sub

    Private Sub btnZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom.Click
        Dim str1 As String

        ' "*" is normal and "z" is zoomed. Zoom raises the pixels per step from index+1 to
        ' index×4+1, so the bars are cleared through ResetScope because they no longer match the
        ' scale.
        If btnZoom.Text = "*" Then
            btnZoom.BackColor = Color.Red
            btnZoom.Text = "z"
        Else
            btnZoom.Text = "*"
            btnZoom.BackColor = Color.LightBlue
        End If
        str1 = Convert.ToString(lgScopeCenterFreq)
        Call FormatFreq(str1)
        ResetScope(str1)
    End Sub

    Private Sub cboDXClstrTxData_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDXClstrTxData.TextChanged
        ' Keeps the textbox in step with whatever is typed or picked in the combo.
        txtDXClstrTxData.Text = cboDXClstrTxData.Text
    End Sub


    ''' <summary>
    ''' Each show item toggles its own check, and SetDisplayWindows then lays out the panels again
    ''' from all three checks.
    ''' </summary>
    Private Sub mnuShowList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowList.Click
        mnuShowList.Checked = Not mnuShowList.Checked
        Call SetDisplayWindows()
    End Sub

    Private Sub mnuShowLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowLog.Click
        mnuShowLog.Checked = Not mnuShowLog.Checked
        Call SetDisplayWindows()
    End Sub

    Private Sub mnuShowDx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowDX.Click
        mnuShowDX.Checked = Not mnuShowDX.Checked
        Call SetDisplayWindows()
    End Sub


End Class
