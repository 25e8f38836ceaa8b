' Turns frequency and repeater-offset values from the form into radio command bytes and sends
' them, and handles band selection and the VFO swap and copy buttons. Frequency strings are shaped
' by FormatFreq and then packed per radio family: two decimal digits per byte for the inYaesu and
' inIcom branches, and one ASCII character per byte for inKen/inElecraft. Every message goes
' through TxMsg, which writes to the serial port or the socket depending on boComMode. After a
' frequency set in the inKen/inElecraft or inIcom branch, and only when not scanning, Wait4Rx is
' armed through inExpectedRx, SerialPort.StartTrigger and stEndTrigger. The band and VFO handlers
' read per-band frequency and mode lists for VFO A or B, update the display, and then call SetMode
' and TxFreq.
Imports System.Threading
Imports System.Net.Sockets

Partial Public Class CTR : Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Index into vfoFreqA and vfoModeA that btnVFO_Click loads when switching back to VFO-A;
    ''' btnAB_Click copies it from vfoBandB on "A=B".
    ''' </summary>
    Dim vfoBandA As Integer
    Dim vfoBandB As Integer
    Dim oldBand As String
    ''' <summary>
    ''' Per-band frequency list for VFO A, indexed by band position; cboBand_SelectedIndexChanged
    ''' reads it with cboBand.SelectedIndex and btnAB_Click writes it with cboBand.Tag.
    ''' </summary>
    Dim vfoFreqA As ArrayList
    Dim vfoFreqB As ArrayList
    ''' <summary>
    ''' Per-band mode values for VFO A, parallel to vfoFreqA; each entry is converted to Integer and
    ''' then Byte before SetMode.
    ''' </summary>
    Dim vfoModeA As ArrayList
    Dim vfoModeB As ArrayList
    Dim btnBarFreq As New ArrayList
    Dim btnBarMode As New ArrayList
    Dim btnBarTone As New ArrayList
    Dim btnBarToneType As New ArrayList
    Dim btnBarTxOffset As New ArrayList
    ''' <summary>
    ''' Used by TxMsg only when boComMode is True and the socket reports Connected.
    ''' </summary>
    Dim socRadio As Socket
    ''' <summary>
    ''' While this trims to blank, TxMsg adds tmrPoll.Interval to its connect-time total after each
    ''' send and stops sending once the total reaches 150000.
    ''' </summary>
    Public regKey As String
    Public stRadioModel As String
    Public boComMode As Boolean 'false = DirectCOM     true = IP Address
    Public inMaxHistoryTimer As Integer
    ''' <summary>
    ''' TxFreq sets this to 0 on every call; the band handler then sets it to inMaxHistoryTimer
    ''' after its own TxFreq call.
    ''' </summary>
    Public inHistoryTimer As Integer
    Public inScanRange As Integer
    Public inScanRangeEdit As Integer
    Public stHostAdrs As String
    Public stHostPort As String
    ''' <summary>
    ''' The inScan* values are compared against cboScanType.SelectedIndex to decide whether TxFreq
    ''' clears the memory and name labels.
    ''' </summary>
    Public inScanList As Integer
    Public inScanListPriority As Integer
    Public inScanDXClstr As Integer
    Public inScanScope As Integer
    ''' <summary>
    ''' TxFreq puts this into lblName when it clears lblMem.
    ''' </summary>
    Public stDefaultName As String

    ''' <summary>
    ''' Its Interval is what TxMsg adds to the connect-time total per send, and the band handler
    ''' re-enables it for a "BECN" scan.
    ''' </summary>
    Friend WithEvents tmrPoll As System.Windows.Forms.Timer
    ''' <summary>
    ''' TxMsg pumps events and does not send while this timer is enabled.
    ''' </summary>
    Friend WithEvents tmrTimeout As System.Windows.Forms.Timer
    '************************************************************************************

    Private Sub TxOffset(ByVal force As Boolean)
        'Build then send the repeater shift and offset messages for the selected radio
        Static boXvrTX As Boolean 'set while a repeater offset is being sent
        ' Set when the offset text starts with "-"; it picks the minus shift code in every radio
        ' branch, regardless of the magnitude.
        Dim boNeg As Boolean
        Dim myOffset As Single
        Dim RepeaterShiftYaesu As Byte() = New Byte() {&H0, &H0, &H0, &H0, &H0}
        ' Byte 4 of the offset message keeps &HF9 in both Yaesu families; only bytes 0 to 3 are
        ' filled from the offset digits.
        Dim RepeaterOffsetYaesu As Byte() = New Byte() {&H0, &H0, &H0, &H0, &HF9}
        ' Byte 5 is replaced with &H10, &H11 or &H12 before sending, according to the sign of the
        ' offset.
        Dim setIcomDuplex As Byte() = New Byte() {&HFE, &HFE, inIcomAdrs, &HE0, &HF, &H10, &HFD}
        ' Non-731/735 layout: byte 9 gets the leading digit and bytes 8 down to 4 get packed digit
        ' pairs.
        Dim setIcomRptOffset As Byte() = New Byte() {&HFE, &HFE, inIcomAdrs, &HE0, &HD, 0, 0, 0, 0, 0, &HFD} 'offset is sent as last 5 bytes
        Dim offsetValue As String
        Dim boRadio731 As Boolean
        ' 10-byte layout for the 731 and 735 models, with no slot for the leading digit.
        Dim setIcom731RptOffset As Byte() = New Byte() {&HFE, &HFE, inIcomAdrs, &HE0, &HD, 0, 0, 0, 0, &HFD}

        ' Without force, nothing is sent while offline, outside FM, while cboToneType.ValueMember
        ' is not empty, or while a previous call is still sending. Force skips all of these
        ' checks, the re-entry check included.
        If boOnLine = False Or cboMode.Text <> "FM" Or cboToneType.ValueMember <> "" Or boXvrTX = True Then
            If force Then
            Else
                Exit Sub
            End If
        End If
        ' Static flag: TxMsg can pump events, so a handler could call TxOffset again before this
        ' call finishes; the flag makes such a nested call exit at the guard.
        boXvrTX = True
        inExpectedRx = 0
        ' A packing or send that throws is caught below, so the flag is still cleared.
        Try
            If force Then
                ' A forced call always sends a zero offset, which selects the simplex codes below.
                offsetValue = "0"
            Else
                offsetValue = Trim(txtTxOffset.Text)
            End If

            'do format check to send string without preceding symbols
            ChkDecimalFormat(offsetValue)
            Try
                ' A leading sign is stripped so Convert.ToSingle sees only the magnitude. "-0.6"
                ' sets boNeg and leaves "0.6", "+0.6" leaves "0.6", and Exit Try skips the "+"
                ' test once a minus is found.
                If InStr(offsetValue, "-") = 1 Then
                    boNeg = True
                    offsetValue = Mid(offsetValue, 2, offsetValue.Length)
                    Exit Try
                ElseIf InStr(offsetValue, "+") = 1 Then
                    offsetValue = Mid(offsetValue, 2, offsetValue.Length)
                End If
            Catch
            End Try
            Try
                ' Text that does not convert gives 0, which later selects the simplex shift code
                ' and skips the offset digits.
                myOffset = Convert.ToSingle(offsetValue)
            Catch
                myOffset = 0
            End Try
            Select Case cboRadio.SelectedIndex
                Case inYaesu
                    Select Case cboModel.SelectedIndex
                        Case inYaesu100, inYaesu757
                            Exit Select
                        Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                            RepeaterShiftYaesu(4) = &H9
                            ' Shift code in byte 0: &H09 when negative, &H49 when positive, &H89
                            ' when zero, with opcode &H09 in byte 4.
                            If boNeg Then RepeaterShiftYaesu(0) = &H9 Else If myOffset > 0 Then RepeaterShiftYaesu(0) = &H49 Else RepeaterShiftYaesu(0) = &H89
                            If myOffset <> 0 Then
                                ' Convert.ToString follows the current culture, so a comma decimal
                                ' separator is replaced with "." before FormatFreq and the digit
                                ' packing read the string.
                                Dim strVal As String = Convert.ToString(Math.Abs(myOffset))
                                Dim inPos As Integer
                                Dim x As Integer
                                If InStr(strVal, ",") > 0 Then strVal = Mid$(strVal, 1, InStr(strVal, ",") - 1) & "." & Mid$(strVal, InStr(strVal, ",") + 1, strVal.Length)
                                FormatFreq(strVal)
                                ' For every model in this group except inYaesu847, the first
                                ' character of the formatted string is dropped, so packing starts
                                ' one digit later.
                                If cboModel.SelectedIndex <> inYaesu847 Then strVal = Mid$(strVal, 2, strVal.Length - 1)
                                inPos = 0
                                ' Each pass packs two characters into one byte, high digit first,
                                ' and treats a space as 0: "1" then "4" gives 1*16+4 = &H14.
                                ' Moving the counter past a "." shifts the later pairs and can end
                                ' the loop early. Bytes fill from index 0 upward.
                                For x = 1 To 10 Step 2
                                    Dim b As Integer = 0
                                    If Mid$(strVal, x, 1) = "." Then x += 1
                                    If Mid$(strVal, x, 1) <> " " Then b = Convert.ToInt16(Mid$(strVal, x, 1)) * 16
                                    If Mid$(strVal, x + 1, 1) = "." Then x += 1
                                    If Mid$(strVal, x + 1, 1) <> " " Then b += Convert.ToInt16(Mid$(strVal, x + 1, 1))
                                    RepeaterOffsetYaesu(inPos) = Convert.ToByte(b)
                                    inPos += 1
                                Next
                            End If
                            ' The offset goes first and the shift code 50 ms later. For this group
                            ' the offset message is sent even when zero, with its digit bytes left
                            ' at 0.
                            TxMsg(RepeaterOffsetYaesu)
                            DelayTime(50)
                            TxMsg(RepeaterShiftYaesu)
                        Case inYaesu890, inYaesu1000
                            Dim x, inPos As Integer
                            ' Opcode &H84 with the shift in byte 3: 1 for negative, 2 for
                            ' positive, 0 for none.
                            RepeaterShiftYaesu(4) = &H84
                            If boNeg Then RepeaterShiftYaesu(3) = 1 Else If myOffset > 0 Then RepeaterShiftYaesu(3) = 2 Else RepeaterShiftYaesu(3) = 0
                            If myOffset <> 0 Then
                                Dim b As Integer
                                Dim strVal As String = Convert.ToString(Math.Abs(myOffset))
                                If InStr(strVal, ",") > 0 Then strVal = Mid$(strVal, 1, InStr(strVal, ",") - 1) & "." & Mid$(strVal, InStr(strVal, ",") + 1, strVal.Length)
                                FormatFreq(strVal)
                                ' Unlike the group above, the first packed pair lands in byte 3
                                ' and later pairs move down toward byte 0, and the offset message
                                ' is sent only for a non-zero offset.
                                inPos = 3
                                For x = 1 To 10 Step 2
                                    b = 0
                                    If Mid$(strVal, x, 1) = "." Then x += 1
                                    If Mid$(strVal, x, 1) <> " " Then b = Convert.ToInt16(Mid$(strVal, x, 1)) * 16
                                    If Mid$(strVal, x + 1, 1) = "." Then x += 1
                                    If Mid$(strVal, x + 1, 1) <> " " Then b += Convert.ToInt16(Mid$(strVal, x + 1, 1))
                                    RepeaterOffsetYaesu(inPos) = Convert.ToByte(b)
                                    inPos -= 1
                                Next
                                TxMsg(RepeaterOffsetYaesu)
                                DelayTime(50)
                            End If
                            TxMsg(RepeaterShiftYaesu)
                        Case Else
                            Exit Select
                    End Select
                Case inKen, inElecraft
                    Exit Select
                Case inIcom
                    'explicitly set repeater transmit by first setting "Dup-" or "Dup+"
                    'for a non-zero offset, or simplex for a zero offset
                    If boNeg Then
                        setIcomDuplex(5) = &H11
                    ElseIf myOffset > 0 Then
                        setIcomDuplex(5) = &H12
                    Else
                        setIcomDuplex(5) = &H10
                    End If
                    ' The duplex command is always sent, so a zero or unparsable offset puts the
                    ' radio in simplex.
                    TxMsg(setIcomDuplex)
                    If myOffset = 0 Then
                        'do nothing
                    Else
                        DelayTime(50)
                        Dim strVal As String = Convert.ToString(Math.Abs(myOffset))
                        Dim inPos As Integer
                        Dim x As Integer
                        If InStr(strVal, ",") > 0 Then strVal = Mid$(strVal, 1, InStr(strVal, ",") - 1) & "." & Mid$(strVal, InStr(strVal, ",") + 1, strVal.Length)
                        FormatFreq(strVal)

                        '************************************************
                        If stRadioModel <> "731" And stRadioModel <> "735" Then
                            ' Only the first formatted character goes into byte 9 here, so the
                            ' pair loop starts at character 2.
                            If Mid$(strVal, 1, 1) <> " " Then inPos = Convert.ToInt16(Mid$(strVal, 1, 1)) Else inPos = 0
                            setIcomRptOffset(9) = Convert.ToByte(inPos)
                            boRadio731 = False
                        Else
                            boRadio731 = True
                        End If
                        inPos = 8
                        ' Pairs are packed high digit first into the array chosen by boRadio731,
                        ' starting at byte 8 and moving down. Skipping a "." moves the counter
                        ' exactly as in the inYaesu loops.
                        For x = 2 To 10 Step 2
                            Dim b As Integer = 0
                            If Mid$(strVal, x, 1) = "." Then x += 1
                            If Mid$(strVal, x, 1) <> " " Then b = Convert.ToInt16(Mid$(strVal, x, 1)) * 16
                            If Mid$(strVal, x + 1, 1) = "." Then x += 1
                            If Mid$(strVal, x + 1, 1) <> " " Then b += Convert.ToInt16(Mid$(strVal, x + 1, 1))
                            If boRadio731 = False Then
                                setIcomRptOffset(inPos) = Convert.ToByte(b)
                            Else
                                setIcom731RptOffset(inPos) = Convert.ToByte(b)
                            End If
                            inPos -= 1
                        Next
                        If boRadio731 = True Then
                            TxMsg(setIcom731RptOffset)
                        Else
                            TxMsg(setIcomRptOffset)
                        End If
                    End If
                Case Else
                    Exit Select
            End Select
        Catch
        End Try
        boXvrTX = False
    End Sub

    ''' <summary>
    ''' buildFreq is expected already shaped by FormatFreq; its character positions decide which
    ''' digits each radio family packs.
    ''' </summary>
    Private Sub TxFreq(ByVal buildFreq As String)
        'Build then send the set frequency message for the selected radio
        Dim TxYaesuFreq As Byte() = New Byte() {&H0, &H0, &H0, &H0, &HA}
        Dim setKenFreq As Byte() = New Byte() {&H46, &H41, &H30, &H30, &H30, &H30, &H30, &H30, &H30, &H30, &H30, &H30, &H30, &H3B} 'FA00000000000;
        Dim setIcomFreq As Byte() = New Byte() {&HFE, &HFE, inIcomAdrs, &HE0, 5, 0, 0, 0, 0, 0, &HFD} 'set Icom frequency
        Dim setIcom731Freq As Byte() = New Byte() {&HFE, &HFE, inIcomAdrs, &HE0, 5, 0, 0, 0, 0, &HFD} 'set Icom 731/735 frequency
        Dim inPos As Integer 'for each target array, the position within the array to set the next value to send
        Dim boRadio731 As Boolean
        Dim buildValue As Integer 'value of the two digits being packed into one byte
        Dim f As Integer 'steps thru the frequency string
        Dim chCnt As Integer 'used as array index for passing Yaesu frequency bytes
        Try
            ' Any frequency send restarts the history count; cboBand_SelectedIndexChanged
            ' overrides this afterwards with inMaxHistoryTimer.
            inHistoryTimer = 0
            If boOnLine = False Then Exit Sub
            ' And binds tighter than Or. The labels are cleared either when not scanning and the
            ' scan type is neither list type, or when the scan type is none of list,
            ' list-priority, DX cluster or scope.
            If inScanning = 0 And cboScanType.SelectedIndex <> inScanList And cboScanType.SelectedIndex <> inScanListPriority Or _
            cboScanType.SelectedIndex <> inScanList And cboScanType.SelectedIndex <> inScanListPriority And cboScanType.SelectedIndex <> inScanDXClstr And cboScanType.SelectedIndex <> inScanScope Then
                lblMem.Text = ""
                lblName.Text = stDefaultName
                If cboScanType.SelectedIndex <> inScanRange Then SetScanNote(" ")
            End If
            ' No reply is expected by default; only the inKen/inElecraft and inIcom branches set
            ' these again, and only when inScanning is 0.
            inExpectedRx = 0
            SerialPort.StartTrigger = ""
            stEndTrigger = ""
            Select Case cboRadio.SelectedIndex
                Case inYaesu
                    Select Case cboModel.SelectedIndex
                        Case inYaesu100, inYaesu757, inYaesu890, inYaesu1000
                            ' For these models the first packed pair goes into byte 3 and later
                            ' pairs move toward byte 0. Packing starts at character 2, two digits
                            ' per byte, with a space read as 0, and opcode &H0A goes in byte 4.
                            chCnt = 3
                            For f = 2 To 11 Step 2
                                buildValue = 0
                                If Mid$(buildFreq, f, 1) = "." Then f += 1
                                If Mid$(buildFreq, f, 1) <> " " Then buildValue = Convert.ToInt16(Mid$(buildFreq, f, 1)) * 16
                                If Mid$(buildFreq, f + 1, 1) = "." Then f += 1
                                If Mid$(buildFreq, f + 1, 1) <> " " Then buildValue += Convert.ToInt16(Mid$(buildFreq, f + 1, 1))
                                TxYaesuFreq(chCnt) = Convert.ToByte(buildValue)
                                chCnt -= 1
                            Next
                            TxYaesuFreq(4) = &HA
                            TxMsg(TxYaesuFreq)
                        Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                            ' For these models the pairs go from byte 0 upward, in the reverse
                            ' byte order of the group above.
                            chCnt = 0
                            For f = 2 To 11 Step 2
                                buildValue = 0
                                If Mid$(buildFreq, f, 1) = "." Then f += 1
                                If Mid$(buildFreq, f, 1) <> " " Then buildValue = Convert.ToInt16(Mid$(buildFreq, f, 1)) * 16
                                If Mid$(buildFreq, f + 1, 1) = "." Then f += 1
                                If Mid$(buildFreq, f + 1, 1) <> " " Then buildValue += Convert.ToInt16(Mid$(buildFreq, f + 1, 1))
                                TxYaesuFreq(chCnt) = Convert.ToByte(buildValue)
                                chCnt += 1
                            Next
                            Select Case cboModel.SelectedIndex
                                Case inYaesu847
                                    ' For inYaesu847 the opcode depends on cboVFOMode: index 0
                                    ' gives &H01, 1 gives &H11, 2 gives &H21. Any other index
                                    ' leaves the &H0A the array started with.
                                    Select Case cboVFOMode.SelectedIndex
                                        Case 0
                                            TxYaesuFreq(4) = &H1
                                            Exit Select
                                        Case 1
                                            TxYaesuFreq(4) = &H11
                                            Exit Select
                                        Case 2
                                            TxYaesuFreq(4) = &H21
                                        Case Else
                                            Exit Select
                                    End Select
                                Case Else
                                    TxYaesuFreq(4) = &H1
                            End Select
                            TxMsg(TxYaesuFreq)
                    End Select
                Case inKen, inElecraft
                    ' Digits are copied as ASCII into the "FA" message starting at byte 3. A space
                    ' leaves the preset "0" (&H30), and a "." is skipped without using a byte
                    ' position.
                    inPos = 3
                    For f = 1 To 12
                        If Mid$(buildFreq, f, 1) = "." Then f += 1
                        If Mid$(buildFreq, f, 1) <> " " Then setKenFreq(inPos) = Convert.ToByte(Asc(Mid$(buildFreq, f, 1)))
                        inPos += 1
                    Next
                    TxMsg(setKenFreq)
                    If inScanning = 0 Then
                        ' Arms Wait4Rx for a 14-byte reply framed by "FA" and ";", tagged as a
                        ' frequency reply.
                        inExpectedRx = 14
                        SerialPort.StartTrigger = "FA"
                        stEndTrigger = ";"
                        stRxType = "FREQ"
                        Wait4Rx()
                    End If
                Case inIcom
                    'SEND SET frequency message
                    'pack two digits per byte, skipping the decimal points
                    If stRadioModel <> "731" And stRadioModel <> "735" Then
                        buildValue = 0
                        ' Characters 1 and 2 are packed into byte 9 for models other than 731/735.
                        ' inExpectedRx is set to the length of the message that branch sends, 11
                        ' or 10 bytes.
                        If Mid$(buildFreq, 1, 1) <> " " Then buildValue = Convert.ToInt16(Mid$(buildFreq, 1, 1)) * 16
                        If Mid$(buildFreq, 2, 1) <> " " Then buildValue += Convert.ToInt16(Mid$(buildFreq, 2, 1))
                        setIcomFreq(9) = Convert.ToByte(buildValue)
                        boRadio731 = False
                        inExpectedRx = 11
                    Else
                        boRadio731 = True
                        inExpectedRx = 10
                    End If
                    inPos = 8
                    ' Remaining pairs, from character 3, are packed high digit first into byte 8
                    ' and then downward.
                    For f = 3 To 11 Step 2
                        buildValue = 0
                        If Mid$(buildFreq, f, 1) = "." Then f += 1
                        If Mid$(buildFreq, f, 1) <> " " Then buildValue = Convert.ToInt16(Mid$(buildFreq, f, 1)) * 16
                        If Mid$(buildFreq, f + 1, 1) = "." Then f += 1
                        If Mid$(buildFreq, f + 1, 1) <> " " Then buildValue += Convert.ToInt16(Mid$(buildFreq, f + 1, 1))
                        If boRadio731 = False Then
                            setIcomFreq(inPos) = Convert.ToByte(buildValue)
                        Else
                            setIcom731Freq(inPos) = Convert.ToByte(buildValue)
                        End If
                        inPos -= 1
                    Next
                    If boRadio731 = True Then
                        TxMsg(setIcom731Freq)
                    Else
                        TxMsg(setIcomFreq)
                    End If
                    If inScanning = 0 Then
                        ' The reply is framed by two &HFE bytes at the start and &HFD at the end,
                        ' matching the framing of the command itself.
                        SerialPort.StartTrigger = Chr(&HFE) & Chr(&HFE)
                        stEndTrigger = Chr(&HFD)
                        stRxType = "FREQ"
                        Wait4Rx()
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub
    '*****************************************************************************
    ' Sends the command bytes to the radio over the serial port or the network socket

    Public Sub TxMsg(ByVal cmd As Byte())
        ' Static guard: the DoEvents loop below can let a timer or click handler call TxMsg again,
        ' and a nested call returns at once without sending.
        Static inTxExecuting As Boolean
        ' Static total of tmrPoll.Interval added once per send while regKey is blank; it is kept
        ' for as long as the process runs.
        Static lnConnectTime As Long
        If inTxExecuting = True Then Exit Sub
        inTxExecuting = True
        Try
            ' The Do loop runs once and is used only so Exit Do can leave early.
            Do
                ' When the total reaches 150000 with no regKey, the user is told, boOnLine is
                ' cleared, and nothing is sent.
                If Trim(regKey) = "" And lnConnectTime >= 150000 Then
                    MsgBox("This program is not registered." & vbCr & _
                           "It is limited to 5 minutes of connection time per use." & vbCr & vbCr & _
                           "To register this program, visit" & vbCr & _
                           "www.radio-registration.example", , "DEMO VERSION LIMIT")
                    boOnLine = False
                    Exit Do
                End If
                ' Sending waits until tmrTimeout is disabled, keeping the UI responsive meanwhile.
                While tmrTimeout.Enabled
                    Application.DoEvents()
                End While
                ' The receive buffer is cleared before each send, so a reply is read from an empty
                ' buffer.
                stRxBuff = ""
                If boComMode = False And SerialPort.Enabled Then 'False = COM port  True = network socket
                    ' The serial path sends the bytes as a string converted by
                    ' SerialNET.Port.ByteArrayToString.
                    SerialPort.Write(SerialNET.Port.ByteArrayToString(cmd))
                ElseIf boComMode = True Then
                    If socRadio.Connected Then RadioSocTxRx(cmd, True)
                Else
                    ' With serial mode selected but SerialPort not enabled, nothing is sent or
                    ' counted.
                    Exit Do
                End If

                'IF NO REGISTRATION STAMP THEN COUNT CONNECT TIME TOWARD 5 MINUTE LIMIT
                If Trim(regKey) = "" Then lnConnectTime += tmrPoll.Interval

                If mnuRadioDiagnostics.Checked = True Then
                    Dim stVal As String
                    Dim ch As String
                    Dim f As Integer
                    stVal = "Tx: "
                    ' The diagnostic log shows inKen/inElecraft commands as text and other radios
                    ' as two-digit hex bytes separated by spaces, for example "Tx: FE FE ...".
                    For f = 0 To cmd.Length - 1
                        Dim inVal As Integer = Convert.ToInt32(cmd(f))
                        Select Case cboRadio.SelectedIndex
                            Case inKen, inElecraft
                                ch = Chr(Convert.ToInt32(inVal))
                                stVal = stVal & ch
                            Case Else
                                ch = Hex(inVal)
                                If ch.Length = 1 Then ch = "0" & ch
                                stVal = stVal & ch & " "
                        End Select
                    Next
                    Save2DXLog(stVal, False)
                End If
                Exit Do
            Loop
        Catch ex As Exception
            Save2DXLog("Error in TxMsg routine", False)
        End Try
        inTxExecuting = False
    End Sub
    '*****************************************************************************
    Private Sub cboBand_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboBand.SelectedIndexChanged

        ' Acts only while cboBand.ValueMember is empty and the radio is online; DisablePolling and
        ' EnableTmrPoll bracket the sends so polling stays off while they run.
        If cboBand.ValueMember = "" And boOnLine Then
            DisablePolling()
            Dim selMode As Byte
            Dim inSelMode As Integer
            Dim selFreq As String
            Dim i As Integer = cboBand.SelectedIndex

            Select Case btnVFO.Text
                Case "VFO-A"
                    ' The band's stored frequency and mode come from the list of whichever VFO
                    ' btnVFO currently shows.
                    selFreq = Convert.ToString(vfoFreqA(i))
                    inSelMode = Convert.ToInt32(vfoModeA(i))
                Case "VFO-B"
                    selFreq = Convert.ToString(vfoFreqB(i))
                    inSelMode = Convert.ToInt32(vfoModeB(i))
            End Select
            selMode = Convert.ToByte(inSelMode)
            ' Short values are left-padded with zeros to 7 characters before FormatFreq, for
            ' example "7074" becomes "0007074".
            If selFreq.Length < 7 Then selFreq = selFreq.PadLeft(7, "0"c)
            FormatFreq(selFreq)
            chkBandSpread.Checked = False
            SelectBand(selFreq)

            txtFreqScroll.Text = selFreq
            txtFreq.Text = selFreq
            txtFreqScroll.Visible = True
            txtFreqScroll.Enabled = True
            ' The mode is set before the frequency is sent.
            SetMode(selMode, selFreq)
            TxFreq(selFreq)
            oldBand = cboBand.Text
            EnableTmrPoll()
            ' Overrides the zero that TxFreq just stored in inHistoryTimer.
            inHistoryTimer = inMaxHistoryTimer
        End If
        ' Runs whether or not the band block ran; with a "BECN" scan active, scan mode is restored
        ' and polling is turned back on.
        If btnCtrlScan.Text = "BECN" Then
            SetScanMode(True)
            tmrPoll.Enabled = True
        End If
    End Sub
    '*****************************************************************************

    Private Sub btnVFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVFO.Click
        If boOnLine Then
            Dim selFreq As String
            Dim inSelMode As Integer
            Dim selMode As Byte
            ' Switching VFO also relabels btnAB so that it copies the newly shown VFO into the
            ' other one, and loads that VFO's frequency and mode at its saved band index.
            Select Case btnVFO.Text
                Case "VFO-A"
                    btnVFO.Text = "VFO-B"
                    btnAB.Text = "A=B"
                    selFreq = Convert.ToString(vfoFreqB.Item(vfoBandB))
                    inSelMode = Convert.ToInt32(vfoModeB.Item(vfoBandB))
                    picBtnBar.Image = ImageList2.Images(1)
                Case "VFO-B"
                    btnVFO.Text = "VFO-A"
                    btnAB.Text = "B=A"
                    selFreq = Convert.ToString(vfoFreqA.Item(vfoBandA))
                    inSelMode = Convert.ToInt32(vfoModeA.Item(vfoBandA))
                    picBtnBar.Image = ImageList2.Images(0)
            End Select
            picBtnBar.Refresh()
            selMode = Convert.ToByte(inSelMode)
            ' Unlike the band handler, the stored frequency is passed to FormatFreq without zero
            ' padding.
            FormatFreq(selFreq)
            chkBandSpread.Checked = False
            SelectBand(selFreq)
            txtFreqScroll.Text = selFreq
            txtFreqScroll.Visible = True
            txtFreqScroll.Enabled = True
            SetMode(selMode, selFreq)
            TxFreq(selFreq)
            EnableTmrPoll()
        End If
    End Sub
    '********************************************************************************************
    'Copy the current band's frequency and mode from one VFO to the other
    Private Sub btnAB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAB.Click
        ' The band index comes from cboBand.Tag, not SelectedIndex, so it relies on Tag holding
        ' the current band position.
        Dim index As Integer = Convert.ToInt32(cboBand.Tag)
        Select Case btnAB.Text
            Case "A=B"
                vfoFreqA.Item(index) = vfoFreqB(index)
                vfoModeA.Item(index) = vfoModeB(index)
                vfoBandA = vfoBandB
            Case "B=A"
                vfoFreqB.Item(index) = vfoFreqA(index)
                vfoModeB.Item(index) = vfoModeA(index)
                vfoBandB = vfoBandA
        End Select
        ' Copying makes no radio call; only the lists, the band index and the button colour
        ' change.
        btnAB.BackColor = btnVFO.BackColor
    End Sub
    '*************************************************************************************************

End Class 'End Class CTR
