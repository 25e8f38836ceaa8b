' Keeps the form's tuning controls and the connected radio in step. SelectBand maps a frequency to
' a band index that addresses the parallel lists built by SetBandRange (band names, low edges,
' spans and default VFO frequencies) and places the coarse slider. ProcessFreqChange pauses
' polling, sends the frequency with TxFreq and restarts polling. Mode changes run both ways:
' cboMode_SelectedIndexChanged turns a combo index into a radio-specific mode byte for SetMode,
' and SetCBOMode turns a byte back into a combo index. cboBand.ValueMember is shared as a flag:
' code that changes combos itself sets it non-empty so cboMode_SelectedIndexChanged does not
' resend, then clears it. SetBandRange must have filled bandLow and bandSpan before SelectBand
' indexes them.
Option Strict Off
Option Explicit On

Imports System.IO.Ports
Imports System.Math
Imports Microsoft.VisualBasic.DateAndTime
Imports SerialNET
Imports System.Threading
Imports CTR_PC.SoundMod

Partial Public Class CTR
	Inherits System.Windows.Forms.Form
    ' FINDS BAND BASED ON FREQ
    Private Sub SelectBand(ByVal freq As String)
        ' Marks the band combo as being updated by code; the flag is cleared again at the end of
        ' this method.
        cboBand.ValueMember = "AUTO"
        Dim vOldFreq As String
        Dim vCoarseValue As Integer
        Dim vFreq As Long
        Dim vNewBand As Integer
        ' The text as passed in is kept for the band-spread comparison further down, before
        ' UnformatFreq works on freq.
        vOldFreq = freq
        UnformatFreq(freq)

        ' Convert.ToInt64 throws on text that is not a plain integer, so the value reaching here
        ' must already be digits only.
        vFreq = Convert.ToInt64(freq)
        ' The first matching Case wins, so the named bands come before the broad general ranges.
        ' For example, 14060000 falls in both 20 m (14000000 to 14349990) and Gen1 (100000 to
        ' 14999990), and it gets band 9. Likewise 1250000000 gets band 19 rather than 34. Any
        ' value in no range, such as 50000 or 1300000000, keeps the previous band.
        Select Case vFreq
            Case 0
                ' Zero keeps whatever band was selected last.
                vNewBand = inOldBand
            Case 500000 To 1799990
                vNewBand = 3
            Case 1800000 To 1999990
                vNewBand = 4
            Case 3500000 To 3999990
                vNewBand = 5
            Case 5330500 To 5403500
                vNewBand = 6
            Case 7000000 To 7299990
                vNewBand = 7
            Case 10100000 To 10149990
                vNewBand = 8
            Case 14000000 To 14349990
                vNewBand = 9
            Case 18068000 To 18167990
                vNewBand = 10
            Case 21000000 To 21449990
                vNewBand = 11
            Case 24890000 To 24989990
                vNewBand = 12
            Case 28000000 To 29699990
                vNewBand = 13
            Case 50000000 To 53999990
                vNewBand = 14
            Case 144000000 To 147999990
                vNewBand = 15
            Case 219000000 To 224999990
                vNewBand = 16
            Case 420000000 To 449999990
                vNewBand = 17
            Case 902000000 To 927999990
                vNewBand = 18
            Case 1240000000 To 1299999990
                vNewBand = 19
            Case 76000000 To 107999990
                vNewBand = 20
            Case 108000000 To 135999990
                vNewBand = 21
            Case 136000000 To 153999990
                vNewBand = 22
            Case 154000000 To 199999990
                vNewBand = 23
            Case 100000 To 14999990
                vNewBand = 0
            Case 15000000 To 32999990
                vNewBand = 1
            Case 33000000 To 75999990
                vNewBand = 2
            Case 200000000 To 299999990
                vNewBand = 24
            Case 300000000 To 399999990
                vNewBand = 25
            Case 400000000 To 499999990
                vNewBand = 26
            Case 500000000 To 599999990
                vNewBand = 27
            Case 600000000 To 699999990
                vNewBand = 28
            Case 700000000 To 799999990
                vNewBand = 29
            Case 800000000 To 899999990
                vNewBand = 30
            Case 900000000 To 999999990
                vNewBand = 31
            Case 1000000000 To 1099999990
                vNewBand = 32
            Case 1100000000 To 1199999990
                vNewBand = 33
            Case 1200000000 To 1299999990
                vNewBand = 34
            Case Else
                vNewBand = inOldBand
        End Select

        ' Moving to a different band always turns band spread off, so the slider below is rebuilt
        ' for the whole band.
        If inOldBand <> vNewBand Then
            chkBandSpread.Checked = False
        End If

        'SET SLIDER TO BAND
        If UCase(btnLock.Text) = "LOCK" Then
            If chkBandSpread.Checked = False Then
                ' The span is divided into slider steps, plus 9. With LargeChange 10 the highest
                ' value a user can reach on a scrollbar is Maximum minus 9. For 20 m at a
                ' resolution of 1000 this gives 349990 \ 1000 + 9 = 358, and the reachable top is
                ' 349, which is the band's last step.
                hscCoarse.Maximum = Convert.ToInt32(bandSpan(vNewBand)) \ inSliderRes + 9
                hscCoarse.Minimum = 0
                hscCoarse.SmallChange = 1
                hscCoarse.LargeChange = 10
                ' Slider position is the offset from the band's low edge in slider steps, e.g.
                ' (14060000 - 14000000) \ 1000 = 60. A frequency that kept the old band (zero, or
                ' through Case Else) can lie outside it, off the slider's 0 to Maximum: the slider
                ' then stays where it is, as assigning Value would throw.
                vCoarseValue = Convert.ToInt32((vFreq - Convert.ToInt64(bandLow(vNewBand))) \ inSliderRes)
                If vCoarseValue >= 0 And vCoarseValue <= hscCoarse.Maximum Then hscCoarse.Value = vCoarseValue

                ' The two button colours swap according to which VFO the button text names, and
                ' the frequency boxes copy them below.
                Select Case btnVFO.Text
                    Case "VFO-A"
                        btnVFO.BackColor = Color.LemonChiffon     ' keep these 2 lines untill you leave the button set as they were set before you touched it.
                        btnAB.BackColor = Color.PaleTurquoise
                    Case "VFO-B"
                        btnVFO.BackColor = Color.PaleTurquoise
                        btnAB.BackColor = Color.LemonChiffon
                End Select
            Else
                'IN BAND SPREAD
                hscCoarse.Maximum = inSliderRes * 20
                ' The slider is re-centred (10000 in that example) only when the frequency text
                ' equals the band-spread checkbox text. Otherwise it keeps its position.
                If vOldFreq = chkBandSpread.Text Then
                    hscCoarse.Value = (inSliderRes * 20) \ 2
                End If
                ' Green marks band spread, and the frequency boxes pick it up through the next
                ' three lines.
                btnVFO.BackColor = Color.PaleGreen
            End If
        End If

        txtFreq.BackColor = btnVFO.BackColor
        txtFreqScroll.BackColor = btnVFO.BackColor
        txtFreqInput.BackColor = btnVFO.BackColor

        'SET THE BAND COMBO
        If Convert.ToInt32(cboBand.Tag) <> vNewBand Then
            cboBand.SelectedIndex = vNewBand
            cboBand.Tag = Convert.ToString(vNewBand)
        End If

        ' inOldBand is the fallback used by the zero and Case Else branches on the next call.
        oldBand = cboBand.Text
        inOldBand = vNewBand
        cboBand.ValueMember = ""
    End Sub

    ' PROCESSES A NEW VFO FREQUENCY
    Private Sub ProcessFreqChange(ByVal freq As String)
        ' Nothing happens while the radio is offline.
        If boOnLine = True Then
            ' The timeout and poll timers are stopped so that no poll reply is mixed with the
            ' frequency command sent below.
            tmrTimeout.Enabled = False
            If tmrPoll.Enabled = False Then
                DisablePolling()
            End If
            tmrPoll.Enabled = False

            ' The scroll box is laid exactly over txtFreq and enabled.
            ' cboMode_SelectedIndexChanged reads its frequency from this box whenever it is
            ' enabled.
            With txtFreqScroll
                .Top = txtFreq.Top
                .Left = txtFreq.Left
                .Visible = True
                .Enabled = True
            End With

            FormatFreq(freq)
            ' Memory label and name go back to their defaults because the new frequency was tuned
            ' directly.
            lblMem.Text = ""
            lblName.Text = stDefaultName
            ' The scan note is kept only while the scan type is the range scan.
            If cboScanType.SelectedIndex <> inScanRange Then
                SetScanNote(" ")
            End If

            ' While set, the flag makes cboMode_SelectedIndexChanged ignore any mode combo change
            ' that TxFreq causes.
            cboBand.ValueMember = "ProcessFreqChange"
            txtFreqScroll.Text = freq
            DisablePolling()
            TxFreq(freq)
            cboBand.ValueMember = ""
            ' Polling resumes only after the frequency has been sent and the flag cleared.
            tmrPoll.Enabled = True
        End If
    End Sub

    ' PROCESSES CBO FREQUENCY HISTORY
    Private Sub ChkCBOHistory(ByVal freq As String)
        Dim i As Integer
        Dim vFreq(18) As String

        ' The band plan check and spoken announcement run only when the frequency differs from the
        ' last one seen here and auto-announce is on. thOldFreq is updated even when they are
        ' skipped.
        If (freq <> thOldFreq) And mnuAutoAnnounce.Checked = True Then
            ChkBandPlan(freq)
            PlayFreqMode()
        End If
        thOldFreq = freq

        'LOAD CBO LIST FROM REGISTER
        For i = 0 To cboHistory.Items.Count - 1
            ' This is a substring match, so any entry that contains freq anywhere counts as
            ' already present and the list is left unchanged.
            If InStr(Convert.ToString(cboHistory.Items(i)), freq) > 0 Then
                Return
            End If
        Next

        ' Up to 19 existing entries are saved (indices 0 to 18). Reading past the last item
        ' throws, which ends the copy early.
        For i = 0 To UBound(vFreq)
            Try
                vFreq(i) = Convert.ToString(cboHistory.Items(i))
            Catch
                Exit For
            End Try
        Next

        ' The list is rebuilt with the new frequency and current mode on top and the saved entries
        ' after it. It therefore never exceeds 20 entries, and the oldest one falls off.
        cboHistory.Items.Clear()
        cboHistory.Items.Add(freq & "     " & cboMode.Text)
        For i = 0 To UBound(vFreq)
            ' Array slots that were never filled are Nothing, which VB compares equal to "", so
            ' the loop stops at the first gap.
            If vFreq(i) = "" Then Exit For
            cboHistory.Items.Add(vFreq(i))
        Next
        cboHistory.Visible = True

    End Sub

    ' SET SCROLL FREQ USING FAST WHEEL
    Private Sub txtFreqScroll_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFreqScroll.GotFocus
        ' The scroll box behaves exactly like the main frequency box when focused.
        txtFreq_GotFocus(sender, e)
    End Sub


    ' SCROLLS VFO FREQUENCY
    Private Sub vsc10_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc10.ValueChanged
        ' Each step scrollbar acts as a pair of arrow buttons. A value of -1 (up) steps the
        ' frequency up by 10 and 1 (down) steps it down. Other values are ignored.
        If boOnLine = True Then
            Select Case vsc10.Value
                Case -1
                    ProcessFreqStep(10)
                Case 1
                    ProcessFreqStep(-10)
            End Select
        End If
        ' Resetting to 0 re-raises ValueChanged. That nested call matches no Case, so it only sets
        ' 0 again and the next click registers as -1 or 1.
        vsc10.Value = 0
    End Sub
    ''' <summary>
    ''' Same pattern with steps of 100.
    ''' </summary>
    Private Sub vsc100_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc100.ValueChanged
        If boOnLine = True Then
            Select Case vsc100.Value
                Case -1
                    ProcessFreqStep(100)
                Case 1
                    ProcessFreqStep(-100)
            End Select
        End If
        vsc100.Value = 0
    End Sub
    ''' <summary>
    ''' Same pattern with steps of 1000.
    ''' </summary>
    Private Sub vsc1000_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc1000.ValueChanged
        If boOnLine = True Then
            Select Case vsc1000.Value
                Case -1
                    ProcessFreqStep(1000)
                Case 1
                    ProcessFreqStep(-1000)
            End Select
        End If
        vsc1000.Value = 0
    End Sub
    ''' <summary>
    ''' Same pattern with steps of 10000.
    ''' </summary>
    Private Sub vsc10k_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc10k.ValueChanged
        If boOnLine = True Then
            Select Case vsc10k.Value
                Case -1
                    ProcessFreqStep(10000)
                Case 1
                    ProcessFreqStep(-10000)
            End Select
        End If
        vsc10k.Value = 0
    End Sub
    ''' <summary>
    ''' Same pattern with steps of 100000.
    ''' </summary>
    Private Sub vsc100k_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc100k.ValueChanged
        If boOnLine = True Then
            Select Case vsc100k.Value
                Case -1
                    ProcessFreqStep(100000)
                Case 1
                    ProcessFreqStep(-100000)
            End Select
        End If
        vsc100k.Value = 0
    End Sub
    ''' <summary>
    ''' Same pattern with steps of 1000000.
    ''' </summary>
    Private Sub vsc1m_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc1m.ValueChanged
        If boOnLine = True Then
            Select Case vsc1m.Value
                Case -1
                    ProcessFreqStep(1000000)
                Case 1
                    ProcessFreqStep(-1000000)
            End Select
        End If
        vsc1m.Value = 0
    End Sub

    ' PROCESSES VFO CHANGE BY BANDSCROLL
    Private Sub vscBand_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vscBand.ValueChanged
        ' Up and down step through the band list and wrap at both ends. Up from the last band goes
        ' to index 0, and down from 0 goes to the last band.
        If boOnLine = True Then
            Select Case vscBand.Value
                Case -1
                    ' UP ARROW
                    If cboBand.SelectedIndex < cboBand.Items.Count - 1 Then
                        cboBand.SelectedIndex += 1
                    Else
                        cboBand.SelectedIndex = 0
                    End If
                Case 1
                    ' DOWN ARROW
                    If cboBand.SelectedIndex > 0 Then
                        cboBand.SelectedIndex -= 1
                    Else
                        cboBand.SelectedIndex = cboBand.Items.Count - 1
                    End If
            End Select
            ' The Tag is kept equal to the shown band so that SelectBand's change test sees this
            ' band as current.
            cboBand.Tag = cboBand.SelectedIndex
        End If
        vscBand.Value = 0
    End Sub


    ' SETS RADIO MODE
    Private Sub cboMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMode.SelectedIndexChanged
        Dim vMode As Byte
        Dim vFreq As String

        ' TRAP FOR THE BAND COMBO LOADING VALUE
        If cboBand.ValueMember = "" And boOnLine = True Then
            Select Case cboRadio.SelectedIndex
                Case inYaesu
                    Select Case cboModel.SelectedIndex
                        Case inYaesu100, inYaesu757, inYaesu890
                            ' The older Yaesu models use the combo index itself as the mode byte.
                            vMode = Convert.ToByte(cboMode.SelectedIndex)
                        Case inYaesu817, inYaesu857, inYaesu897
                            Select Case cboMode.SelectedIndex
                                ' For these models, indices 0 to 4 map directly and indices 5 to 7
                                ' become the byte values 8, A and C in hex.
                                Case 0 To 4
                                    vMode = Convert.ToByte(cboMode.SelectedIndex)
                                Case 5
                                    vMode = &H8
                                Case 6
                                    vMode = &HA
                                Case 7
                                    vMode = &HC
                            End Select
                        Case inYaesu847
                            Select Case cboMode.SelectedIndex
                                ' On this model the combo alternates between plain bytes and bytes
                                ' with the high bit set. For example, index 3 becomes &H82 and
                                ' index 4 becomes &H3. SetCBOMode reverses the same table.
                                Case 0 To 2
                                    vMode = Convert.ToByte(cboMode.SelectedIndex)
                                Case 3
                                    vMode = &H82
                                Case 4
                                    vMode = &H3
                                Case 5
                                    vMode = &H83
                                Case 6
                                    vMode = &H4
                                Case 7
                                    vMode = &H84
                                Case 8
                                    vMode = &H8
                                Case 9
                                    vMode = &H88
                            End Select
                        Case inYaesu1000
                            Select Case cboMode.SelectedIndex
                                Case 0 To 6
                                    vMode = Convert.ToByte(cboMode.SelectedIndex)
                                ' Indices 7 to 10 skip byte 7, so index 7 sends 8.
                                Case 7 To 10
                                    vMode = Convert.ToByte(cboMode.SelectedIndex + 1)
                            End Select
                    End Select
                Case inKen, inElecraft
                    ' These radios take an ASCII digit. Index 0 gives 49 ("1"), index 4 gives 52
                    ' ("4") and index 7 gives 56 ("8"). Index 3 is sent as &H37 ("7"). If no case
                    ' matches, vMode stays 0.
                    Select Case cboMode.SelectedIndex
                        Case 0 To 2
                            vMode = Convert.ToByte(49 + cboMode.SelectedIndex)
                        Case 7 To 8
                            vMode = Convert.ToByte(49 + cboMode.SelectedIndex)
                        Case 4 To 6
                            vMode = Convert.ToByte(48 + cboMode.SelectedIndex)
                        Case 3
                            vMode = &H37
                    End Select
                Case inIcom
                    vMode = Convert.ToByte(cboMode.SelectedIndex)
            End Select

            ' The frequency is taken from the scroll box while it is in use, otherwise from the
            ' main box.
            If txtFreqScroll.Enabled = True Then
                vFreq = txtFreqScroll.Text
            Else
                vFreq = txtFreq.Text
            End If

            Format(vFreq, "")

            ' The mode goes out first and then the frequency is sent again. The history timer is
            ' then restarted and polling re-enabled.
            SetMode(vMode, vFreq)
            TxFreq(vFreq)
            inHistoryTimer = inMaxHistoryTimer
            EnableTmrPoll()
        End If
    End Sub

    ' SETS THE RADIO MODE
    Private Sub SetMode(ByVal mode As Byte, ByVal freq As String)
        Dim vMHz As String
        ' Static keeps the flag between calls. A call arriving while another is still running
        ' returns at once.
        Static swBusy As Boolean
        Dim vMsg As Byte(), amsg As Byte()
        Dim yMsg As Byte()

        ' Yaesu command: four parameter bytes followed by a command byte. Every parameter byte is
        ' set to the mode below. The trailing 7 stays for the 817, 857 and 897.
        yMsg = New Byte() {0, 0, 0, 0, 7}
        ' The third byte (the "0") is replaced by the ASCII mode digit. For example, mode 50 sends
        ' "MD2;".
        amsg = New Byte() {77, 68, 48, &H3B}  '"MD0;"
        ' The radio address goes in byte 2 and the mode in byte 5.
        vMsg = New Byte() {254, 254, inIcomAdrs, &HE0, 6, 0, 253}

        If swBusy = True Then Exit Sub
        swBusy = True

        If boOnLine = True Then
            DisablePolling()

            'EXCLUDE 76.00 - 108.00
            '*** NOTE**** YAESU DOES NOT TUNE PAST 75.95
            Try
                ' vMHz is the whole MHz part. With no "." Mid gets a negative length and throws,
                ' vMHz stays Nothing and converts to 0, so the mode is still sent.
                vMHz = Trim(Mid(freq, 1, InStr(freq, ".") - 1))
            Catch
            End Try

            ' Frequencies whose whole-MHz part is above 75.9 and below 108 send no mode, and the
            ' combo is not updated. For example, "88.5" gives vMHz "88" and is skipped.
            If Convert.ToSingle(vMHz) > 75.9 And Convert.ToSingle(vMHz) < 108 Then
                freq = freq
            Else
                ' The mode combo is brought in line with the byte before it is sent.
                SetCBOMode(mode)
                Select Case cboRadio.SelectedIndex
                    Case inYaesu
                        Select Case cboModel.SelectedIndex
                            Case inYaesu100, inYaesu757, inYaesu890, inYaesu1000
                                yMsg(0) = mode
                                yMsg(1) = mode
                                yMsg(2) = mode
                                yMsg(3) = mode
                                ' The older models use command byte &HC instead of the 7 set at
                                ' creation.
                                yMsg(4) = &HC
                                TxMsg(yMsg)
                                inExpectedRx = 0
                            Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                                yMsg(0) = mode
                                yMsg(1) = mode
                                yMsg(2) = mode
                                yMsg(3) = mode
                                Select Case cboModel.SelectedIndex
                                    Case inYaesu847
                                        ' On the 847 the VFO mode combo picks the command byte: 7,
                                        ' 17 or 27 in hex for indices 0, 1 and 2.
                                        Select Case cboVFOMode.SelectedIndex
                                            Case 0
                                                yMsg(4) = &H7

                                            Case 1
                                                yMsg(4) = &H17

                                            Case 2
                                                yMsg(4) = &H27

                                        End Select
                                End Select
                                TxMsg(yMsg)
                                inExpectedRx = 0
                        End Select
                    Case inKen, inElecraft
                        amsg(2) = mode
                        TxMsg(amsg)
                        inExpectedRx = 0
                    Case inIcom
                        vMsg(5) = mode
                        TxMsg(vMsg)
                        ' Only the Icom branch waits for a reply, of 8 bytes, handled as type
                        ' "FREQ". The other radios send without expecting a response.
                        inExpectedRx = 8
                        stRxType = "FREQ"
                        Wait4Rx()
                End Select
            End If
        End If
        swBusy = False
    End Sub


    ' SETS BAND RANGES AND DECIMAL FORMATS
    Private Sub SetBandRange()
        ' Builds the band tables. The index of each entry is the band number that SelectBand
        ' returns, so the combo items, bandLow, bandSpan and both VFO lists must stay in the same
        ' order and the same length.
        Dim i As Integer
        Dim vCBO As ComboBox.ObjectCollection
        Dim vBandLow As ArrayList
        Dim vBandSpan As ArrayList
        Dim vVFOA As ArrayList
        Dim vVFOB As ArrayList

        ' vCBO, vBandLow, vBandSpan, vVFOA and vVFOB refer to the form's own collections. Clear
        ' and Add here change those collections, and setting the locals to Nothing afterwards only
        ' drops the local names.
        vCBO = cboBand.Items

        vCBO.Clear()
        vCBO.Add("Gen1")
        vCBO.Add("Gen2")
        vCBO.Add("Gen3")
        vCBO.Add("AM")
        vCBO.Add("160 m")
        vCBO.Add("80 m")
        vCBO.Add("60 m")
        vCBO.Add("40 m")
        vCBO.Add("30 m")
        vCBO.Add("20 m")
        vCBO.Add("17 m")
        vCBO.Add("15 m")
        vCBO.Add("12 m")
        vCBO.Add("10 m")
        vCBO.Add("6 m")
        vCBO.Add("2 m")
        vCBO.Add("1.2 m")
        vCBO.Add("70 cm")
        vCBO.Add("33 cm")
        vCBO.Add("23 cm")
        vCBO.Add("WBFM")
        vCBO.Add("VHF1")
        vCBO.Add("VHF2")
        vCBO.Add("VHF3")
        vCBO.Add("200")
        vCBO.Add("300")
        vCBO.Add("400")
        vCBO.Add("500")
        vCBO.Add("600")
        vCBO.Add("700")
        vCBO.Add("800")
        vCBO.Add("900")
        vCBO.Add("1000")
        vCBO.Add("1100")
        vCBO.Add("1200")
        vCBO = Nothing

        vBandLow = bandLow
        vBandLow.Clear()
        ' These low edges match the starting values of SelectBand's Case ranges. For example,
        ' index 9 holds 14000000 for "20 m".
        vBandLow.Add(100000)
        vBandLow.Add(15000000)
        vBandLow.Add(33000000)
        vBandLow.Add(500000)
        vBandLow.Add(1800000)
        vBandLow.Add(3500000)
        vBandLow.Add(5330500)
        vBandLow.Add(7000000)
        vBandLow.Add(10100000)
        vBandLow.Add(14000000)
        vBandLow.Add(18068000)
        vBandLow.Add(21000000)
        vBandLow.Add(24890000)
        vBandLow.Add(28000000)
        vBandLow.Add(50000000)
        vBandLow.Add(144000000)
        vBandLow.Add(219000000)
        vBandLow.Add(420000000)
        vBandLow.Add(902000000)
        vBandLow.Add(1240000000)
        vBandLow.Add(76000000)
        vBandLow.Add(108000000)
        vBandLow.Add(136000000)
        vBandLow.Add(154000000)
        vBandLow.Add(200000000)
        vBandLow.Add(300000000)
        vBandLow.Add(400000000)
        vBandLow.Add(500000000)
        vBandLow.Add(600000000)
        vBandLow.Add(700000000)
        vBandLow.Add(800000000)
        vBandLow.Add(900000000)
        vBandLow.Add(1000000000)
        vBandLow.Add(1100000000)
        vBandLow.Add(1200000000)
        vBandLow = Nothing


        vBandSpan = bandSpan
        vBandSpan.Clear()
        ' For most bands the span is SelectBand's upper limit minus the low edge. For 20 m this is
        ' 14349990 - 14000000 = 349990. SelectBand divides the span by the slider resolution to
        ' size the slider.
        vBandSpan.Add(14899990)
        vBandSpan.Add(17999990)
        vBandSpan.Add(42999990)
        vBandSpan.Add(1299990)
        vBandSpan.Add(199990)
        vBandSpan.Add(499990)
        vBandSpan.Add(72990)
        vBandSpan.Add(299990)
        vBandSpan.Add(49990)
        vBandSpan.Add(349990)
        vBandSpan.Add(99990)
        vBandSpan.Add(449990)
        vBandSpan.Add(99990)
        vBandSpan.Add(1699990)
        vBandSpan.Add(3999990)
        vBandSpan.Add(3999990)
        vBandSpan.Add(5999990)
        vBandSpan.Add(29999990)
        vBandSpan.Add(25999990)
        vBandSpan.Add(59999990)
        vBandSpan.Add(31999990)
        vBandSpan.Add(27999990)
        vBandSpan.Add(17999990)
        vBandSpan.Add(45999990)
        vBandSpan.Add(99999990)
        vBandSpan.Add(99999990)
        vBandSpan.Add(99999990)
        vBandSpan.Add(99999990)
        vBandSpan.Add(99999990)
        vBandSpan.Add(99999990)
        vBandSpan.Add(99999990)
        vBandSpan.Add(99999990)
        vBandSpan.Add(99999990)
        vBandSpan.Add(99999990)
        vBandSpan.Add(99999990)
        vBandSpan = Nothing

        vVFOA = vfoFreqA
        vVFOA.Clear()
        ' These are the starting VFO frequencies for each band, for example 14060000 for 20 m.
        vVFOA.Add(5000000)
        vVFOA.Add(20000000)
        vVFOA.Add(45000000)
        vVFOA.Add(510000)
        vVFOA.Add(1810000)
        vVFOA.Add(3510000)
        vVFOA.Add(5330500)
        vVFOA.Add(7040000)
        vVFOA.Add(10110000)
        vVFOA.Add(14060000)
        vVFOA.Add(18069000)
        vVFOA.Add(21010000)
        vVFOA.Add(24900000)
        vVFOA.Add(28010000)
        vVFOA.Add(50010000)
        vVFOA.Add(144010000)
        vVFOA.Add(220000000)
        vVFOA.Add(420010000)
        vVFOA.Add(903000000)
        vVFOA.Add(1248000000)
        vVFOA.Add(76010000)
        vVFOA.Add(108010000)
        vVFOA.Add(136010000)
        vVFOA.Add(154010000)
        vVFOA.Add(200010000)
        vVFOA.Add(300010000)
        vVFOA.Add(400010000)
        vVFOA.Add(500010000)
        vVFOA.Add(600010000)
        vVFOA.Add(700010000)
        vVFOA.Add(800010000)
        vVFOA.Add(900010000)
        vVFOA.Add(1000010000)
        vVFOA.Add(1100010000)
        vVFOA.Add(1200010000)
        vVFOA = Nothing

        vVFOB = vfoFreqB
        vVFOB.Clear()
        ' VFO B starts with the same frequencies as VFO A.
        For i = 0 To vfoFreqA.Count - 1
            vVFOB.Add(vfoFreqA(i))
        Next
        vVFOB = Nothing
        'SET DEFAULTS
        cboBand.SelectedIndex = 0
        cboBand.Tag = cboBand.SelectedIndex
    End Sub
    ' SETS CBO
    Private Sub SetCBOMode(ByVal mode As Byte)
        Dim i As Integer

        ' This is the reverse of the mapping in cboMode_SelectedIndexChanged, turning the radio's
        ' mode byte back into a combo index. For example, Kenwood byte 55 (&H37) gives index 3 and
        ' byte 52 gives index 4. A byte that matches no case leaves index 0.
        Select Case cboRadio.SelectedIndex
            Case inYaesu
                Select Case cboModel.SelectedIndex
                    Case inYaesu100, inYaesu757, inYaesu890
                        i = mode
                    Case inYaesu817, inYaesu857, inYaesu897
                        Select Case mode
                            Case 0, 1, 2, 3, 4
                                i = mode
                            Case &H8
                                i = 5
                            Case &HA
                                i = 6
                            Case &HC
                                i = 7
                        End Select
                    Case inYaesu847
                        Select Case mode
                            Case 0, 1, 2
                                i = mode
                            Case &H82
                                i = 3
                            Case &H3
                                i = 4
                            Case &H83
                                i = 5
                            Case &H4
                                i = 6
                            Case &H84
                                i = 7
                            Case &H8
                                i = 8
                            Case &H88
                                i = 9
                        End Select
                    Case inYaesu1000
                        Select Case mode
                            Case 0 To 6
                                i = mode
                            Case 8 To 11
                                ' Bytes 8 to 11 fall back to indices 7 to 10, undoing the skipped
                                ' byte 7.
                                i = mode - 1
                        End Select

                End Select
            Case inKen, inElecraft
                Select Case mode
                    Case 49 To 51
                        i = mode - 49
                    Case 56 To 57
                        i = mode - 49
                    Case 52 To 54
                        i = mode - 48
                    Case &H37
                        i = 3
                End Select
            Case inIcom
                i = mode
        End Select

        Try
            ' The combo is only changed when the byte maps to a different index than the one
            ' recorded in cboMode.Tag.
            If Convert.ToInt32(cboMode.Tag) <> i Then
                ' Setting SelectedIndex raises cboMode_SelectedIndexChanged. Because the flag is
                ' non-empty, that handler does not send the mode back to the radio.
                cboBand.ValueMember = "SETCBOMODE"
                cboMode.SelectedIndex = i
                cboMode.Tag = Convert.ToString(i)
                ' The transmit offset is handled with True for every mode except FM. For FM the
                ' offset box is shown and False is passed.
                If cboMode.Text <> "FM" Then
                    TxOffset(True)
                Else
                    txtTxOffset.Visible = True
                    TxOffset(False)
                End If
                DelayTime(50)
            End If
        Catch
        End Try
        ' The flag is cleared outside the Try. A failed assignment, such as an index beyond the
        ' combo's items, therefore still leaves the mode handler active.
        cboBand.ValueMember = ""
    End Sub

    ' SET SLIDER RESOLUTION FACTOR AND SCOPE CENTER INDEX
    Private Sub cboSliderRes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSliderRes.SelectedIndexChanged
        ' Sets the size of one coarse slider step. SelectBand divides band spans by it, so 20 m at
        ' a resolution of 10000 gives a Maximum of 34 + 9 = 43.
        Select Case cboSliderRes.SelectedIndex
            Case 0
                inSliderRes = 10
            Case 1
                inSliderRes = 100
            Case 2
                inSliderRes = 1000
            Case 3
                inSliderRes = 2000
            Case 4
                inSliderRes = 5000
            Case 5
                inSliderRes = 6250
            Case 6
                inSliderRes = 8333
            Case 7
                inSliderRes = 9000
            Case 8
                inSliderRes = 10000
            Case 9
                inSliderRes = 12500
            Case 10
                inSliderRes = 15000
            Case 11
                inSliderRes = 20000
            Case 12
                inSliderRes = 25000
            Case 13
                inSliderRes = 30000
            Case 14
                inSliderRes = 50000
            Case 15
                inSliderRes = 100000
            Case 16
                inSliderRes = 200000
            Case 17
                inSliderRes = 500000
            Case 18
                inSliderRes = 1000000
        End Select

        ' Band spread is turned off so that SelectBand rebuilds the slider over the whole band
        ' with the new step size.
        chkBandSpread.Checked = False

        Dim vFreq As String = txtFreq.Text
        ' SelectBand is skipped when the frequency box is empty, because there is no value to
        ' place the slider.
        If vFreq.Length > 0 Then
            SelectBand(vFreq)
        End If

        'CLEAR THE SCOPE
        For i As Integer = 0 To arScope.Count - 1
            arScope(i) = 0
        Next

        inScopeCntr = 120
    End Sub


End Class
