' Converts slider moves and fixed steps into new frequency strings, rewrites typed frequencies
' into a 12-character dotted layout, sets the serial baud rate, and sends the chosen tone or DCS
' setting to the radio. The slider handler and ProcessFreqStep both compute an absolute value from
' bandLow and bandSpan at index cboBand.Tag. They pass the result to ProcessFreqChange, then call
' SetScanMode(False) when the scan button reads BECN. TxTone picks a byte layout from the cboRadio
' and cboModel indexes, packs the tone from combo text, and sends it with TxMsg, with
' DelayTime(50) between messages. boOnLine gates both the slider handler and TxTone, and
' boTxToneBusy stops TxTone from re-entering itself.
Imports System.Math

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lowest frequency of each band, indexed by cboBand.Tag; read with CDbl or CLng, so entries
    ''' must be numeric.
    ''' </summary>
    Private bandLow As ArrayList
    ''' <summary>
    ''' Width of each band at the same index; ProcessFreqStep treats bandLow + bandSpan as the
    ''' inclusive top of the band.
    ''' </summary>
    Private bandSpan As ArrayList
    ''' <summary>
    ''' Hex strings, one per cboTone index, parsed with "&amp;h" for the FT-847 tone byte.
    ''' </summary>
    Private toneTbl847 As ArrayList
    Public inScanning As Int32
    ''' <summary>
    ''' Slider units per coarse step; the slider value is multiplied by it to get the offset from
    ''' bandLow.
    ''' </summary>
    Public inSliderRes As Int32
    Public inIcomAdrs As Byte
    Public boOnLine As Boolean
    Public CTREditFlag As Boolean
    Public ReentrantFlag As Boolean
    Public boDelayTimeout As Boolean
    Public boFreqModeToggleIcom As Boolean
    Public boHoldPauseToggle As Boolean
    Public boHoldPauseToggleIcom As Boolean
    Public boControlsEnabled As Boolean
    Public inMnuHardwarePTTBusy As Boolean
    Public inMnuSoftwarePTTBusy As Boolean
    Public inTmrSocRadioBusy As Boolean
    Public inDemoCntr As Integer
    Public inOldBand As Integer
    Public inPTTTimeoutCntr As Integer
    Public inPTTTimeoutMax As Integer
    Public inSquelchCntr As Integer
    Public inUnsquelched As Integer
    Public thOldFreq As String
    Public stVersion As String = "2.0"
    ''' <summary>
    ''' These model indexes are compared with cboModel.SelectedIndex in TxTone. The first Case that
    ''' matches wins, so two of them holding the same value would send the first branch's bytes.
    ''' </summary>
    Public inYaesu100 As Int32
    Public inYaesu757 As Int32
    Public inYaesu817 As Int32
    Public inYaesu847 As Int32
    Public inYaesu857 As Int32
    Public inYaesu890 As Int32
    Public inYaesu897 As Int32
    Public inYaesu1000 As Int32
    ''' <summary>
    ''' Set for the length of a TxTone call and cleared at doneTone, even after an exception, so a
    ''' reentrant call returns at once.
    ''' </summary>
    Private boTxToneBusy As Boolean

    ''' <summary>
    ''' Clears all seven baud check marks before applying the new rate.
    ''' </summary>
    Private Sub SetMnuBaudCheck(ByVal baudRate As Integer)
        Me.mnu57600.Checked = False
        Me.mnu38400.Checked = False
        Me.mnu19200.Checked = False
        Me.mnu9600.Checked = False
        Me.mnu4800.Checked = False
        Me.mnu2400.Checked = False
        Me.mnu1200.Checked = False

        ' Only the seven listed rates reach the port; any other value leaves SerialPort.BaudRate
        ' unchanged, but the menu text below still shows the value passed in.
        With Me.SerialPort
            Select Case baudRate
                Case 57600 : .BaudRate = 57600
                Case 38400 : .BaudRate = 38400
                Case 19200 : .BaudRate = 19200
                Case 9600 : .BaudRate = 9600
                Case 4800 : .BaudRate = 4800
                Case 2400 : .BaudRate = 2400
                Case 1200 : .BaudRate = 1200
            End Select
        End With

        Me.mnuBaud.Text = "Baud = " & CStr(baudRate)

        ' Each baud change also unchecks and disables hardware PTT.
        With Me.mnuHardwarePTT
            .Checked = False
            .Enabled = False
        End With
    End Sub

    Private Sub hscCoarse_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hscCoarse.ValueChanged
        ' Any failure, such as a non-numeric Tag or band-spread text, is swallowed, and the
        ' frequency stays as it was.
        Try
            ' The handler acts only while online and while cboBand.ValueMember is empty.
            If cboBand.ValueMember = "" And boOnLine Then
                Dim startFreq As Double, strFreq As String
                Dim nextOffset As Double
                If chkBandSpread.Checked = False Then
                    startFreq = CDbl(bandLow(CInt(cboBand.Tag)))
                    nextOffset = hscCoarse.Value * inSliderRes
                    ' 8333 steps are rounded from 8333.3334 so they land on whole thirds. With
                    ' slider value 3: 3 × 8333.3334 = 25000.0002, which rounds to 25000 instead of
                    ' 24999.
                    If inSliderRes = 8333 Then
                        nextOffset = Round(hscCoarse.Value * (inSliderRes + 0.3334))
                    Else
                        nextOffset = CDbl(Round(hscCoarse.Value * inSliderRes))
                    End If
                Else
                    ' In band-spread mode the checkbox caption holds the centre frequency. The
                    ' slider then moves one unit per step around it.
                    strFreq = chkBandSpread.Text
                    UnformatFreq(strFreq)
                    startFreq = CDbl(strFreq)
                    ' Offset runs from −Maximum\2 to +Maximum\2. With Maximum 1000 and value 510
                    ' the offset is +10.
                    nextOffset = hscCoarse.Value - hscCoarse.Maximum \ 2
                End If
                strFreq = CStr(startFreq + nextOffset)
                ' PadLeft keeps at least seven digits, so 50000 becomes "0050000". Longer values
                ' pass through unchanged.
                strFreq = strFreq.PadLeft(7, "0"c)
                ' While scanning, a formatted copy goes to ChkBandPlan. The unformatted strFreq is
                ' still what ProcessFreqChange receives.
                If inScanning Then
                    Dim freqTemp As String = strFreq
                    FormatFreq(freqTemp) : ChkBandPlan(freqTemp)
                End If
                ProcessFreqChange(strFreq)
                If btnCtrlScan.Text = "BECN" Then SetScanMode(False)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Moves the shown frequency by hz units. It ignores any result below 10000 or outside the
    ''' current band, and it has no Try, so a non-numeric display or a bad band index raises to the
    ''' caller.
    ''' </summary>
    Private Sub ProcessFreqStep(ByVal hz As Long)
        Dim newfreq As String
        Dim longFreqTemp As Long
        Dim bandStartFreq As Long
        Dim bandEndFreq As Long
        Dim formattedFreq As String
        ' Reads whichever display is active. The scroll box is used whenever it is enabled.
        If Not txtFreqScroll.Enabled Then
            ' Takes the digits from the 12-character "dddd.ddd.ddd" layout FormatFreq produces. "
            ' 14.250.000" gives "14" & "250" & "000" = "14250000".
            formattedFreq = Trim(Mid(txtFreq.Text, 1, 4)) & Trim(Mid(txtFreq.Text, 6, 3)) & Trim(Mid(txtFreq.Text, 10, 3))
        Else
            formattedFreq = Trim(Mid(txtFreqScroll.Text, 1, 4)) & Trim(Mid(txtFreqScroll.Text, 6, 3)) & Trim(Mid(txtFreqScroll.Text, 10, 3))
        End If

        longFreqTemp = CLng(formattedFreq)
        longFreqTemp = longFreqTemp + hz
        If longFreqTemp < 10000 Then Exit Sub
        bandStartFreq = CLng(bandLow(CInt(cboBand.Tag)))
        bandEndFreq = CLng(bandLow(CInt(cboBand.Tag))) + CLng(bandSpan(CInt(cboBand.Tag)))

        ' Both band edges are inclusive, so a step may land exactly on bandLow or bandLow +
        ' bandSpan.
        If longFreqTemp < bandStartFreq Or longFreqTemp > bandEndFreq Then Exit Sub

        formattedFreq = CStr(longFreqTemp)
        ' Regroups the digits as MHz.kHz.Hz. 14250100 (8 digits) gives "14.250.100", and 10000 (5
        ' digits) gives "0.010.000". Shorter lengths cannot occur after the 10000 check.
        Select Case formattedFreq.Length
            Case 5
                newfreq = "0.0" & Mid(formattedFreq, 1, 2) & "." & Mid(formattedFreq, 3, 3)
            Case 6
                newfreq = "0." & Mid(formattedFreq, 1, 3) & "." & Mid(formattedFreq, 4, 3)
            Case 7
                newfreq = Mid(formattedFreq, 1, 1) & "." & Mid(formattedFreq, 2, 3) & "." & Mid(formattedFreq, 5, 3)
            Case 8
                newfreq = Mid(formattedFreq, 1, 2) & "." & Mid(formattedFreq, 3, 3) & "." & Mid(formattedFreq, 6, 3)
            Case 9
                newfreq = Mid(formattedFreq, 1, 3) & "." & Mid(formattedFreq, 4, 3) & "." & Mid(formattedFreq, 7, 3)
            Case 10
                newfreq = Mid(formattedFreq, 1, 4) & "." & Mid(formattedFreq, 5, 3) & "." & Mid(formattedFreq, 8, 3)
        End Select

        ProcessFreqChange(newfreq)
        If btnCtrlScan.Text = "BECN" Then SetScanMode(False)
    End Sub

    ''' <summary>
    ''' Rewrites freq in place into 12 characters with the first dot at position 5 and the second at
    ''' position 9, right-aligned with spaces. Call it with text from the user or the slider.
    ''' </summary>
    Private Sub FormatFreq(ByRef freq As String)
        Dim formattedFreq As String
        ' Also hides the keypad panel and parks it beside txtFreq as a side effect of every call.
        With Me.pnlKeyPad
            .SendToBack() : .Visible = False : .Left = 384 : .Top = txtFreq.Top
        End With

        ' Commas are turned into dots so either separator is accepted.
        Do Until InStr(freq, ",") = 0
            Mid(freq, InStr(freq, ","), 1) = "."
        Loop
        ' Text that already has two dots four apart and three trailing digits is only left-padded.
        ' "14.250.000" has dots at 3 and 7 and three digits after, so it becomes "  14.250.000".
        If InStrRev(freq, ".") - InStr(freq, ".") = 4 And freq.Length - InStrRev(freq, ".") = 3 Then
            freq = freq.PadLeft(12, " "c) : Exit Sub
        End If

        formattedFreq = Trim(freq)
        Dim intDot As Integer
        ' A bare number of up to four digits is read as MHz: "14" becomes "14.".
        If InStr(formattedFreq, ".") = 0 And formattedFreq.Length < 5 Then formattedFreq = formattedFreq + "."
        ' Pads the front so the first dot sits at position 5. "14." becomes "  14." and ".5"
        ' becomes "   0.5".
        Select Case InStr(formattedFreq, ".")
            Case 1 : formattedFreq = "   0" + formattedFreq
            Case 2 : formattedFreq = "   " + formattedFreq
            Case 3 : formattedFreq = "  " + formattedFreq
            Case 4 : formattedFreq = " " + formattedFreq
        End Select
        intDot = InStr(formattedFreq, ".")

        If intDot <> 5 Then
            Select Case formattedFreq.Length
                Case 1 : formattedFreq = "   " & formattedFreq & "."
                Case 2 : formattedFreq = "  " & formattedFreq & "."
                Case 3 : formattedFreq = " " & formattedFreq & "."
                Case 4 : formattedFreq = "   " & Mid(formattedFreq, 1, 1) & "." & Mid(formattedFreq, 2, 3)
                Case 5 : formattedFreq = "  " & Mid(formattedFreq, 1, 2) & "." & Mid(formattedFreq, 3, 3)
                Case 6 : formattedFreq = " " & Mid(formattedFreq, 1, 3) & "." & Mid(formattedFreq, 4, 3)
                Case 7 : formattedFreq = "   " & Mid(formattedFreq, 1, 1) & "." & Mid(formattedFreq, 2, 3) & "." & Mid(formattedFreq, 5, 3)
                Case 8 : formattedFreq = "  " & Mid(formattedFreq, 1, 2) & "." & Mid(formattedFreq, 3, 3) & "." & Mid(formattedFreq, 6, 3)
                Case 9 : formattedFreq = " " & Mid(formattedFreq, 1, 3) & "." & Mid(formattedFreq, 4, 3) & "." & Mid(formattedFreq, 7, 3)
                Case 10 : formattedFreq = Mid(formattedFreq, 1, 4) & "." & Mid(formattedFreq, 5, 3) & "." & Mid(formattedFreq, 8, 3)
            End Select
        Else
            ' A single dot at position 5 is filled out by length. "  14." gives "  14.000.000" and
            ' "  14.25" gives "  14.250.000".
            If InStrRev(formattedFreq, ".") = 5 Then
                Select Case formattedFreq.Length
                    Case 5 : formattedFreq = formattedFreq & "000.000"
                    Case 6 : formattedFreq = formattedFreq & "00.000"
                    Case 7 : formattedFreq = formattedFreq & "0.000"
                    Case 8 : formattedFreq = formattedFreq & ".000"
                End Select
            End If
        End If

        ' A single dot with more than three digits after it gets its second dot here. "  14.2501"
        ' gives "  14.250.1", and " 144.390" gives " 144.390.".
        If InStr(formattedFreq, ".") = 5 And InStrRev(formattedFreq, ".") = 5 Then formattedFreq = Mid(formattedFreq, 1, 8) & "." & Mid(formattedFreq, 9, 4)
        ' Trailing zeros bring short results to 12 characters: "  14.250.1" becomes "
        ' 14.250.100". Longer strings are not cut.
        freq = formattedFreq.PadRight(12, "0"c)
    End Sub

    ''' <summary>
    ''' Sends the tone type and value chosen in cboToneType, cboTone and cboDCS to the connected
    ''' radio. It uses one of three byte layouts, picked by brand and, for the Yaesu brand, by
    ''' model.
    ''' </summary>
    Private Sub TxTone()
        Dim byteX As Integer
        Dim byteY As Integer
        Dim sendStr As String
        ' The three Yaesu templates hold four data bytes and a last byte. The code sets that last
        ' byte per model and, on the FT-847 path, per VFO.
        Dim yToneMode(4) As Byte : yToneMode(0) = 0 : yToneMode(1) = 0 : yToneMode(2) = 0 : yToneMode(3) = 0 : yToneMode(4) = 10
        Dim yToneValue(4) As Byte : yToneValue(0) = 0 : yToneValue(1) = 0 : yToneValue(2) = 0 : yToneValue(3) = 0 : yToneValue(4) = 11
        Dim yDcsCode(4) As Byte : yDcsCode(0) = 0 : yDcsCode(1) = 0 : yDcsCode(2) = 0 : yDcsCode(3) = 0 : yDcsCode(4) = 12
        Dim TONS(4) As Byte : TONS(0) = 84 : TONS(1) = 78 : TONS(2) = 48 : TONS(3) = 48 : TONS(4) = 59
        Dim TONO(3) As Byte : TONO(0) = 84 : TONO(1) = 79 : TONO(2) = 48 : TONO(3) = 59
        Dim msgOpenB(7) As Byte : msgOpenB(0) = 254 : msgOpenB(1) = 254 : msgOpenB(2) = Me.inIcomAdrs : msgOpenB(3) = 224 : msgOpenB(4) = 22 : msgOpenB(5) = &H42 : msgOpenB(6) = 0 : msgOpenB(7) = 253
        Dim msgOpenC(7) As Byte : msgOpenC(0) = 254 : msgOpenC(1) = 254 : msgOpenC(2) = Me.inIcomAdrs : msgOpenC(3) = 224 : msgOpenC(4) = 22 : msgOpenC(5) = &H43 : msgOpenC(6) = 0 : msgOpenC(7) = 253
        Dim msgTOfC(8) As Byte : msgTOfC(0) = 254 : msgTOfC(1) = 254 : msgTOfC(2) = Me.inIcomAdrs : msgTOfC(3) = 224 : msgTOfC(4) = 27 : msgTOfC(5) = 0 : msgTOfC(6) = 0 : msgTOfC(7) = 0 : msgTOfC(8) = 253
        Dim msgTOnC(8) As Byte : msgTOnC(0) = 254 : msgTOnC(1) = 254 : msgTOnC(2) = Me.inIcomAdrs : msgTOnC(3) = 224 : msgTOnC(4) = 27 : msgTOnC(5) = 1 : msgTOnC(6) = 0 : msgTOnC(7) = 0 : msgTOnC(8) = 253
        ' Returns without sending when offline, when the mode is not FM, or when
        ' cboToneType.ValueMember is not empty. In none of these cases is the busy flag touched.
        If Not Me.boOnLine Then Exit Sub
        If cboMode.Text <> "FM" Then Exit Sub
        If cboToneType.ValueMember <> "" Then Exit Sub
        If Me.boTxToneBusy Then Exit Sub
        Me.boTxToneBusy = True
        Try
            ' An empty selection is forced to index 0, so the code below can read SelectedIndex
            ' and Text.
            If cboToneType.SelectedIndex < 0 Then cboToneType.SelectedIndex = 0
            If cboTone.SelectedIndex < 0 Then cboTone.SelectedIndex = 0
            If cboDCS.SelectedIndex < 0 Then cboDCS.SelectedIndex = 0
        Catch
        End Try
        Try
            Select Case cboRadio.SelectedIndex
                Case Me.inYaesu
                    Select Case cboModel.SelectedIndex
                        Case Me.inYaesu100
                            Select Case cboToneType.SelectedIndex
                                Case 1, 2 : yToneValue(4) = &H90 : yToneValue(0) = CByte(cboTone.SelectedIndex - 1)
                                Case 3 : yToneValue(4) = &H91 : yToneValue(0) = CByte(cboDCS.SelectedIndex - 1)
                                Case Else : GoTo nextStep_YCtone7100
                            End Select
                            yToneValue(1) = yToneValue(0) : yToneValue(2) = yToneValue(0) : yToneValue(3) = yToneValue(0)
                            TxMsg(yToneValue)
                            Me.inExpectedRx = 0
nextStep_YCtone7100:
                            Select Case Me.cboToneType.SelectedIndex
                                Case 1 : yToneMode(0) = 1
                                Case 2 : yToneMode(0) = 2
                                Case 3 : yToneMode(0) = 3
                                Case Else : yToneMode(0) = 0
                            End Select
                            yToneMode(1) = yToneMode(0) : yToneMode(2) = yToneMode(0) : yToneMode(3) = yToneMode(0) : yToneMode(4) = &H92
                            DelayTime(50)
                        Case Me.inYaesu757
                            GoTo doneTone
                        ' The tone type picks the mode byte, and the text of the matching combo
                        ' becomes sendStr. Tone type 0 leaves sendStr empty, so only the mode
                        ' message goes out.
                        Case Me.inYaesu817, Me.inYaesu847, Me.inYaesu857, Me.inYaesu897
                            Select Case Me.cboToneType.SelectedIndex
                                Case 1 : yToneMode(0) = &H4A : sendStr = Me.cboTone.Text
                                Case 2 : yToneMode(0) = &H2A : sendStr = Me.cboTone.Text
                                Case 3 : yToneMode(0) = &HA : sendStr = Me.cboDCS.Text
                                Case Else : yToneMode(0) = &H8A : sendStr = ""
                            End Select
                            ' On the FT-847 the last byte also encodes cboVFOMode 0–2. The other
                            ' models keep the template's last byte.
                            Select Case Me.cboModel.SelectedIndex
                                Case Me.inYaesu847
                                    Select Case Me.cboVFOMode.SelectedIndex
                                        Case 0 : yToneMode(4) = &HA
                                        Case 1 : yToneMode(4) = &H1A
                                        Case 2 : yToneMode(4) = &H2A
                                    End Select
                            End Select
                            ' A tone keeps one decimal and drops the dot: "88.5" becomes "885". A
                            ' tone with no dot gets "0" added ("100" becomes "1000"), while DCS
                            ' text is left as is.
                            If InStr(sendStr, ".") > 0 Then
                                sendStr = Mid(sendStr, 1, InStr(sendStr, ".") - 1) & Mid(sendStr, InStr(sendStr, ".") + 1, 1)
                            ElseIf cboToneType.SelectedIndex <> 3 Then
                                sendStr = sendStr & "0"
                            End If
                            If sendStr.Length Then
                                ' One leading zero makes a four-digit string. "885" becomes
                                ' "0885", and DCS "023" becomes "0023".
                                If sendStr.Length < 4 Then sendStr = "0" + sendStr
                                If Me.cboModel.SelectedIndex <> Me.inYaesu847 Or Me.cboToneType.SelectedIndex = 3 Then
                                    Try
                                        ' Each digit fills one nibble. "0885" gives byteX = 0×16+8
                                        ' = 8 and byteY = 8×16+5 = 133. A non-digit leaves the
                                        ' bytes at their previous values.
                                        byteX = CInt(Mid(sendStr, 1, 1)) * 16 + CInt(Mid(sendStr, 2, 1)) : byteY = CInt(Mid(sendStr, 3, 1)) * 16 + CInt(Mid(sendStr, 4, 1))
                                    Catch
                                    End Try
                                Else
                                    ' An FT-847 tone takes one hex byte from toneTbl847, indexed
                                    ' by cboTone.SelectedIndex, and uses the same byte for both
                                    ' value bytes. Its DCS code is packed as above.
                                    sendStr = CStr(Me.toneTbl847(cboTone.SelectedIndex)) : byteX = CInt("&h" & sendStr) : byteY = byteX
                                End If
                                Select Case Me.cboToneType.SelectedIndex
                                    Case 1, 2
                                        yToneValue(0) = CByte(byteX) : yToneValue(1) = CByte(byteY) : yToneValue(2) = yToneValue(0) : yToneValue(3) = yToneValue(1)
                                        Select Case Me.cboModel.SelectedIndex
                                            Case Me.inYaesu847
                                                Select Case Me.cboVFOMode.SelectedIndex
                                                    Case 0 : yToneValue(4) = &HB
                                                    Case 1 : yToneValue(4) = &H1B
                                                    Case 2 : yToneValue(4) = &H2B
                                                End Select
                                        End Select
                                        TxMsg(yToneValue)
                                        Me.inExpectedRx = 0
                                    Case 3
                                        yDcsCode(0) = CByte(byteX) : yDcsCode(1) = CByte(byteY) : yDcsCode(2) = yDcsCode(0) : yDcsCode(3) = yDcsCode(1)
                                        Select Case Me.cboModel.SelectedIndex
                                            Case Me.inYaesu847
                                                Select Case Me.cboVFOMode.SelectedIndex
                                                    Case 0 : yDcsCode(4) = &HC
                                                    Case 1 : yDcsCode(4) = &H1C
                                                    Case 2 : yDcsCode(4) = &H2C
                                                End Select
                                        End Select
                                        TxMsg(yDcsCode)
                                        Me.inExpectedRx = 0
                                End Select
                                DelayTime(50)
                            End If
                        ' Only tone type 1 sends anything here, as the tone index − 1. These
                        ' models never get a mode message, because the branch jumps straight to
                        ' doneTone.
                        Case Me.inYaesu890, Me.inYaesu1000
                            If Me.cboToneType.SelectedIndex = 1 Then
                                yToneValue(0) = CByte(cboTone.SelectedIndex - 1)
                                yToneValue(1) = yToneValue(0) : yToneValue(2) = yToneValue(0) : yToneValue(3) = yToneValue(0) : yToneValue(4) = &H90
                                TxMsg(yToneValue)
                                Me.inExpectedRx = 0
                            End If
                            GoTo doneTone
                        Case Else
                            GoTo doneTone
                    End Select
                    ' Reached only by the FT-100 path and the 817/847/857/897 path, in each case
                    ' after the value message.
                    TxMsg(yToneMode)
                    Me.inExpectedRx = 0
                ' TONS and TONO are fixed byte templates. Only the bytes at index 2 and 3 of TONS,
                ' and index 2 of TONO, are changed here.
                Case Me.inKen, Me.inElecraft
                    Select Case Me.cboToneType.SelectedIndex
                        Case 1
                            TONO(2) = &H31
                            Select Case cboTone.SelectedIndex
                                ' The tone index is split into two bytes above &H30: index 7 gives
                                ' &H30, &H37, and index 12 gives &H31, &H32. Indexes up to 38 are
                                ' covered.
                                Case 1, 2, 3, 4, 5, 6, 7, 8, 9 : TONS(3) = CByte(&H30 + cboTone.SelectedIndex)
                                Case 10, 11, 12, 13, 14, 15, 16, 17, 18, 19 : TONS(2) = &H31 : TONS(3) = CByte(&H30 + cboTone.SelectedIndex - 10)
                                Case 20, 21, 22, 23, 24, 25, 26, 27, 28, 29 : TONS(2) = &H32 : TONS(3) = CByte(&H30 + cboTone.SelectedIndex - 20)
                                Case 30, 31, 32, 33, 34, 35, 36, 37, 38 : TONS(2) = &H33 : TONS(3) = CByte(&H30 + cboTone.SelectedIndex - 30)
                                ' Index 0 or above 38 resets the combo and sets TONO(2) back to
                                ' &H30. TONS still goes out unchanged before TONO.
                                Case Else : cboTone.SelectedIndex = 0 : TONO(2) = &H30
                            End Select
                            TxMsg(TONS) : DelayTime(50) : TxMsg(TONO)
                        ' Tone types other than 1 send only TONO with its default byte.
                        Case Else : TxMsg(TONO)
                    End Select
                Case Me.inIcom
                    Select Case Me.cboToneType.SelectedIndex
                        Case 1, 2
                            sendStr = cboTone.Text
                            ' The packing matches the Yaesu path, but there is no "0" suffix.
                            ' "88.5" gives "0885", so the bytes are 8 and 133.
                            If InStr(sendStr, ".") > 0 Then sendStr = Mid(sendStr, 1, InStr(sendStr, ".") - 1) & Mid(sendStr, InStr(sendStr, ".") + 1, 1)
                            If sendStr.Length Then
                                If sendStr.Length < 4 Then sendStr = "0" + sendStr
                                byteX = CInt(Mid(sendStr, 1, 1)) * 16 + CInt(Mid(sendStr, 2, 1)) : byteY = CInt(Mid(sendStr, 3, 1)) * 16 + CInt(Mid(sendStr, 4, 1))
                                msgTOfC(6) = CByte(byteX) : msgTOfC(7) = CByte(byteY) : msgTOnC(6) = msgTOfC(6) : msgTOnC(7) = msgTOfC(7)
                                msgOpenB(6) = 1 : msgOpenC(6) = 1 : TxMsg(msgTOfC) : Me.inExpectedRx = 0
                                DelayTime(50) : TxMsg(msgOpenB)
                                ' On a single-line If every colon-separated statement is
                                ' conditional, so tone type 1 skips all four calls.
                                If Me.cboToneType.SelectedIndex = 2 Then DelayTime(50) : TxMsg(msgTOnC) : DelayTime(50) : TxMsg(msgOpenC)
                                GoTo doneTone
                            End If
                        ' DCS is refused on this path. The type is reset to 0 without sending any
                        ' message.
                        Case 3
                            MsgBox("DCS coding not currently supported in CTR-PC. Resetting to No Tone.", MsgBoxStyle.OkOnly, "DCS")
                            Me.cboToneType.SelectedIndex = 0 : GoTo doneTone
                    End Select
                    TxMsg(msgOpenB) : Me.inExpectedRx = 0
                    DelayTime(50)
                    TxMsg(msgOpenC)
            End Select
        Catch
        End Try
' Every path, including a caught exception, ends here and clears the busy flag.
doneTone:
        Me.boTxToneBusy = False
    End Sub
End Class
