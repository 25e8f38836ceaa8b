Imports System.Threading
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the settings file from stRootPath line by line and applies each line to a field, menu
    ''' caption or control according to its position after the header. Once the file is closed, it
    ''' opens the list and log files if their names were found. Many cases read values stored by
    ''' earlier lines, so the line order in the file is significant.
    ''' </summary>
    Private Sub OpenIniFile()
        'gets starting data and previous control settings
        Dim boListFile As Boolean = False
        Dim boLogFile As Boolean
        Dim inList As Integer
        Dim inString As Integer
        Dim srIniFile As System.IO.StreamReader
        Dim stText As String
        Dim inRow As Integer

        Try
            ' A failed open, or any exception thrown later in the loop that is not caught locally,
            ' jumps to the outer Catch. A bad number for Convert.ToInt32 or an out-of-range
            ' SelectedIndex are examples. Settings already applied stay applied, and the list and
            ' log files are not opened.
            srIniFile = IO.File.OpenText(stRootPath & "CTR_ini.txt")
            stText = srIniFile.ReadLine
            ' inList counts data lines after the header, so the first data line is handled by Case
            ' 1, the second by Case 2, and so on.
            inList = 1
            ' Only a header whose first 12 characters, uppercased, equal the marker text is
            ' accepted. Any other first line means no settings are applied. The reader is still
            ' closed, and both open flags stay False.
            If stText <> "" And Mid$(UCase(stText), 1, 12) = "CTR_INI FILE" Then
                ' The loop ends at the first empty line or at end of file, because ReadLine then
                ' returns Nothing, which compares equal to "". Every later setting keeps its
                ' current value, which is why unused positions still need a non-empty placeholder
                ' line.
                While stText <> ""
                    stText = srIniFile.ReadLine
                    If stText <> "" Then
                        Select Case inList
                            Case 1
                                ' The call sign is stored in upper case whatever case the file
                                ' uses.
                                txtcall.Text = UCase(stText)
                            Case 2
                                regKey = stText
                            Case 3
                                ' These combo indexes are taken as stored. A value past the item
                                ' count throws and ends the whole load through the outer Catch.
                                cboRadio.SelectedIndex = Convert.ToInt32(stText)
                            Case 4
                                cboBand.SelectedIndex = Convert.ToInt32(stText)
                            Case 5
                                cboMode.SelectedIndex = Convert.ToInt32(stText)
                            Case 6
                                cboScanType.SelectedIndex = Convert.ToInt32(stText)
                            Case 7
                                cboSliderRes.SelectedIndex = Convert.ToInt32(stText)
                            Case 8
                                'list file name
                                stListFileName = Trim$(stText)
                                If stListFileName <> "" Then
                                    boListFile = True 'open list file at start up
                                End If
                            Case 9
                                inRow = Convert.ToInt32(stText)
                            Case 10
                                SerialPort.BaudRate = Convert.ToInt32(stText)
                            Case 11
                                SerialPort.ComPort = Convert.ToInt32(stText)
                            Case 12
                                inScanSpeed = Convert.ToInt32(stText)
                                ' Menu captions are rebuilt from the loaded number so they show
                                ' the restored value, for example 50 gives "Scan Speed=50 mS".
                                mnuScanSpeed.Text = "Scan Speed=" & inScanSpeed & " mS"
                            Case 13
                                inSMtrThreshold = Convert.ToInt32(stText)
                                mnuSMtrSet.Text = "S-Mtr>=" & inSMtrThreshold
                            Case 14
                                ' The defaults are written first so that each type leaves one
                                ' meaningful caption. Any value outside 1 to 6 keeps the "ignore"
                                ' captions and note.
                                mnuSMtr.Text = "Ignore S-Mtr"
                                mnuUnSq.Text = "Ignore Unsquelch"
                                inScanType = Convert.ToInt32(stText)
                                lblNotes.Text = "Ignore Unsq && S-mtr"
                                ' Types 1 to 3 react to unsquelch and types 4 to 6 to the S-meter
                                ' threshold. Each checks its menu item and copies the caption into
                                ' lblNotes.
                                Select Case inScanType
                                    Case 1
                                        mnuUnSqPause.Checked = True
                                        mnuUnSq.Text = "Pause on Unsquelch"
                                        lblNotes.Text = mnuUnSq.Text
                                    Case 2
                                        mnuUnSqHold.Checked = True
                                        mnuUnSq.Text = "Hold on Unsquelch"
                                        lblNotes.Text = mnuUnSq.Text
                                    Case 3
                                        mnuUnSqStop.Checked = True
                                        mnuUnSq.Text = "Stop on Unsquelch"
                                        lblNotes.Text = mnuUnSq.Text
                                    Case 4
                                        mnuSMtrPause.Checked = True
                                        mnuSMtr.Text = "Pause on S-Mtr>=" & inSMtrThreshold
                                        lblNotes.Text = mnuSMtr.Text
                                    Case 5
                                        mnuSMtrHold.Checked = True
                                        mnuSMtr.Text = "Hold on S-Mtr>=" & inSMtrThreshold
                                        lblNotes.Text = mnuSMtr.Text
                                    Case 6
                                        mnuSMtrStop.Checked = True
                                        mnuSMtr.Text = "Stop on S-Mtr>=" & inSMtrThreshold
                                        lblNotes.Text = mnuSMtr.Text
                                End Select
                                ' stScanNote keeps the note text chosen here so it can be shown
                                ' again later.
                                stScanNote = lblNotes.Text
                            Case 15
                                inScanPause = Convert.ToInt32(stText)
                                mnuScanPause.Text = "Scan Pause=" & inScanPause & " mS"
                            Case 16
                                Try
                                    ' A value that does not convert leaves inPollSpeed unchanged,
                                    ' and the checks below still run.
                                    inPollSpeed = Convert.ToInt32(stText)
                                Catch

                                End Try

                                ' Anything under 100 ms becomes 300 ms. Both timers then run at
                                ' half the poll speed. For example, 300 gives a 150 ms interval
                                ' for tmrPoll and tmrTimeout.
                                If inPollSpeed < 100 Then inPollSpeed = 300
                                tmrPoll.Interval = (inPollSpeed \ 2)
                                tmrTimeout.Interval = tmrPoll.Interval
                                mnuPollSpeed.Text = "Poll Speed=" & inPollSpeed & " mS"
                            Case 17 'dx clstr address
                                If stText.Length > 0 Then
                                    Dim stDX As String
                                    cboDXClstrAdrs.Items.Clear()
                                    ' A line with a dot is split on spaces, and each token that
                                    ' contains a dot becomes an address. A token is added only
                                    ' when a space follows it, so "a.b c.d " yields two entries. A
                                    ' line with no dot is added whole as one address.
                                    If InStr(stText, ".") > 0 Then
                                        stDX = ""
                                        For inString = 1 To stText.Length
                                            If Mid$(stText, inString, 1) <> " " Then
                                                stDX &= Mid$(stText, inString, 1)
                                            Else
                                                If InStr(stDX, ".") > 0 Then cboDXClstrAdrs.Items.Add(Trim$(stDX))
                                                stDX = ""
                                            End If
                                        Next
                                    Else
                                        cboDXClstrAdrs.Items.Add(Trim$(stText))
                                    End If
                                End If
                            Case 18
                                If cboDXClstrAdrs.Items.Count > 0 Then
                                    If Val(stText) > 0 Then
                                        cboDXClstrAdrs.SelectedIndex = Convert.ToInt32(stText)
                                    Else
                                        cboDXClstrAdrs.SelectedIndex = 0
                                    End If
                                End If
                            Case 19
                                If stText.Length > 0 Then
                                    cboDXClstrTxData.Items.Clear()
                                    ' Items are separated by carets, and each item is added when
                                    ' its closing caret is reached. For "SH/DX^SET/X^" two trimmed
                                    ' items are added. Without any caret, the line becomes a
                                    ' single item.
                                    If InStr(stText, "^") > 0 Then
                                        Dim stDX As String
                                        stDX = ""
                                        For inString = 1 To stText.Length
                                            If Mid$(stText, inString, 1) <> "^" Then
                                                stDX &= Mid$(stText, inString, 1)
                                            Else
                                                cboDXClstrTxData.Items.Add(Trim$(stDX))
                                                stDX = ""
                                            End If
                                        Next
                                    Else
                                        cboDXClstrTxData.Items.Add(Trim$(stText))
                                    End If
                                End If
                            Case 20
                                If stText.Length > 0 Then
                                    ' Each caret-terminated token names a band to enable in the DX
                                    ' filter. For example, "20^40^" checks chkDX20 and chkDX40.
                                    ' Unknown tokens are ignored. Boxes are only ever set True
                                    ' here, never cleared.
                                    If InStr(stText, "^") > 0 Then
                                        Dim stDX As String
                                        stDX = ""
                                        For inString = 1 To stText.Length
                                            If Mid$(stText, inString, 1) <> "^" Then
                                                stDX &= Mid$(stText, inString, 1)
                                            Else
                                                Select Case stDX
                                                    Case "160"
                                                        chkDX160.Checked = True
                                                    Case "80"
                                                        chkDX80.Checked = True
                                                    Case "60"
                                                        chkDX60.Checked = True
                                                    Case "40"
                                                        chkDX40.Checked = True
                                                    Case "30"
                                                        chkDX30.Checked = True
                                                    Case "20"
                                                        chkDX20.Checked = True
                                                    Case "17"
                                                        chkDX17.Checked = True
                                                    Case "15"
                                                        chkDX15.Checked = True
                                                    Case "12"
                                                        chkDX12.Checked = True
                                                    Case "10"
                                                        chkDX10.Checked = True
                                                    Case "6"
                                                        chkDX6.Checked = True
                                                    Case "2"
                                                        chkDX2.Checked = True
                                                    Case "220"
                                                        chkDX220.Checked = True
                                                    Case "440"
                                                        chkDX440.Checked = True
                                                End Select
                                                stDX = ""
                                            End If
                                        Next
                                    Else
                                        ' A non-empty line with no caret selects no bands, and
                                        ' instead the filter panel is shown at a fixed spot on top
                                        ' of the form.
                                        With pnlDXFilter
                                            .Visible = True
                                            .Left = 104
                                            .Top = 14
                                            .Visible = True
                                            .BringToFront()
                                        End With
                                    End If
                                End If
                            Case 21
                                ' Convert.ToByte limits the address to 0 to 255. The caption shows
                                ' it as two hex digits, for example 10 gives "A", which is padded
                                ' to "0A".
                                inIcomAdrs = Convert.ToByte(stText)
                                Dim stAdrs As String
                                stAdrs = Hex$(inIcomAdrs)
                                If stAdrs.Length = 1 Then stAdrs = "0" & stAdrs
                                mnuIcomAdrs.Text = "Icom Adrs=" & stAdrs
                            Case 22
                                'log file name
                                stLogFileName = Trim$(stText)
                                If stLogFileName <> "" Then
                                    boLogFile = True 'open log file at start up
                                End If
                            Case 23
                                'dx log file name
                                stDXLogFileName = Trim$(stText)
                            Case 24
                                ' Boolean lines are parsed by Convert.ToBoolean, so the file must
                                ' hold text such as True or False. Anything else throws and ends
                                ' the load.
                                mnuDXClstrAddWhiteSpace.Checked = Convert.ToBoolean(stText)
                            Case 25
                                'time format selection
                                Select Case Trim$(stText)
                                    Case "2"
                                        mnuDDMMYYYY.Checked = True
                                        mnuMMDDYYYY.Checked = False
                                    Case "3"
                                        mnuYYYYMMDD.Checked = True
                                        mnuMMDDYYYY.Checked = False
                                    Case "4"
                                        mnuYYYYDDMM.Checked = True
                                        mnuMMDDYYYY.Checked = False
                                    Case Else
                                        mnuMMDDYYYY.Checked = True
                                End Select
                            Case 26
                                chkUseCBOMode.Checked = Convert.ToBoolean(stText)
                            Case 27
                                'announce factory call on CW for Icom
                                mnuAutoAnnounce.Checked = Convert.ToBoolean(stText)
                            Case 28
                                txtScanStart.Text = stText
                            Case 29
                                txtScanEnd.Text = stText
                            Case 30
                                'add frequency per list change event
                                mnuTrackSelected.Checked = Convert.ToBoolean(stText)
                                ' The grid background follows the tracking option, light blue when
                                ' on and linen when off.
                                If mnuTrackSelected.Checked = False Then
                                    grdList.BackColor = Color.Linen
                                Else
                                    grdList.BackColor = Color.LightBlue
                                End If
                            Case 31
                                'transciever model
                                Try
                                    cboModel.SelectedIndex = Convert.ToInt32(stText)
                                Catch

                                End Try
                            Case 32
                                'radix point
                                If Convert.ToBoolean(stText) = True Then
                                    mnuDecimalComma.Checked = True
                                    mnuDecimalPeriod.Checked = False
                                    mnuDecimalEquals.Text = "Decimal = ,"
                                Else
                                    mnuDecimalComma.Checked = False
                                    mnuDecimalPeriod.Checked = True
                                    mnuDecimalEquals.Text = "Decimal = ."
                                End If

                            Case 33
                                stHostAdrs = stText
                            Case 34
                                stHostPort = stText
                            Case 35
                                boComMode = Convert.ToBoolean(stText)
                                If boComMode = True Then
                                    mnuComPort.Text = "Host Adrs=" & stHostAdrs
                                    mnuBaud.Text = "Host Port=" & stHostPort
                                    mnuBaud.Enabled = True
                                End If
                            Case 36
                                'get previous spots from PacketCluster after connect to DX cluster
                                mnuGetPrevSpots.Checked = Convert.ToBoolean(stText)
                            Case 37
                                ' A frequency of one character or less clears the text box instead
                                ' of being shown.
                                If stText.Length > 1 Then txtFreq.Text = stText Else txtFreq.Text = ""
                            Case 38
                                'nothing
                            Case 39
                                'write to list at stop, not used
                            Case 40
                                If stText.Length > 1 Then
                                    cboHistory.Items.Clear()
                                    ' The history line is split on carets without trimming, so
                                    ' spaces inside each entry are kept. As in the other lists,
                                    ' text after the last caret is not added.
                                    If InStr(stText, "^") > 0 Then
                                        Dim stDX As String
                                        stDX = ""
                                        For inString = 1 To stText.Length
                                            If Mid$(stText, inString, 1) <> "^" Then
                                                stDX &= Mid$(stText, inString, 1)
                                            Else
                                                cboHistory.Items.Add(stDX)
                                                stDX = ""
                                            End If
                                        Next
                                    Else
                                        cboHistory.Items.Add(stText)
                                    End If
                                End If
                            Case 41
                                If Trim$(regKey) <> "" Then
                                    inDemoCntr = 0
                                Else
                                    inDemoCntr = Convert.ToInt32(stText)
                                End If
                            Case 42
                                ' A blank line in these PTT positions turns the option off instead
                                ' of parsing it.
                                If Trim$(stText) <> "" Then mnuHardwarePTT.Checked = Convert.ToBoolean(stText) Else mnuHardwarePTT.Checked = False
                            Case 43
                                If Trim$(stText) <> "" Then mnuSoftwarePTT.Checked = Convert.ToBoolean(stText) Else mnuSoftwarePTT.Checked = False
                            Case 44
                                If Trim$(stText) <> "" Then
                                    ' The timeout is stored in milliseconds and shown in seconds
                                    ' with floating division. For example, 2500 gives
                                    ' "Timeout=2.5s".
                                    inPTTTimeoutMax = Convert.ToInt32(stText)
                                    mnuPTTTimeout.Text = "Timeout=" & inPTTTimeoutMax / 1000 & "s"
                                Else
                                    inPTTTimeoutMax = 120000
                                    mnuHardwarePTT.Checked = False
                                End If
                            Case 45
                                'show list window on startup
                                If stText <> " " Then mnuShowList.Checked = Convert.ToBoolean(stText)
                            Case 46
                                'show log window on startup
                                If stText <> " " Then mnuShowLog.Checked = Convert.ToBoolean(stText)
                            Case 47
                                'show DX window on startup
                                If stText <> " " Then mnuShowDX.Checked = Convert.ToBoolean(stText)
                            Case 48
                                'window height
                                If stText <> " " Then Me.Height = Convert.ToInt32(stText)
                            Case 49
                                'window width
                                If stText <> " " Then Me.Width = Convert.ToInt32(stText)
                            Case 50
                                ' Roving Networks selects index 2 and, outside host mode, disables
                                ' the baud menu. The two other named types share index 1, and any
                                ' other text selects 0.
                                Select Case stText
                                    Case "Roving Networks"
                                        cboBTType.SelectedIndex = 2
                                        If boComMode = False Then mnuBaud.Enabled = False
                                    Case "BlueLync", "BlueRadios"
                                        cboBTType.SelectedIndex = 1
                                    Case Else
                                        cboBTType.SelectedIndex = 0
                                End Select
                            Case 51
                                'keying WPM
                                If Trim$(stText) <> "" Then cboKeyWPM.Text = stText
                            Case 52
                                'keying CQ1
                                If Trim$(stText) <> "" Then stKeyCQ1 = stText
                            Case 53
                                'keying CQ2
                                If Trim$(stText) <> "" Then stKeyCQ2 = stText
                            Case 54
                                'keying CT1
                                If Trim$(stText) <> "" Then stKeyCT1 = stText
                            Case 55
                                'keying CT2
                                If Trim$(stText) <> "" Then stKeyCT2 = stText
                            Case 56
                                'keying TNX
                                If Trim$(stText) <> "" Then stKeyTnx = stText
                            Case 57
                                'keying RST
                                If Trim$(stText) <> "" Then stKeyRST = stText
                            Case 58
                                'keying QTH
                                If Trim$(stText) <> "" Then stKeyQTH = stText
                            Case 59
                                'keying Name
                                If Trim$(stText) <> "" Then stKeyName = stText
                            Case 60
                                'keying Brag
                                If Trim$(stText) <> "" Then stKeyBrag = stText
                            Case 61
                                'keying Break
                                If Trim$(stText) <> "" Then stKeyBk2U = stText
                            Case 62
                                'keying M1
                                If Trim$(stText) <> "" Then stKeyM1 = stText
                            Case 63
                                'keying M2
                                If Trim$(stText) <> "" Then stKeyM2 = stText
                            Case 64
                                'keying M3
                                If Trim$(stText) <> "" Then stKeyM3 = stText
                            Case 65
                                'keying M4
                                If Trim$(stText) <> "" Then stKeyM4 = stText
                            Case 66
                                'keying M5
                                If Trim$(stText) <> "" Then stKeyM5 = stText
                            Case 67
                                'keying M6
                                If Trim$(stText) <> "" Then stKeyM6 = stText
                            Case 68
                                'keying mode
                                If Trim$(stText) <> "" Then cboKeyMode.SelectedIndex = Convert.ToInt32(stText)
                            Case 69
                                'keying output
                                If Trim$(stText) <> "" Then cboKeyOutput.SelectedIndex = Convert.ToInt32(stText)
                            Case 70
                                'keying sidetone
                                If Trim$(stText) <> "" Then cboKeySideTone.SelectedIndex = Convert.ToInt32(stText)
                            Case 71
                                'keying farnsworth speed
                                If Trim$(stText) <> "" Then cboKeyFarnsSpd.SelectedIndex = Convert.ToInt32(stText)
                            Case 72
                                'keying swap switch
                                If Trim$(stText) <> "" Then chkKeySwap.Checked = Convert.ToBoolean(stText)
                            Case 73
                                'keying auto space between words
                                If Trim$(stText) <> "" Then chkKeyAutoSpace.Checked = Convert.ToBoolean(stText)
                            Case 74
                                'keying Italian CT spacing
                                If Trim$(stText) <> "" Then chkKeyCTSpacing.Checked = Convert.ToBoolean(stText)
                            Case 75
                                'keying winkey port name, not used anymore
                            Case 76
                                If stText.Length > 0 Then
                                    ' The button-bar lists are cleared only when the line has
                                    ' content. With carets present, each caret-ended value is
                                    ' added and the list is padded to 12 entries. For example, two
                                    ' frequencies are followed by ten "   1.000.000" entries. A
                                    ' non-empty line without carets leaves the list cleared and
                                    ' unpadded.
                                    btnBarFreq.Clear()
                                    If InStr(stText, "^") > 0 Then
                                        Dim stDX As String
                                        stDX = ""
                                        For inString = 1 To stText.Length
                                            If Mid$(stText, inString, 1) <> "^" Then
                                                stDX &= Mid$(stText, inString, 1)
                                            Else
                                                btnBarFreq.Add(stDX)
                                                stDX = ""
                                            End If
                                        Next
                                        If btnBarFreq.Count < 12 Then
                                            For inString = btnBarFreq.Count + 1 To 12
                                                btnBarFreq.Add("   1.000.000")
                                            Next
                                        End If
                                    End If
                                End If
                            Case 77
                                If stText.Length > 0 Then
                                    ' Mode entries are kept untrimmed and padded to 12 with "AM".
                                    btnBarMode.Clear()
                                    If InStr(stText, "^") > 0 Then
                                        Dim stDX As String
                                        stDX = ""
                                        For inString = 1 To stText.Length
                                            If Mid$(stText, inString, 1) <> "^" Then
                                                stDX &= Mid$(stText, inString, 1)
                                            Else
                                                btnBarMode.Add(stDX)
                                                stDX = ""
                                            End If
                                        Next
                                        If btnBarMode.Count < 12 Then
                                            For inString = btnBarMode.Count + 1 To 12
                                                btnBarMode.Add("AM")
                                            Next
                                        End If
                                    End If
                                End If
                            Case 78
                                If stText.Length > 0 Then
                                    btnBarTone.Clear()
                                    If InStr(stText, "^") > 0 Then
                                        Dim stDX As String
                                        stDX = ""
                                        For inString = 1 To stText.Length
                                            If Mid$(stText, inString, 1) <> "^" Then
                                                stDX &= Mid$(stText, inString, 1)
                                            Else
                                                ' Tone entries are trimmed before they are stored
                                                ' and padded with a single space.
                                                btnBarTone.Add(Trim$(stDX))
                                                stDX = ""
                                            End If
                                        Next
                                        If btnBarTone.Count < 12 Then
                                            For inString = btnBarTone.Count + 1 To 12
                                                btnBarTone.Add(" ")
                                            Next
                                        End If
                                    End If
                                End If
                            Case 79
                                If stText.Length > 0 Then
                                    btnBarToneType.Clear()
                                    If InStr(stText, "^") > 0 Then
                                        Dim stDX As String
                                        stDX = ""
                                        For inString = 1 To stText.Length
                                            If Mid$(stText, inString, 1) <> "^" Then
                                                stDX &= Mid$(stText, inString, 1)
                                            Else
                                                ' Val turns each tone type into a number, so
                                                ' non-numeric text becomes 0, which matches the
                                                ' padding value.
                                                btnBarToneType.Add(Val(stDX))
                                                stDX = ""
                                            End If
                                        Next
                                        If btnBarToneType.Count < 12 Then
                                            For inString = btnBarToneType.Count + 1 To 12
                                                btnBarToneType.Add(0)
                                            Next
                                        End If
                                    End If
                                End If
                            Case 80
                                If stText.Length > 0 Then
                                    btnBarTxOffset.Clear()
                                    If InStr(stText, "^") > 0 Then
                                        Dim stDX As String
                                        stDX = ""
                                        For inString = 1 To stText.Length
                                            If Mid$(stText, inString, 1) <> "^" Then
                                                stDX &= Mid$(stText, inString, 1)
                                            Else
                                                ' Offsets are trimmed and padded with a single
                                                ' space, which keeps all five button-bar lists at 12
                                                ' entries when their lines use carets.
                                                btnBarTxOffset.Add(Trim$(stDX))
                                                stDX = ""
                                            End If
                                        Next
                                        If btnBarTxOffset.Count < 12 Then
                                            For inString = btnBarTxOffset.Count + 1 To 12
                                                btnBarTxOffset.Add(" ")
                                            Next
                                        End If
                                    End If
                                End If
                            Case 81
                                'announce call with CQ on Cr-M5B
                                mnuAnnounceCall.Checked = Convert.ToBoolean(stText)
                            Case 82
                                'winkeyer comp port
                                cboKeyerComPort.Text = stText
                            Case 83
                                'use winkeyer bt port
                                chkKeyerBTPort.Checked = Convert.ToBoolean(stText)

                        End Select
                    End If
                    ' The counter advances for every line read, including the empty line that ends
                    ' the loop. This keeps each position matched to its Case.
                    inList += 1
                End While
            End If

            ' The reader is closed before the list and log files are opened. This close is skipped
            ' if an exception ended the loop.
            srIniFile.Close()
            'load list file if selected
            If boListFile = True Then
                Try
                    ' Errors from loading the list or selecting the row are swallowed, so a
                    ' missing list file does not stop startup. The row is applied only when it
                    ' lies within freqList, for example inRow 5 needs at least 6 rows.
                    OpenListFile(False)
                    If inRow <= freqList.Rows.Count - 1 Then
                        grdList.CurrentRowIndex = inRow
                    End If
                Catch
                End Try
            End If
            'load log file if selected
            If boLogFile = True Then
                Try
                    ' Log file failures are ignored in the same way.
                    OpenLogFile(False)
                Catch
                End Try
            End If
        Catch
            ' The message covers both a missing file and any parse error in the loop, and it
            ' directs the user to set the time format and decimal options.
            MsgBox("Unable of open " & stRootPath & "CTR_ini.txt." & vbCr & vbCr & _
                "Please select your LOCAL TIME FORMAT and DECIMAL type in the FILE->OPTIONS menu.", MsgBoxStyle.OkOnly, _
                "Region Properties")
            Try '9/1/2011
                ' srIniFile is never assigned if OpenText failed, so the close is wrapped and any
                ' error from it is ignored.
                srIniFile.Close()
            Catch ex As Exception

            End Try

        End Try
        ' oldBand records the band selection after loading, whether or not the load succeeded.
        oldBand = cboBand.Text
    End Sub

End Class
