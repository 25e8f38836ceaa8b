' Decodes the text read back from the connected radio and shows the frequency and mode it carries
' on the form. FormatRxFreq picks a parser from cboRadio and, for Yaesu, cboModel. Each parser
' cuts fixed positions of the reply into MHz, kHz, tens, ones and mode fields, and then either
' sums them as binary bytes for FormatFreq or builds a dotted 12-character string. The shared tail
' pads that string, looks it up in the memory grid for name, number and notes, writes txtFreq,
' calls SelectBand and stores frequency and mode for the active VFO in the vfoFreq and vfoMode
' arrays. A last stage maps the mode code onto cboMode and shows or hides the tone, DCS and offset
' controls. GoTo labels join the stages; several length checks jump straight to Exit_FormatFreq,
' which clears inInitialCall.
Partial Public Class CTR
	Inherits System.Windows.Forms.Form
#Region "Format Details from Rig"

	''' <summary>
	''' The labelled stages run in this order: the per-radio parsers, Read_Yaesu_Band (digit layout
	''' and numeric check), Calc_Freq (display, memory lookup, VFO storage), Calculate_Width (mode
	''' and tone controls), and Exit_FormatFreq. The binary-decoding Yaesu models and the Icom
	''' frequency reply jump past Read_Yaesu_Band to Calc_Freq, and the Icom mode reply jumps
	''' straight to Calculate_Width.
	''' </summary>
	Public Sub FormatRxFreq(ByVal tempFreq As String)
        'Takes RxData and uses it to display frequency on the form
        'Also checks if frequency in list and scans display for it

        Dim tempHz As String
        Dim tempMHz, tempkHz, tempTens, tempOnes As String
        Dim tempLetter As String
        ' Long holds the byte-weighted sum, which can pass Integer range before the calibration
        ' divide.
        Dim newHz As Long
        Dim tempNum As Integer
        Dim inOffset As Integer = 0
        Dim memName As String
        Dim tempNotes As String
        Dim tempMem As String
        ' These snapshots of the form are compared at the end to detect a frequency change
        ' (history timer reset, beacon scan stop) or a mode change (auto-announce).
        Dim lastFreq As String = txtFreq.Text
        Dim lastMode As String = cboMode.Text
        Dim vfoMode As Integer
        Dim freqCheck As Single

        Select Case cboRadio.SelectedIndex
            Case inYaesu
                Dim YaesuModel As Integer
                tempLetter = " "
                YaesuModel = cboModel.SelectedIndex
                If YaesuModel = inYaesu100 Then
                    ' Only a 64-character reply is decoded as binary here; the four pairs are hex
                    ' text for the bytes, most significant first.
                    If tempFreq.Length <> 64 Then GoTo Read_Yaesu_Band
                    tempMHz = Mid(tempFreq, 3, 2)
                    tempkHz = Mid(tempFreq, 5, 2)
                    tempTens = Mid(tempFreq, 7, 2)
                    tempOnes = Mid(tempFreq, 9, 2)
                    tempMem = Mid(tempFreq, 12, 1)
                    tempNum = CInt("&H" + tempMHz)
                    ' Place values 16777216, 65536 and 256 weight the pairs as a big-endian 32-bit
                    ' number. Example pairs "00","12","34","56" sum to 0 + 18*65536 + 52*256 + 86
                    ' = 1193046.
                    newHz = tempNum * 16777216
                    tempNum = CInt("&H" + tempkHz)
                    newHz = newHz + (tempNum * 65536)
                    tempNum = CInt("&H" + tempTens)
                    newHz = newHz + (tempNum * 256)
                    tempNum = CInt("&H" + tempOnes)
                    'Yaesu - Calibrate Radio Freq
                    newHz = CInt((newHz + tempNum) / 0.8)
                    tempHz = CStr(newHz)
                    FormatFreq(tempHz)
                    ' Logs the raw pairs and the decoded value, with a blank line to separate
                    ' entries.
                    Save2DXLog("DATA=" & tempMHz & " " & tempkHz & " " & tempTens & " " & tempOnes & " Mode=" & tempMem, False)
                    Save2DXLog("DECODE FREQ=" & tempHz, False)
                    Save2DXLog(" ", False)
                    ' The decoded value goes straight to Calc_Freq; it is not a dotted digit
                    ' string, so the numeric check under Read_Yaesu_Band is skipped.
                    GoTo Calc_Freq
                ElseIf YaesuModel = inYaesu757 Then
                    ' This reply lists the frequency pairs in reverse, so MHz is read from the
                    ' highest position and ones from the lowest.
                    If tempFreq.Length <> 150 Then GoTo Exit_FormatFreq
                    tempMHz = Mid(tempFreq, 17, 2)
                    tempkHz = Mid(tempFreq, 15, 2)
                    tempTens = Mid(tempFreq, 13, 2)
                    tempOnes = Mid(tempFreq, 11, 2)
                    tempMem = Mid(tempFreq, 20, 1)
                    ' The narrow indicator is set only by the 10-character models below, so this
                    ' reply clears it.
                    lblNarrow.Visible = False
                    GoTo Read_Yaesu_Band
                ElseIf YaesuModel = inYaesu817 Or _
                    YaesuModel = inYaesu847 Or _
                    YaesuModel = inYaesu857 Or _
                    YaesuModel = inYaesu897 Then
                    ' A 10-character reply has four digit pairs, a narrow flag at position 9 and a
                    ' single mode character at position 10.
                    If tempFreq.Length <> 10 Then GoTo Exit_FormatFreq
                    tempMHz = Mid(tempFreq, 1, 2)
                    tempkHz = Mid(tempFreq, 3, 2)
                    tempTens = Mid(tempFreq, 5, 2)
                    tempOnes = Mid(tempFreq, 7, 2)
                    tempMem = Mid(tempFreq, 10, 1)
                    ' An "8" in position 9 lights lblNarrow; the 847 mode mapping below reads that
                    ' label to append "n" to the mode.
                    If Mid(tempFreq, 9, 1) = "8" Then
                        lblNarrow.Visible = True
                    Else
                        lblNarrow.Visible = False
                    End If
                    GoTo Read_Yaesu_Band
                ElseIf YaesuModel = inYaesu890 Then
                    ' Here three pairs give the frequency, position 14 gives the mode, and the
                    ' pairs at 15 and 17 carry tone and flag bits.
                    If tempFreq.Length <> 36 Then GoTo Exit_FormatFreq
                    tempMHz = Mid(tempFreq, 3, 2)
                    tempkHz = Mid(tempFreq, 5, 2)
                    tempTens = Mid(tempFreq, 7, 2)
                    tempOnes = Mid(tempFreq, 15, 2)
                    Try
                        ' The tone pair is a zero-based hex index shifted by one into the combo,
                        ' e.g. "05" selects entry 6. A parse or range error is swallowed and the
                        ' tone stays unchanged.
                        cboTone.SelectedIndex = CInt("&H" + tempOnes) + 1
                    Catch ex As Exception
                    End Try
                    ' tempOnes is reused for the pair at 17; the 890 mode mapping later tests its
                    ' bits 128 and 64 for narrow CW and AM.
                    tempOnes = Mid(tempFreq, 17, 2)
                    tempMem = Mid(tempFreq, 14, 1)
                    lblNarrow.Visible = False
                    tempNum = CInt("&H" + tempMHz)
                    ' Three pairs are weighted as a 24-bit number and multiplied by 10. Example
                    ' "01","23","45": 65536 + 35*256 + 69 = 74565, then 745650.
                    newHz = tempNum * 65536
                    tempNum = CInt("&H" + tempkHz)
                    newHz = newHz + (tempNum * 256)
                    tempNum = CInt("&H" + tempTens)
                    newHz = newHz + tempNum
                    newHz = newHz * 10
                    tempHz = CStr(newHz)
                    FormatFreq(tempHz)
                    Save2DXLog("DATA=" & tempMHz & " " & tempkHz & " " & tempTens & " Tone=" & tempOnes & " Mode=" & tempMem, False)
                    Save2DXLog("DECODE FREQ=" & tempHz, False)
                    Save2DXLog(" ", False)
                    GoTo Calc_Freq
                ElseIf YaesuModel = inYaesu1000 Then
                    ' This model takes the same 64-character layout as inYaesu100 but reads a
                    ' two-character mode at 15 and divides by 1.6 rather than 0.8. Example: a sum
                    ' of 1600 gives 1000.
                    If tempFreq.Length = 64 Then
                        tempMHz = Mid(tempFreq, 3, 2)
                        tempkHz = Mid(tempFreq, 5, 2)
                        tempTens = Mid(tempFreq, 7, 2)
                        tempOnes = Mid(tempFreq, 9, 2)
                        tempMem = Mid(tempFreq, 15, 2)
                        tempNum = CInt("&H" + tempMHz)
                        newHz = tempNum * 16777216
                        tempNum = CInt("&H" + tempkHz)
                        newHz = newHz + (tempNum * 65536)
                        tempNum = CInt("&H" + tempTens)
                        newHz = newHz + (tempNum * 256)
                        tempNum = CInt("&H" + tempOnes)
                        newHz = CInt((newHz + tempNum) / 1.6)
                        tempHz = CStr(newHz)
                        FormatFreq(tempHz)
                        Save2DXLog("DATA=" & tempMHz & " " & tempkHz & " " & tempTens & " " & tempOnes & " Mode=" & tempMem, False)
                        Save2DXLog("DECODE FREQ=" & tempHz, False)
                        Save2DXLog(" ", False)
                        GoTo Calc_Freq
                    Else
                        ' Any other length is logged with its count and dropped without changing
                        ' the display.
                        Save2DXLog(">>BAD RX: LEN=" & CStr(tempFreq.Length), False)
                        GoTo Exit_FormatFreq
                    End If
                End If
                ' A Yaesu model that matches none of the branches above is formatted with whatever
                ' fields hold at this point.
                GoTo Read_Yaesu_Band
            Case inKen, inElecraft
                ' Replies of 13 characters or fewer are ignored. In a longer reply the character
                ' at 4 is a prefix letter (shown as a space when it is "0"), positions 5 to 13
                ' hold the digits, and the ones field takes three characters.
                If tempFreq.Length > 13 Then
                    tempLetter = Mid(tempFreq, 4, 1)
                    If tempLetter = "0" Then tempLetter = " "
                    tempMHz = Mid(tempFreq, 5, 2)
                    tempkHz = Mid(tempFreq, 7, 2)
                    tempTens = Mid(tempFreq, 9, 2)
                    tempOnes = Mid(tempFreq, 11, 3)
                    ' Only a 38-character reply carries the mode, at position 30; otherwise
                    ' tempMem stays empty and the mode steps below leave the mode alone.
                    If tempFreq.Length = 38 Then
                        tempMem = Mid(tempFreq, 30, 1)
                    Else
                        tempMem = ""
                    End If
                Else
                    GoTo Exit_FormatFreq
                End If
            Case inIcom
                'Icom frequency string is 5 bytes reversed
                'the 5th byte is the command
                Dim tempFreqType As String = Mid(tempFreq, 5, 1)
                ' A reply whose fifth character is 4 carries a mode byte at 6, which is stored as
                ' hex text for the current band of whichever VFO btnVFO names.
                If tempFreqType = Chr(&H4) Then
                    'Store icom vfo mode in selected band
                    If tempFreq.Length = 7 Or tempFreq.Length = 8 Then
                        tempMem = Hex(Asc(Mid(tempFreq, 6, 1)))
                        If btnVFO.Text = "VFO-A" Then
                            vfoModeA(cboBand.SelectedIndex) = tempMem
                            vfoBandA = cboBand.SelectedIndex
                        Else
                            vfoModeB(cboBand.SelectedIndex) = tempMem
                            vfoBandB = cboBand.SelectedIndex
                        End If
                        ' A mode-only reply skips frequency display and memory lookup and goes
                        ' straight to the mode controls.
                        GoTo Calculate_Width
                    Else
                        GoTo Exit_FormatFreq
                    End If
                ElseIf tempFreqType = Chr(&H3) Then
                    ' The frequency bytes are read from position 10 downward. A 10-character reply
                    ' (four bytes, IC-731/735) has no hundreds-of-MHz byte, so that pair is blanked
                    ' and the other four are read where they are.
                    If tempFreq.Length > 9 Then
                        If tempFreq.Length = 10 Then
                            tempMHz = "  "
                        Else
                            ' Each byte is BCD, so its hex form reads as two decimal digits. A
                            ' zero top byte becomes two spaces, and a single digit gets a leading
                            ' space, so the number shows no leading zeros.
                            tempMHz = Hex(Asc(Mid(tempFreq, 10 + inOffset, 1)))
                            If Len(tempMHz) < 2 Then
                                If tempMHz = "0" Then
                                    tempMHz = "  "
                                Else
                                    tempMHz = " " & tempMHz
                                End If
                            End If
                        End If
                        tempkHz = Hex(Asc(Mid(tempFreq, 9 + inOffset, 1)))
                        If Len(tempkHz) < 2 Then
                            ' kHz is padded with a space only when the MHz field is blank, so a
                            ' top byte of 0 and a kHz byte of 7 give "   7" rather than "  07".
                            If Trim(tempMHz) = "" Then
                                tempkHz = " " & tempkHz
                            Else
                                tempkHz = "0" & tempkHz
                            End If
                        End If
                        tempTens = Hex(Asc(Mid(tempFreq, 8 + inOffset, 1)))
                        If Len(tempTens) < 2 Then
                            tempTens = "0" & tempTens
                        End If
                        tempOnes = Hex(Asc(Mid(tempFreq, 7 + inOffset, 1)))
                        If Len(tempOnes) < 2 Then
                            tempOnes = "0" & tempOnes
                        End If
                        'Store icom freq in selected band
                        tempMem = Hex(Asc(Mid(tempFreq, 6 + inOffset, 1)))
                        If Len(tempMem) < 2 Then
                            tempMem = "0" & tempMem
                        End If
                        ' Example bytes from 10 down to 6 of 00 14 20 00 00 give "  " & "14" & "."
                        ' & "20" & "0" & "." & "0" & "00" = "  14.200.000", already 12 characters.
                        tempHz = tempMHz & tempkHz & "." & _
                        tempTens & Mid(tempOnes, 1, 1) & "." & _
                        Mid(tempOnes, 2, 1) & tempMem
                        ' Like the binary Yaesu path, this string skips the numeric check. tempMem
                        ' now holds two hex digits, which match no Icom mode case, so the mode is
                        ' left unchanged.
                        GoTo Calc_Freq
                    Else
                        GoTo Exit_FormatFreq
                    End If
                End If
        End Select

Read_Yaesu_Band:
        'Add Band Data to Freq String
        If tempMHz = "00" Then
            tempMHz = "  "
        ElseIf Mid(tempMHz, 1, 1) = "0" Then
            Mid(tempMHz, 1, 1) = " "
        End If
        ' Example Kenwood digits "01","42","00","000" with a blank letter give " " & " 1" & "4" &
        ' "." & "2" & "00" & "." & "000" = "  14.200.000".
        tempHz = tempLetter & tempMHz & Mid(tempkHz, 1, 1) & "." & _
        Mid(tempkHz, 2, 1) & tempTens & "." & tempOnes
        'Make sure the frequency string is numeric
        Try
            ' The first six characters must parse as a number, e.g. "  14.2", or the reply is
            ' dropped before anything on the form changes.
            freqCheck = CSng(Mid(tempHz, 1, 6))
        Catch ex As Exception
            GoTo Exit_FormatFreq
        End Try
Calc_Freq:
        ' Shorter strings get trailing zeros up to 12 characters, so "  14.200.00" becomes "
        ' 14.200.000" and compares equal to stored list frequencies of that width.
        If tempHz.Length < 12 Then
            tempHz = tempHz.PadRight(12, "0"c)
        End If

        ' Save is shown by default; the lookup below swaps in Edit only when the frequency is
        ' already a memory.
        btnCtrlSave.Visible = True
        btnCtrlEdit.Visible = False
        ' While scanning, the memory lookup is skipped and the scan note is shown instead.
        If inScanning = False Then
            tempNotes = ""
            ' tempNum may still hold a reply byte from above; the check under Format_Freq_Notes
            ' must not see it.
            tempNum = 0
            If mnuTrackSelected.Checked And boTimeout = False Then
                'Check if displayed frequency in freqList
                If Trim(tempHz) = Trim(Convert.ToString(grdList.Item(grdList.CurrentRowIndex, 2))) Then
                    tempNum = grdList.CurrentRowIndex
                Else
                    ' A match leaves the loop by GoTo with tempNum on the matching row; if nothing
                    ' matches, tempNum ends at Rows.Count, which the check under Format_Freq_Notes
                    ' relies on.
                    For tempNum = 0 To freqList.Rows.Count - 1
                        If Trim(tempHz) = Trim(Convert.ToString(grdList.Item(tempNum, 2))) Then GoTo Show_Mem_Name
                    Next tempNum
                    GoTo Format_Freq_Notes
                End If
Show_Mem_Name:
                'If so, display the label and set the button to Edit
                memName = Trim(Convert.ToString(grdList.Item(tempNum, 1)))
                If memName.Length > 0 Then
                    lblName.Text = memName
                ElseIf Mid(lblName.Text, 1, 3) <> "DX:" Then
                    lblName.Text = stDefaultName
                End If
                ' In VB, + binds tighter than &, so row 0 displays as "M#1".
                lblMem.Text = "M#" & tempNum + 1
                tempNotes = Trim(Convert.ToString(grdList.Item(tempNum, 9)))
                ' Under Mono each set re-opens the grid's cell editor, which takes the keyboard focus.
                If grdList.CurrentRowIndex <> tempNum Then grdList.CurrentRowIndex = tempNum
                btnCtrlEdit.Visible = True
                btnCtrlSave.Visible = False
            End If
Format_Freq_Notes:
            If tempNotes.Length > 0 Then
                lblNotes.Text = tempNotes
            Else
                ' Without memory notes, a range scan shows stScanNote, and a default or empty name
                ' or DX scan mode resets the note through SetScanNote.
                If cboScanType.SelectedIndex = inScanRange Then
                    lblNotes.Text = stScanNote
                ElseIf lblName.Text = "" Or _
                       lblName.Text = stDefaultName Or _
                       btnCtrlScan.Text = "DX" Then
                    SetScanNote("")
                End If
                ' Reached with tempNum equal to freqList.Rows.Count when the For loop above found
                ' no match, or 0 when no search ran, so the memory label is cleared only on a miss
                ' or with an empty list.
                If tempNum >= freqList.Rows.Count Then
                    lblMem.Text = ""
                    If Mid(lblName.Text, 1, 3) <> "DX:" Then
                        lblName.Text = stDefaultName
                    End If
                End If
            End If
        Else
            lblNotes.Text = stScanNote
        End If

        ' A frequency change restarts the history timer at 0 and ends a beacon scan.
        If lastFreq <> tempHz Then
            inHistoryTimer = 0
            If inScanning And cboScanType.SelectedIndex = inScanBeacon Then
                SetScanMode(False)
            End If
        End If
        txtFreq.Text = tempHz
        ' An empty scroll box is seeded with the first frequency, so the two match and the box is
        ' hidden at once.
        If txtFreqScroll.Text.Length = 0 Then
            txtFreqScroll.Text = txtFreq.Text 'avoids ticking on startup
        End If
        ' The scroll box stays visible only while its text differs from the tuned frequency.
        If txtFreq.Text = txtFreqScroll.Text Then
            txtFreqScroll.Visible = False
            txtFreqScroll.Enabled = False
        End If
        'Switch to next band if next freq > MAX
        SelectBand(tempHz)

        'Update listing for that band & VFO
        Select Case btnVFO.Text
            Case "VFO-A"
                ' cboBand.Tag is read after SelectBand has run with the new frequency, and indexes
                ' the per-band VFO arrays.
                vfoFreqA(cboBand.Tag) = tempHz
                Select Case cboRadio.SelectedIndex
                    Case inYaesu
                        ' The Yaesu mode is hex text, stored as its number; e.g. "A" stores 10 and
                        ' the two-character "0B" stores 11.
                        vfoMode = CInt("&H" & tempMem)
                        vfoModeA(cboBand.Tag) = vfoMode
                    Case inKen, inElecraft
                        If tempMem <> "" Then
                            'mode is mnemonic, store its character code
                            vfoModeA(cboBand.Tag) = Asc(tempMem)
                        End If
                    Case inIcom

                End Select
                vfoBandA = cboBand.Tag
            Case "VFO-B"
                vfoFreqB(cboBand.Tag) = tempHz
                Select Case cboRadio.SelectedIndex
                    Case inYaesu
                        vfoMode = CInt("&H" & tempMem)
                        vfoModeB(cboBand.Tag) = vfoMode
                    Case inKen, inElecraft
                        If tempMem <> "" Then
                            'mode is mnemonic, store its character code
                            vfoModeB(cboBand.Tag) = Asc(tempMem)
                        End If
                    Case inIcom

                End Select
                vfoBandB = cboBand.Tag
        End Select
Calculate_Width:

        ' The mode combo is not touched while its list is dropped down.
        If cboMode.DroppedDown = False Then
            If chkUseCBOMode.Checked Or inInitialCall Then
                ' The marker is set only while this block maps the mode; every path through the
                ' block ends at Skip_Mode_Set, which clears it.
                cboBand.ValueMember = "FormatRxFreq"
                'Set Mode Combo to equivalent radio function
                Select Case cboRadio.SelectedIndex
                    Case inYaesu
                        Select Case cboModel.SelectedIndex
                            Case inYaesu100
                                Select Case tempMem
                                    Case "0"
                                        cboMode.Text = "LSB"
                                        cboMode.SelectedIndex = 0
                                    Case "1"
                                        cboMode.Text = "USB"
                                        cboMode.SelectedIndex = 1
                                    Case "2"
                                        cboMode.Text = "CW"
                                        cboMode.SelectedIndex = 2
                                    Case "3"
                                        cboMode.Text = "CWr"
                                        cboMode.SelectedIndex = 3
                                    Case "4"
                                        cboMode.Text = "AM"
                                        cboMode.SelectedIndex = 4
                                    Case "5"
                                        cboMode.Text = "Dig"
                                        cboMode.SelectedIndex = 5
                                    Case "6", "7"
                                        cboMode.Text = "FM"
                                        cboMode.SelectedIndex = 6
                                        ' Setting index 6 just above routes this inner check to
                                        ' Case 6, which shows the tone controls for FM on this
                                        ' model.
                                        Select Case cboMode.SelectedIndex
                                            Case 6
                                                If Mid(tempMem, 2, 1) = "7" Then
                                                    GoTo Skip_Tone_Set
                                                End If
                                                cboToneType.Visible = True
                                                Select Case cboToneType.SelectedIndex
                                                    Case 0
                                                        cboTone.Visible = False
                                                        cboDCS.Visible = False
                                                    Case 1, 2
                                                        cboTone.Visible = True
                                                        cboDCS.Visible = False
                                                    Case 3
                                                        cboTone.Visible = False
                                                        cboDCS.Visible = True
                                                End Select
                                                txtTxOffset.Visible = False
                                                lblTxOffset.Visible = False
                                                GoTo Skip_Mode_Set
                                        End Select
                                End Select
                            Case inYaesu757
                                Select Case tempMem
                                    Case "0"
                                        cboMode.Text = "LSB"
                                        cboMode.SelectedIndex = 0
                                    Case "1"
                                        cboMode.Text = "USB"
                                        cboMode.SelectedIndex = 1
                                    Case "2"
                                        cboMode.Text = "CW"
                                        cboMode.SelectedIndex = 2
                                    Case "3"
                                        cboMode.Text = "CWn"
                                        cboMode.SelectedIndex = 3
                                    Case "4"
                                        cboMode.Text = "AM"
                                        cboMode.SelectedIndex = 4
                                    Case "5"
                                        cboMode.Text = "FM"
                                        cboMode.SelectedIndex = 5
                                End Select
                                cboToneType.Visible = False
                                cboTone.Visible = False
                                cboDCS.Visible = False
                                txtTxOffset.Visible = False
                                lblTxOffset.Visible = False
                            Case inYaesu817, inYaesu857, inYaesu897
                                Select Case tempMem
                                    Case "0"
                                        cboMode.Text = "LSB"
                                        cboMode.SelectedIndex = 0
                                    Case "1"
                                        cboMode.Text = "USB"
                                        cboMode.SelectedIndex = 1
                                    Case "2"
                                        cboMode.Text = "CW"
                                        cboMode.SelectedIndex = 2
                                    Case "3"
                                        cboMode.Text = "CWr"
                                        cboMode.SelectedIndex = 3
                                    Case "4"
                                        cboMode.Text = "AM"
                                        cboMode.SelectedIndex = 4
                                    ' Mode codes "6" and "8" both give FM; on these models
                                    ' lblNarrow stays as set while the reply was parsed.
                                    Case "6", "8"
                                        cboMode.Text = "FM"
                                        cboMode.SelectedIndex = 5
                                    Case "A"
                                        cboMode.Text = "Dig"
                                        cboMode.SelectedIndex = 6
                                    Case "C"
                                        cboMode.Text = "Pkt"
                                        cboMode.SelectedIndex = 7
                                End Select
Check_Width:
                                ' Shared by the 817, 857 and 897 and reached by GoTo from the 847
                                ' and 890 mappings. FM or narrow FM shows the tone type, the tone
                                ' or DCS box chosen by cboToneType, and the offset; any other mode
                                ' falls to Skip_Tone_Set.
                                Select Case UCase(cboMode.Text)
                                    Case "FM", "FMN"
                                        Try
                                            ' Between 75.9 and 108 (exclusive) the tone controls
                                            ' are hidden. Example "  88.500.000" reads 88.5 and
                                            ' hides them; "  14.200.000" reads 14.2 and shows
                                            ' them.
                                            If CSng(Mid(tempHz, 1, 6)) > 75.9 _
                                            And CSng(Mid(tempHz, 1, 6)) < 108 Then
                                                GoTo Skip_Tone_Set
                                            End If
                                            cboToneType.Visible = True
                                            Select Case cboToneType.SelectedIndex
                                                Case 0
                                                    cboTone.Visible = False
                                                    cboDCS.Visible = False
                                                Case 1, 2
                                                    cboTone.Visible = True
                                                    cboDCS.Visible = False
                                                Case 3
                                                    cboTone.Visible = False
                                                    cboDCS.Visible = True
                                            End Select
                                            txtTxOffset.Visible = True
                                            lblTxOffset.Visible = True
                                        Catch
                                            GoTo Skip_Tone_Set
                                        End Try
                                        GoTo Skip_Mode_Set
                                End Select
                                GoTo Skip_Tone_Set
                            Case inYaesu847
                                Select Case tempMem
                                    Case "0"
                                        cboMode.Text = "LSB"
                                        cboMode.SelectedIndex = 0
                                    Case "1"
                                        cboMode.Text = "USB"
                                        cboMode.SelectedIndex = 1
                                    Case "2"
                                        cboMode.Text = "CW"
                                        cboMode.SelectedIndex = 2
                                    Case "3"
                                        cboMode.Text = "CWr"
                                        cboMode.SelectedIndex = 4
                                    Case "4"
                                        cboMode.Text = "AM"
                                        cboMode.SelectedIndex = 6
                                    Case "8"
                                        cboMode.Text = "FM"
                                        cboMode.SelectedIndex = 8
                                End Select
                                ' A narrow reply adds "n" to the mode text, e.g. "FMn", which
                                ' UCase turns into "FMN" for the width check, and the label is
                                ' then cleared.
                                If lblNarrow.Visible Then
                                    cboMode.Text = cboMode.Text & "n"
                                    lblNarrow.Visible = False
                                End If
                                GoTo Check_Width
                            Case inYaesu890
                                Select Case tempMem
                                    Case "0"
                                        cboMode.Text = "LSB"
                                        cboMode.SelectedIndex = 0
                                    Case "1"
                                        cboMode.Text = "USB"
                                        cboMode.SelectedIndex = 1
                                    Case "2"
                                        Try
                                            vfoMode = CInt("&H" & tempOnes)
                                        Catch
                                        End Try
                                        ' The pair read at 17 flags narrow CW by bit 128, e.g.
                                        ' "80" gives CWn. If the parse fails, vfoMode keeps the
                                        ' value from the VFO step.
                                        If (vfoMode And 128) = 0 Then
                                            cboMode.Text = "CW"
                                            cboMode.SelectedIndex = 2
                                        Else
                                            cboMode.Text = "CWn"
                                            cboMode.SelectedIndex = 3
                                        End If
                                    Case "3"
                                        Try
                                            vfoMode = CInt("&H" & tempOnes)
                                        Catch
                                        End Try
                                        ' The same pair flags narrow AM by bit 64, e.g. "40" gives
                                        ' AMn.
                                        If (vfoMode And 64) = 0 Then
                                            cboMode.Text = "AM"
                                            cboMode.SelectedIndex = 4
                                        Else
                                            cboMode.Text = "AMn"
                                            cboMode.SelectedIndex = 5
                                        End If
                                    Case "4"
                                        cboMode.Text = "FM"
                                        cboMode.SelectedIndex = 6
                                End Select
                                GoTo Check_Width
                            Case inYaesu1000
                                ' Only the low three bits select the mode, e.g. "0B" gives 11 And
                                ' 7 = 3 and index 4. A value of 7 matches no case, so the index
                                ' stays as it was.
                                vfoMode = CInt("&H" & tempMem) And 7
                                Select Case vfoMode
                                    Case 0, 1, 2
                                        cboMode.SelectedIndex = vfoMode
                                    Case 3
                                        cboMode.SelectedIndex = 4
                                    Case 4
                                        cboMode.SelectedIndex = 6
                                    Case 5
                                        cboMode.SelectedIndex = 7
                                    Case 6
                                        cboMode.SelectedIndex = 9
                                End Select
                                Save2DXLog("MODESEL=" & Hex(cboMode.SelectedIndex), False)
                                ' Index 6 shows the tone controls with no DCS, and the tone box
                                ' only for tone type 1; every other index falls through to
                                ' Skip_Tone_Set.
                                Select Case cboMode.SelectedIndex
                                    Case 6
                                        cboToneType.Visible = True
                                        cboDCS.Visible = False
                                        Select Case cboToneType.SelectedIndex
                                            Case 1
                                                cboTone.Visible = True
                                            Case Else
                                                cboTone.Visible = False
                                        End Select
                                        txtTxOffset.Visible = True
                                        lblTxOffset.Visible = True
                                        GoTo Skip_Mode_Set
                                End Select
                            Case Else
                                GoTo Skip_Tone_Set
                        End Select
                    Case inKen, inElecraft
                        ' The mode is a single digit from 1 to 7. Any other value, including an
                        ' empty tempMem, leaves the mode unchanged and falls through to
                        ' Skip_Tone_Set.
                        Select Case tempMem
                            Case "1"
                                cboMode.Text = "LSB"
                                cboMode.SelectedIndex = 0
                            Case "2"
                                cboMode.Text = "USB"
                                cboMode.SelectedIndex = 1
                            Case "3"
                                cboMode.Text = "CW"
                                cboMode.SelectedIndex = 2
                            Case "4"
                                cboMode.Text = "FM"
                                cboMode.SelectedIndex = 4
                                txtTxOffset.Visible = False
                                lblTxOffset.Visible = False
                                cboToneType.Visible = True
                                ' For FM here the tone box appears for any tone type above 0, and
                                ' the offset stays hidden.
                                If cboToneType.SelectedIndex > 0 Then
                                    cboTone.Visible = True
                                Else
                                    cboTone.Visible = False
                                End If
                                GoTo Skip_Mode_Set
                            Case "5"
                                cboMode.Text = "AM"
                                cboMode.SelectedIndex = 5
                            Case "6"
                                cboMode.Text = "FSK"
                                cboMode.SelectedIndex = 6
                            Case "7"
                                cboMode.Text = "CWn"
                                cboMode.SelectedIndex = 3
                        End Select
                    Case inIcom
                        Select Case tempMem
                            Case "0"
                                cboMode.Text = "LSB"
                                cboMode.SelectedIndex = 0
                            Case "1"
                                cboMode.Text = "USB"
                                cboMode.SelectedIndex = 1
                            Case "2"
                                cboMode.Text = "AM"
                                cboMode.SelectedIndex = 2
                            Case "3"
                                cboMode.Text = "CW"
                                cboMode.SelectedIndex = 3
                            Case "4"
                                cboMode.Text = "RTTY"
                                cboMode.SelectedIndex = 4
                            ' Codes 5 and 6 both give FM, which shows offset and tone controls and
                            ' skips the hiding below.
                            Case "5", "6"
                                cboMode.Text = "FM"
                                cboMode.SelectedIndex = 5
                                txtTxOffset.Visible = True
                                lblTxOffset.Visible = True
                                cboToneType.Visible = True
                                Select Case cboToneType.SelectedIndex
                                    Case 0
                                        cboTone.Visible = False
                                        cboDCS.Visible = False
                                    Case 1, 2
                                        cboTone.Visible = True
                                        cboDCS.Visible = False
                                    Case 3
                                        cboTone.Visible = False
                                        cboDCS.Visible = True
                                End Select
                                GoTo Skip_Mode_Set
                            Case "7"
                                cboMode.Text = "CWr"
                                cboMode.SelectedIndex = 7
                            Case "8"
                                cboMode.Text = "RTTYr"
                                cboMode.SelectedIndex = 8
                            ' An unknown Icom code, such as the two-digit byte left by a frequency
                            ' reply, changes neither the mode nor the tone controls.
                            Case Else
                                GoTo Skip_Mode_Set
                        End Select
                End Select
' Non-FM results reach here and hide every tone and offset control.
Skip_Tone_Set:
                cboTone.Visible = False
                cboDCS.Visible = False
                cboToneType.Visible = False
                txtTxOffset.Visible = False
                lblTxOffset.Visible = False
            Else
                ' With mode tracking off and no initial call, the band plan for the frequency is
                ' applied instead.
                ChkBandPlan(tempHz)
            End If

Skip_Mode_Set:
            cboBand.ValueMember = ""
            ' A mode change with auto-announce on sets the history timer to its maximum, where a
            ' frequency change above set it to 0.
            If (lastMode <> cboMode.Text) And mnuAutoAnnounce.Checked Then
                inHistoryTimer = inMaxHistoryTimer
            End If
        End If
Exit_FormatFreq:
        ' Every exit path clears this flag, so from the second call on, mode mapping depends on
        ' chkUseCBOMode alone.
        inInitialCall = False
    End Sub
#End Region

End Class
