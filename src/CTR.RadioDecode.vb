' Decodes one reply from the radio held in stRxBuff and updates the form from it. For Icom the
' reply's command byte picks the kind of reply; for other radios the kind comes from stRxType as
' it stands on entry. An S-meter reply sets the meter bar, its label, the scope array and the scan
' stop, pause or hold state. A squelch reply updates inUnsquelched, a frequency reply goes to
' FormatRxFreq, and a model reply sets the title label. Separate routines fill the per-radio mode
' lists for both VFOs and open or close the serial port, saving the ini file afterwards.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Threading
Imports System.Drawing.Color
Imports SerialNET

Partial Public Class CTR
  Inherits System.Windows.Forms.Form


#Region " Comm Port Routines "


  ''' <summary>
  ''' Any decoded reply ends by restarting polling and clearing stRxBuff. An empty buffer or an
  ''' unreadable FT-100 meter value jumps straight to ClearRxBuff, so polling is not restarted.
  ''' </summary>
  Private Sub DecodeRxData1()

    Dim stCmd As String
    Dim inScopeLast As Integer
    Dim inLoop As Integer
    Const inSQ_Closed As Integer = 0
    Const inSQ_Open As Integer = 1
    Dim st As String
    ' Works on a local copy; the shared buffer is cleared only at the end.
    st = stRxBuff

    ' An empty reply leaves stRxType unchanged and skips DisablePolling/EnableTmrPoll.
    If st.Length = 0 Then GoTo ClearRxBuff
    ' Only Icom replies are classified here, by the byte at position 5; command bytes not listed
    ' leave stRxType as it was.
    If cboRadio.SelectedIndex = inIcom Then
      '--- Examine the Command # in the string to see what it IS
      Select Case Asc(Mid(st, 5, 1))
        ' Bytes 3 to 6 all carry frequency or mode data and go to the same frequency decoder.
        Case 3, 4, 5, 6 : stRxType = "FREQ"  '03=rd freq, 04=rd mode, 05=wt freq, 06=sv mode
        Case 21
          ' For command 21 (&H15) the byte at position 6 splits the reply: 1 means squelch status,
          ' and any other value is treated as an S-meter reading.
          Select Case Asc(Mid(st, 6, 1))
            Case &H1 : stRxType = "SQUELCH"  '15.1 = rd Squelch status
            Case Else : stRxType = "SMTR"    '15.2 = rd s-meter
          End Select
        ' Command 25 is &H19, the model query.
        Case 25 : stRxType = "MODEL" '19=rd rig model #
      End Select
    End If

    ' The diagnostics log writes the reply in groups of two characters for Yaesu, Kenwood and
    ' Elecraft. For Icom, whose replies are binary, each byte is written as a two-digit hex pair.
    If mnuRadioDiagnostics.Checked = True Then
      Dim stLog As String
      stLog = "Rx " & stRxType & ": "
      Select Case cboRadio.SelectedIndex
        Case inYaesu, inKen, inElecraft
          For inLoop = 1 To st.Length Step 2
            stCmd = Mid(st, inLoop, 2)
            stLog = stLog & stCmd & " "
          Next

        Case inIcom
          For inLoop = 1 To st.Length
            stCmd = Hex(Asc(Mid(st, inLoop, 1)))
            ' Hex gives no leading zero, so Chr(5) gives "5" and is padded to "05".
            If stCmd.Length = 1 Then stCmd = "0" & stCmd
            stLog = stLog & stCmd & " "
          Next
      End Select

      Save2DXLog(stLog, False)
    End If

    Dim stMsg As String
    Dim inSMtr As Integer
    Dim inSMtrLast As Integer
    Dim blScanOff As Boolean
    blScanOff = False
    stMsg = ""
    inSMtr = 0
    ' UCase makes the type match regardless of letter case.
    Select Case UCase(stRxType)

      Case "SMTR"
        'normally the S-mtr data ranges from 0 to 255 (28.5khz rez)
        '-----------put meter reading into SMETER PROGRESS BAR control---------------
        Try
          Select Case cboRadio.SelectedIndex
            Case inYaesu
              Select Case cboModel.SelectedIndex
                Case inYaesu100
                  ' The FT-100 reply must be exactly 18 characters, with the meter as a hex pair
                  ' at positions 7-8. A bad value jumps to ClearRxBuff, which clears the buffer but does
                  ' not restart polling.
                  If st.Length <> 18 Then GoTo FuncExit
                  Try
                    ' The raw hex pair goes straight to the bar and, through MeterExit, to the
                    ' label, so "A3" gives 163 and the label "S163". This skips the 0-15 label
                    ' mapping and the colour step, and inSMtr keeps the raw value for the
                    ' unsquelch bit test.
                    inSMtr = CType("&h" & Mid(st, 7, 2), Integer)
                    prgSMtr.Value = inSMtr
                    stCmd = Convert.ToString(inSMtr)
                    GoTo MeterExit
                  Catch
                    GoTo ClearRxBuff
                  End Try

                Case inYaesu757
                  If st.Length <> 2 Then GoTo FuncExit
                  Try
                    ' A reply that will not parse leaves inSMtr at 0 from its initial value.
                    inSMtr = CType("&h" & st, Integer)
                  Catch
                  End Try
                  ' This scale is inverted: a lower code gives a higher bar, so code 5 shows 10
                  ' and code 0 shows the maximum 15.
                  Select Case inSMtr
                    Case 0 : prgSMtr.Value = 15
                    Case 1 : prgSMtr.Value = 14
                    Case 2 : prgSMtr.Value = 13
                    Case 3 : prgSMtr.Value = 12
                    Case 4 : prgSMtr.Value = 11
                    Case 5 : prgSMtr.Value = 10
                    Case 6 : prgSMtr.Value = 9
                    Case 7 : prgSMtr.Value = 8
                    Case 8 : prgSMtr.Value = 7
                    Case 9 : prgSMtr.Value = 6
                    Case 10 : prgSMtr.Value = 5
                    Case 11 : prgSMtr.Value = 3
                    Case 12 : prgSMtr.Value = 1
                    Case Else : prgSMtr.Value = 0
                  End Select
                  ' Forcing 255 sets bit 128, so the unsquelch test further down never fires for
                  ' this model. The same holds for the 890, the 1000, Kenwood, Elecraft and Icom,
                  ' which also force 255.
                  inSMtr = 255

                Case inYaesu847
                  If st.Length <> 2 Then GoTo FuncExit
                  Try
                    inSMtr = CType("&h" & st, Integer)
                  Catch
                  End Try
                  ' Only the low five bits are used, halved to fit 0-15. For example &H9E = 158
                  ' gives 30 \ 2 = 15, and its bit 128 is set, so it does not count as
                  ' unsquelched.
                  prgSMtr.Value = (inSMtr And 31) \ 2

                Case inYaesu817, inYaesu857, inYaesu897
                  If st.Length <> 2 Then GoTo FuncExit
                  Try
                    inSMtr = CType("&h" & st, Integer)
                  Catch
                  End Try
                  ' The low nibble is the meter. &H8C shows 12 with bit 128 set; &H0C also shows
                  ' 12, but its bit 128 is clear, which takes the unsquelch path.
                  prgSMtr.Value = inSMtr And 15

                Case inYaesu890 : '1-byte 0-&HFF value
                  Try
                    ' No length check here: the first two characters are parsed and a bad parse
                    ' leaves 0.
                    inSMtr = CType("&h" & Mid(st, 1, 2), Integer)
                  Catch
                  End Try
                  ' Select Case takes the first matching range, so a reading of 1 falls in 0 To 1
                  ' and shows 0.
                  Select Case inSMtr
                    Case 0 To 1 : prgSMtr.Value = 0
                    Case 1 To 14 : prgSMtr.Value = 1
                    Case 15 To 25 : prgSMtr.Value = 2
                    Case 26 To 36 : prgSMtr.Value = 3
                    Case 37 To 43 : prgSMtr.Value = 4
                    Case 44 To 52 : prgSMtr.Value = 5
                    Case 53 To 57 : prgSMtr.Value = 6
                    Case 58 To 64 : prgSMtr.Value = 7
                    Case 65 To 73 : prgSMtr.Value = 8
                    Case 74 To 85 : prgSMtr.Value = 9
                    Case 86 To 99 : prgSMtr.Value = 10
                    Case 100 To 116 : prgSMtr.Value = 11
                    Case 117 To 133 : prgSMtr.Value = 12
                    Case 134 To 149 : prgSMtr.Value = 13
                    Case 150 To 167 : prgSMtr.Value = 14
                    Case Is > 167 : prgSMtr.Value = 15
                  End Select
                  inSMtr = 255

                Case inYaesu1000 '2-byte 0-&H9CF value (toggles between 2 simultaneous values A&B for SMtr)
                  Try
                    ' Only the first hex pair of the reply is read and mapped from 0-255 onto
                    ' 0-15.
                    inSMtr = CType("&h" & Mid(st, 1, 2), Integer)
                  Catch
                  End Try
                  Select Case inSMtr
                    Case 0 To 24 : prgSMtr.Value = 0
                    Case 25 To 39 : prgSMtr.Value = 1
                    Case 40 To 59 : prgSMtr.Value = 2
                    Case 60 To 71 : prgSMtr.Value = 3
                    Case 72 To 87 : prgSMtr.Value = 4
                    Case 88 To 107 : prgSMtr.Value = 5
                    Case 108 To 119 : prgSMtr.Value = 6
                    Case 120 To 141 : prgSMtr.Value = 7
                    Case 142 To 153 : prgSMtr.Value = 8
                    Case 154 To 174 : prgSMtr.Value = 9
                    Case 175 To 187 : prgSMtr.Value = 10
                    Case 188 To 201 : prgSMtr.Value = 11
                    Case 202 To 219 : prgSMtr.Value = 12
                    Case 220 To 235 : prgSMtr.Value = 13
                    Case 236 To 254 : prgSMtr.Value = 14
                    Case 255 : prgSMtr.Value = 15
                  End Select
                  inSMtr = 255

                Case Else
                  GoTo FuncExit
              End Select

            Case inKen, inElecraft
              ' The meter field is two decimal digits, at positions 5-6 in a 7-character reply or
              ' 6-7 in an 8-character one. Other lengths are dropped.
              If Not (st.Length = 7 Or st.Length = 8) Then GoTo FuncExit 'Exit if Ser data was garbled
              Try
                If st.Length = 7 Then
                  inSMtr = Convert.ToInt32(Mid(st, 5, 2))
                Else
                  inSMtr = Convert.ToInt32(Mid(st, 6, 2))
                End If
              Catch
                inSMtr = 0
              End Try
              ' Halving maps the reading to the bar, so "30" gives 15 and "07" gives 3.
              prgSMtr.Value = inSMtr \ 2
              inSMtr = 255

            Case inIcom
              '#### LOTS of Conversions to make this into the BCD reading it should be ####
              If st.Length <> 9 Then GoTo FuncExit
              ' The 9-byte reply carries the reading as BCD in bytes 7 (hundreds) and 8 (tens and
              ' units).
              inSMtr = Asc(Mid(st, 8, 1))              'convert 3rd byte to BCD(1-digit)
              ' inSMtrLast is reused as a scratch value here: byte &H28 gives 2 * 10 + 8 = 28.
              inSMtrLast = ((inSMtr And &HF0) \ 16) * 10 + (inSMtr And &HF)
              ' With bytes &H01 and &H28 the total is 100 + 28 = 128, which the table below shows
              ' as 9.
              inSMtr = Asc(Mid(st, 7, 1)) * 100        'convert 1st byte to 100's BCD
              inSMtr = inSMtr + inSMtrLast             'add 1 digit BCD to 100's value
              Select Case inSMtr
                Case 0 To 17 : prgSMtr.Value = 0      'convert to correct 0-15 sclae
                Case 18 To 30 : prgSMtr.Value = 1
                Case 31 To 45 : prgSMtr.Value = 2
                Case 46 To 58 : prgSMtr.Value = 3
                Case 59 To 68 : prgSMtr.Value = 4
                Case 69 To 83 : prgSMtr.Value = 5
                Case 84 To 98 : prgSMtr.Value = 6
                Case 99 To 107 : prgSMtr.Value = 7
                Case 108 To 120 : prgSMtr.Value = 8
                Case 121 To 142 : prgSMtr.Value = 9
                Case 143 To 161 : prgSMtr.Value = 10
                Case 162 To 184 : prgSMtr.Value = 11
                Case 185 To 203 : prgSMtr.Value = 12
                Case 204 To 228 : prgSMtr.Value = 13
                Case 229 To 240 : prgSMtr.Value = 14
                Case Else : prgSMtr.Value = 15
              End Select
              inSMtr = 255

            Case Else
              GoTo FuncExit
          End Select 'Radio Select()

          'put SMeter numeric value in label beside S-meter
          Select Case prgSMtr.Value
            ' Values above 9 are shown as decibels over S9, so 12 reads "S9+30". A value outside
            ' 0-15 hides the label and skips the scope update.
            Case 0 To 9 : stCmd = Convert.ToString(prgSMtr.Value)
            Case 10 : stCmd = "9+10"
            Case 11 : stCmd = "9+20"
            Case 12 : stCmd = "9+30"
            Case 13 : stCmd = "9+40"
            Case 14 : stCmd = "9+50"
            Case 15 : stCmd = "9+60"
            Case Else
              lblSMtr.Visible = False
              GoTo SMtrThresholdTest
          End Select

          ' Readings over S9 are shown white on red; others black on light grey.
          If prgSMtr.Value > 9 Then
            lblSMtr.ForeColor = White
            lblSMtr.BackColor = Red
          Else
            lblSMtr.ForeColor = Black
            lblSMtr.BackColor = LightGray
          End If

' The FT-100 path joins here with its raw value already in stCmd.
MeterExit:
          lblSMtr.Visible = True
          lblSMtr.Text = "S" & stCmd

          '--SCOPE UPDATE ROUTINES---add sig strength data to array 
          If Not inScanning = 0 And cboScanType.SelectedIndex = inScanScope Then
            Try
              If btnZoom.Text = "z" Then
                ' Sets how many scope slots one reading fills. The loop writes inScopeLast + 1
                ' entries, so slider index 2 fills 10 entries zoomed and 4 otherwise.
                inScopeLast = cboSliderRes.SelectedIndex * 4 + 1
              Else
                inScopeLast = cboSliderRes.SelectedIndex + 1
              End If

              For inLoop = inScopeCntr To inScopeCntr + inScopeLast
                If btnScopeHold.Text = "^" Then 'Peak Hold mode
                  ' Peak hold keeps the larger of the stored and new value. An entry holding the
                  ' marker 16 takes its left neighbour's value.
                  If Convert.ToInt32(arScope(inLoop)) < prgSMtr.Value + 1 Then
                    arScope(inLoop) = prgSMtr.Value + 1
                  ElseIf Convert.ToInt32(arScope(inLoop)) = 16 Then
                    arScope(inLoop) = arScope(inLoop - 1)
                  End If

                Else 'Average Mode - 5-Full intensity values, then 6th is 0-intensity
                  ' Values are stored as bar + 1.
                  arScope(inLoop) = prgSMtr.Value + 1
                End If
              Next
              ' After Next, inLoop is one past the last slot written, and 16 marks the current
              ' scope position. Any index past the array bounds is swallowed by the Catch.
              arScope(inLoop) = 16
            Catch
            End Try
          End If

          '------TEST & PAUSE for S-METER threshold--------
          'Save current audio status, comare to previous status
          'for Stop on Unsq detection feature

SMtrThresholdTest:

          ' Threshold and unsquelch tests run only while inScanning is nonzero. Stop only sets
          ' blScanOff, and FuncExit resets the scan controls. Pause applies only when inScanning
          ' is -1, while Hold applies in any scan state.
          Try '------------S-Meter Threshold Trap-----------
            'Scan=Scanning, Mem Tune=-1, Scope=-3
            If Not inScanning = 0 Then

              Try
                If prgSMtr.Value >= inSMtrThreshold Then
                  If mnuSMtrStop.Checked = True Then
                    blScanOff = True        'set flag to turn OFF scan if found
                    Save2DXLog("Scan=Off - S-mtr>=" & inSMtrThreshold, False)
                    '--Turn SCAN off so band change & Scan msg won't be overwritten
                    stMsg = mnuSMtr.Text  'set note to stay on screen
                  ElseIf (mnuSMtrPause.Checked And inScanning = -1) Or mnuSMtrHold.Checked = True Then
                    ' Pausing replaces the scan state with inScanPause, so the "-1 only" pause
                    ' rule cannot fire again until scanning resumes.
                    inScanning = inScanPause
                    If mnuSMtrPause.Checked = True Then
                      Save2DXLog("Scan-Pause=" & inScanning & " S-mtr>=" & inSMtrThreshold, False)
                    Else
                      Save2DXLog("Scan-Hold S-mtr>=" & inSMtrThreshold, False)
                    End If
                  End If
                End If
              Catch
              End Try '----------s-mtr threshold trap

              'Scan should pause when audio is detection
              'flag is set by btnSqlOpen_Click routine
              If (inSMtr And 128) = 0 Then
                ' Reached only when bit 128 of inSMtr is clear, which the forced 255 above rules
                ' out for most radios.
                If mnuUnSqStop.Checked = True Then
                  blScanOff = True
                  Save2DXLog("Scan=Off - Unsq", False)
                  stMsg = mnuUnSq.Text
                ElseIf (mnuUnSqPause.Checked And inScanning = -1) Or mnuUnSqHold.Checked = True Then
                  inScanning = inScanPause
                  If mnuUnSqPause.Checked = True Then
                    Save2DXLog("Scan-Pause=" & inScanning & " Unsq", False)
                  Else
                    Save2DXLog("Scan-Hold", False)
                  End If
                End If
              End If
            End If

          Catch
          End Try

FuncExit:
          ' Early length failures also land here with blScanOff false, so they only refresh the
          ' bar.
          If blScanOff = True Then
            inScanning = 0
            btnCtrlScan.Text = "Scan"
            btnCtrlScan.BackColor = LightGreen
            btnCtrlScan.ForeColor = Black
            lblNotes.Text = stMsg
          End If
          prgSMtr.Refresh()

        Catch
          '--Source of error....no idea---
          Save2DXLog("->Error in S-meter decode routine", False)
        End Try

        '------Unsquelch the receiver--------
      Case "SQUELCH"
        ' Defaults to closed; only an 8-byte reply supplies the status byte at position 7. Only
        ' the value 1 counts as open.
        inUnsquelched = inSQ_Closed
        If st.Length = 8 Then inUnsquelched = Asc(Mid(st, 7, 1))

        'Handle freq Scan/Pause if open & option is selected
        If Not inScanning = 0 And inUnsquelched = inSQ_Open Then
          If mnuUnSqStop.Checked = True Then
            inScanning = 0
            btnCtrlScan.Text = "Scan"
            btnCtrlScan.BackColor = LightGreen
            btnCtrlScan.ForeColor = Black
            lblNotes.Text = mnuUnSq.Text 'text message from manu item
          ElseIf (mnuUnSqPause.Checked And inScanning = -1) Or mnuUnSqHold.Checked = True Then
            inScanning = inScanPause
          End If
        End If

      Case "FREQ"
        ' The whole reply is passed on to FormatRxFreq.
        FormatRxFreq(st)

      Case "MODEL"
        Select Case cboRadio.SelectedIndex
          Case inKen
            ' The Kenwood model is three decimal digits at positions 3-5. An unlisted id is shown
            ' as the digits read, e.g. "005"; a reply without three digits there is not used.
            If Not Mid(st, 3, 3) Like "###" Then Exit Select
            stRadioModel = Mid(st, 3, 3)
            ' The digits are already validated, so Convert.ToInt32 cannot fail; ids not listed
            ' keep their three digits, such as "005".
            Select Case Convert.ToInt32(stRadioModel)
              Case 1 : stRadioModel = "711"
              Case 2 : stRadioModel = "811"
              Case 3 : stRadioModel = "940"
              Case 6 : stRadioModel = "140/680"
              Case 9 : stRadioModel = "850"
              Case 10 : stRadioModel = "450"
              Case 11 : stRadioModel = "690"
              Case 12 : stRadioModel = "950"
              Case 17 : stRadioModel = "570"
              Case 19 : stRadioModel = "2000"
            End Select

            ' The model name becomes the title and is also saved as the default name.
            lblName.Text = "CTR: TS-" & stRadioModel
            stDefaultName = lblName.Text 'assign name in CW title line
          Case inIcom
            ' Replies of any other length leave the title unchanged.
            If st.Length = 7 Then
              stRadioModel = Mid(st, 6, 1)
              ' Byte 6 is the radio's address; an unlisted one is shown as "Adrs" with its hex
              ' value.
              Select Case Asc(stRadioModel)
                Case &H4 : stRadioModel = "735"
                Case &H8 : stRadioModel = "R7000"
                Case &H10 : stRadioModel = "275"
                Case &H12 : stRadioModel = "375"
                Case &H14 : stRadioModel = "475"
                Case &H16 : stRadioModel = "575"
                Case &H18 : stRadioModel = "1275"
                Case &H1A : stRadioModel = "R71"
                Case &H1C : stRadioModel = "751A"
                Case &H1E : stRadioModel = "761"
                Case &H20 : stRadioModel = "271"
                Case &H22 : stRadioModel = "471"
                Case &H24 : stRadioModel = "1271"
                Case &H26 : stRadioModel = "781"
                Case &H28 : stRadioModel = "725"
                Case &H2A : stRadioModel = "R9000"
                Case &H2C : stRadioModel = "765"
                Case &H2E : stRadioModel = "970"
                Case &H30 : stRadioModel = "726"
                Case &H32 : stRadioModel = "R72"
                Case &H34 : stRadioModel = "R7100"
                Case &H38 : stRadioModel = "728"
                Case &H3A : stRadioModel = "729"
                Case &H3C : stRadioModel = "737"
                Case &H3E : stRadioModel = "707"
                Case &H40 : stRadioModel = "736"
                Case &H42 : stRadioModel = "820"
                Case &H44 : stRadioModel = "738"
                Case &H46 : stRadioModel = "775"
                Case &H48 : stRadioModel = "706"
                Case &H4A : stRadioModel = "R8500"
                Case &H4C : stRadioModel = "821"
                Case &H4E : stRadioModel = "706MkII"
                Case &H50 : stRadioModel = "756"
                Case &H52 : stRadioModel = "R-10"
                Case &H56 : stRadioModel = "746"
                Case &H58 : stRadioModel = "706MkIIG"
                Case &H5A : stRadioModel = "R75"
                Case &H5C : stRadioModel = "756Pro"
                Case &H5E : stRadioModel = "718"
                Case &H60 : stRadioModel = "910"
                Case &H62 : stRadioModel = "78"
                Case &H64 : stRadioModel = "756ProII"
                Case &H66 : stRadioModel = "746Pro"
                Case &H68 : stRadioModel = "703"
                Case &H70 : stRadioModel = "7000"
                Case Else : stRadioModel = "Adrs " & Hex(Asc(stRadioModel))
              End Select

              lblName.Text = "CTR: Icom " & stRadioModel
              stDefaultName = lblName.Text 'assign name in CW title line
            End If
          Case Else
            'do nothing
        End Select

    End Select

    'Tag next SerPort Event as Complete and connected
    'to start next command & turn on Timeout Routine.
    DisablePolling()
    ' Clearing stRxType after DisablePolling and before EnableTmrPoll means a non-Icom reply that
    ' arrives next is not decoded with this reply's type.
    stRxType = "" 'Get End of Command Response from radio
    EnableTmrPoll()
ClearRxBuff:
    ' Every path except an exception outside the Try ends here, so each reply is processed once.
    stRxBuff = ""
  End Sub

  ''' <summary>
  ''' Rebuilds both mode lists with 35 entries for Kenwood/Elecraft, Icom and Yaesu. Kenwood and
  ''' Elecraft entries are ASCII digit codes &amp;H31-&amp;H35, while Icom and Yaesu use plain
  ''' numbers. Any other radio leaves both lists empty.
  ''' </summary>
  Private Sub SetVFOModeArray()

    ' Clearing first stops repeated calls from appending a second set of 35.
    vfoModeA.Clear()
    vfoModeB.Clear()
    Dim inLoop As Integer
    Select Case cboRadio.SelectedIndex
      Case inKen, inElecraft
        With vfoModeA
          .Add(&H35) : .Add(&H35) : .Add(&H34) : .Add(&H35) : .Add(&H31)
          .Add(&H31) : .Add(&H32) : .Add(&H31) : .Add(&H33) : .Add(&H32)
          .Add(&H32) : .Add(&H32) : .Add(&H32) : .Add(&H32) : .Add(&H32)
          .Add(&H34) : .Add(&H34) : .Add(&H34) : .Add(&H34) : .Add(&H34)
          .Add(&H34) : .Add(&H34) : .Add(&H34) : .Add(&H34) : .Add(&H34)
          .Add(&H34) : .Add(&H34) : .Add(&H34) : .Add(&H34) : .Add(&H34)
          .Add(&H34) : .Add(&H34) : .Add(&H34) : .Add(&H34) : .Add(&H34)
        End With

      Case inIcom
        With vfoModeA
          .Add(2) : .Add(2) : .Add(5) : .Add(2) : .Add(0)
          .Add(0) : .Add(1) : .Add(0) : .Add(3) : .Add(1)
          .Add(1) : .Add(1) : .Add(1) : .Add(1) : .Add(1)
          .Add(5) : .Add(5) : .Add(5) : .Add(5) : .Add(5)
          .Add(6) : .Add(5) : .Add(5) : .Add(5) : .Add(5)
          .Add(5) : .Add(5) : .Add(5) : .Add(5) : .Add(5)
          .Add(5) : .Add(5) : .Add(5) : .Add(5) : .Add(5)
        End With

      Case inYaesu
        With vfoModeA
          .Add(4) : .Add(4) : .Add(8) : .Add(4) : .Add(0)
          .Add(0) : .Add(1) : .Add(0) : .Add(2) : .Add(1)
          .Add(1) : .Add(1) : .Add(1) : .Add(1) : .Add(1)
          .Add(8) : .Add(8) : .Add(8) : .Add(8) : .Add(8)
          .Add(8) : .Add(8) : .Add(8) : .Add(8) : .Add(8)
          .Add(8) : .Add(8) : .Add(8) : .Add(8) : .Add(8)
          .Add(8) : .Add(8) : .Add(8) : .Add(8) : .Add(8)
        End With
    End Select

    ' VFO B starts as an entry-by-entry copy of VFO A.
    For inLoop = 0 To vfoModeA.Count - 1
      vfoModeB.Add(vfoModeA.Item(inLoop))
    Next
  End Sub


#End Region

#Region " Comm Port Open/Close "

  ''' <summary>
  ''' Enables the port if needed. A failure shows a message box and puts the controls in the
  ''' off-line state. Both outcomes then clear stRxType, stop tmrTimeout and save the ini file.
  ''' </summary>
  Private Sub OpenComPort()

    With Me.SerialPort
      If Not .Enabled Then
        Try
          .Enabled = True
        Catch ex As Exception
          MessageBox.Show("Unable to open COM" & .ComPort & vbCr & vbCr & _
                          "If this is a Bluetooth port, make " & _
                          "sure the port is enabled and connected to the Bluetooth device.")
        End Try

        If Not .Enabled Then
          GoTo ComPortError
        End If
      End If

      ' The Bluetooth baud set-up runs only when a Bluetooth type other than index 0 is chosen.
      If cboBTType.SelectedIndex > 0 Then
        SetBlueBaud()
      End If
      SetCtrlState(True)
      ' The status note shows the port and baud rate in use, for example "On-line: COM3 at 9600
      ' baud".
      stDefaultNote = "On-line: COM" & .ComPort & " at " & .BaudRate & " baud"
      lblNotes.Text = stDefaultNote
      GoTo SkipError
ComPortError:
      SetCtrlState(False)
SkipError:
    End With

    ' An empty stRxType marks that no reply is awaited before the first command.
    stRxType = "" 'start comm function flag

    tmrTimeout.Enabled = False
    SaveIniFile()
  End Sub

  ''' <summary>
  ''' Purge, CloseRadio and DisablePolling run while the port is still enabled. The off-line control
  ''' state and the ini save happen even when the port was already closed.
  ''' </summary>
  Private Sub CloseComPort()
    If SerialPort.Enabled Then
      SerialPort.Purge(True, True)
      CloseRadio()
      DisablePolling()
      SerialPort.Enabled = False
    End If
    SetCtrlState(False)
    SaveIniFile()
  End Sub

#End Region

End Class
