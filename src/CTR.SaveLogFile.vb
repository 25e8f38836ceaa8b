' Writes the log grid out as an ADIF-style text file, using the free-text header closed by <EOH>
' and then one record per grid row. Each record is built from up to 21 fixed columns as
' length-prefixed tags and ends with <EOR>. The date column is parsed according to whichever of
' the four date-order menu items is checked; their click handlers keep one item checked and
' persist the choice through SaveIniFile. The remaining handlers restore frequency and mode from
' the history list, toggle the control lock, validate the scan range panel and show the tone lists
' for the selected radio family before calling TxTone. DelayTime blocks the caller while pumping
' messages until the tmrDelay tick sets boDelayTimeout.
Imports System.IO

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region "FileSave"
    ''' <summary>
    ''' Cancelling the dialog returns before any file is created. A save that finishes records the
    ''' chosen path in lblLogName and stLogFileName, clears the modified flag and calls SaveIniFile.
    ''' </summary>
    Private Sub SaveLogFile()
        With saveFileDialog
            .Filter = "Log Files (*.adi)|*.adi"
            .FileName = stLogFileName
            ' The starting folder is taken from the previous log name only when one exists, so a
            ' first save opens in the dialog's default folder.
            If stLogFileName.Length > 0 Then
                .InitialDirectory = Path.GetDirectoryName(stLogFileName)
            End If
            If .ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim cLogFile As StreamWriter
            If .FileName.Length > 0 Then
                ' File.CreateText replaces any existing file of that name, so a save that stops
                ' early leaves only the header and the rows written so far.
                cLogFile = File.CreateText(.FileName)

                cLogFile.WriteLine(stDefaultName & " " & stVersion & " Log File (ADIF v1.00 Format)")
                cLogFile.WriteLine("CTR is (C)2005 by Alex Sample - AA0AA")
                If txtcall.Text.Length > 0 Then cLogFile.WriteLine("Log for Amateur Radio Station " & txtcall.Text)
                cLogFile.WriteLine("Saved: " & CStr(DateTime.UtcNow))
                ' ADIF readers skip everything before <EOH>, so the lines above are informational
                ' only.
                cLogFile.WriteLine("<EOH>")
                cLogFile.WriteLine(" ")

                Dim stField As String, stNum As String, stTemp As String, stMonth As String, stDay As String
                Dim stYear As String, stMin As String, stSec As String, inFirstSep As Integer
                Dim inLastSep As Integer, stTime As String, inHour As Integer

                ' Each grid row becomes at most one record. stTemp collects that row's tags, and
                ' columns 0 to 20 are fixed positions mapped by the Select Case below.
                For inRow As Integer = 0 To logList.Rows.Count - 1
                    stTemp = ""
                    For inField As Integer = 0 To 20
                        ' Convert.ToString gives an empty string for a Nothing or DBNull cell, so
                        ' after Trim such cells emit no tag at all.
                        stField = Trim(Convert.ToString(grdLog.Item(inRow, inField)))
                        If stField <> "" Then
                            Select Case inField
                                ' Column 0 holds both the date and the time in one string, the
                                ' date first and the time after the first space.
                                Case 0 'Log date QSO conversion from any format to YYYYMMDD, then log time conversion to HHMMSS.
                                    stTemp &= "<QSO_DATE:"
                                    ' Separators are tried in the order "/", ".", "-". Only the
                                    ' first and last occurrences are used: the first part lies
                                    ' before the first one, the middle part between them and the
                                    ' last part after the last one.
                                    inFirstSep = InStr(stField, "/") 'Check for / separator (MM/DD/YYYY or DD/MM/YYYY or YYYY/MM/DD).
                                    If inFirstSep > 0 Then
                                        inLastSep = InStrRev(stField, "/") 'Find location of the last / separator.
                                    Else
                                        inFirstSep = InStr(stField, ".") 'Check for . separator
                                        If inFirstSep > 0 Then
                                            inLastSep = InStrRev(stField, ".") 'Find location of the last . separator.
                                        Else
                                            inFirstSep = InStr(stField, "-") 'Check for - separator
                                            If inFirstSep > 0 Then
                                                inLastSep = InStrRev(stField, "-") 'Find location of the last - separator.
                                            Else
                                                MsgBox("Unknown Date Format - must use [/], [.], or [-] format." & vbCr & "Unable to save log file.", MsgBoxStyle.OkOnly, "Date Format Error")
                                                ' The remaining rows are not written. The file keeps
                                                ' its header and any earlier rows and is closed, but
                                                ' the log stays modified and is not recorded as the
                                                ' log file.
                                                cLogFile.Close()
                                                Exit Sub
                                            End If
                                        End If
                                    End If
                                    If mnuMMDDYYYY.Checked Then
                                        ' For example, with MM/DD/YYYY checked and a field
                                        ' starting "3/7/", the separators are at 2 and 4, so month
                                        ' is "3" padded to "03" and day is "7" padded to "07".
                                        stDay = Mid(stField, inFirstSep + 1, (inLastSep - 1) - inFirstSep)
                                        If stDay.Length = 1 Then stDay = "0" & stDay
                                        stMonth = Mid(stField, 1, inFirstSep - 1)
                                        If stMonth.Length = 1 Then stMonth = "0" & stMonth
                                        ' Exactly four characters are taken after the last
                                        ' separator, so the year is expected to have four digits.
                                        stYear = Mid(stField, inLastSep + 1, 4)
                                    ElseIf mnuDDMMYYYY.Checked Then
                                        stMonth = Mid(stField, inFirstSep + 1, (inLastSep - 1) - inFirstSep)
                                        If stMonth.Length = 1 Then stMonth = "0" & stMonth
                                        stDay = Mid(stField, 1, inFirstSep - 1)
                                        If stDay.Length = 1 Then stDay = "0" & stDay
                                        stYear = Mid(stField, inLastSep + 1, 4)
                                    ElseIf mnuYYYYMMDD.Checked Then
                                        stYear = Mid(stField, 1, 4)
                                        stMonth = Mid(stField, inFirstSep + 1, (inLastSep - 1) - inFirstSep)
                                        If stMonth.Length = 1 Then stMonth = "0" & stMonth
                                        ' The day is the last part, so two characters may include
                                        ' the space before the time. For example "7 2:05" gives "7
                                        ' ", which Trim makes "7" and padding makes "07".
                                        stDay = Trim(Mid(stField, inLastSep + 1, 2))
                                        If stDay.Length = 1 Then stDay = "0" & stDay
                                    ElseIf mnuYYYYDDMM.Checked Then
                                        stYear = Mid(stField, 1, 4)
                                        stDay = Mid(stField, inFirstSep + 1, (inLastSep - 1) - inFirstSep)
                                        If stDay.Length = 1 Then stDay = "0" & stDay
                                        stMonth = Trim(Mid(stField, inLastSep + 1, 2))
                                        If stMonth.Length = 1 Then stMonth = "0" & stMonth
                                    End If
                                    ' The tag length comes from the assembled string, which is 8
                                    ' for a well-formed YYYYMMDD value.
                                    stNum = stYear & stMonth & stDay
                                    stTemp &= CStr(stNum.Length) & ">" & stNum
                                    ' inFirstSep and inLastSep are reused here for the first and last colon,
                                    ' which mark the minutes and the seconds.
                                    inFirstSep = InStr(stField, ":")
                                    inLastSep = InStrRev(stField, ":")
                                    stTemp &= "<TIME_ON:"
                                    ' The hour is the text between the first space and the first
                                    ' colon. For example " 2:05:09 PM" gives "2".
                                    stTime = Mid(stField, InStr(stField, " ") + 1, ((inFirstSep - InStr(stField, " ")) - 1))
                                    ' The AM/PM test looks for a P or A anywhere in the field. For
                                    ' example 2 PM becomes 14, while 12 PM gives 24 and is written
                                    ' back as "12". An hour with neither letter is kept as
                                    ' written.
                                    If InStr(UCase(stField), "P") > 0 Then 'PM Hour.
                                        inHour = Convert.ToInt32(stTime) + 12
                                        If inHour = 24 Then stTime = "12" Else stTime = Convert.ToString(inHour)
                                    ElseIf InStr(UCase(stField), "A") > 0 Then 'AM Hour.
                                        inHour = Convert.ToInt32(stTime)
                                        ' 12 AM is midnight, so it becomes "00". Other AM hours
                                        ' keep their value.
                                        If inHour = 12 Then stTime = "00"
                                    End If
                                    If stTime.Length = 1 Then stTime = "0" & stTime
                                    stMin = Mid(stField, inFirstSep + 1, 2)
                                    stSec = Mid(stField, inLastSep + 1, 2)
                                    ' For example hour "14", minutes "05" and seconds "09" give
                                    ' "140509", written as <TIME_ON:6>140509.
                                    stNum = stTime & stMin & stSec
                                    stTemp &= CStr(stNum.Length) & ">" & stNum
                                Case 1 'Call Sign
                                    stTemp &= "<CALL:" & CStr(stField.Length) & ">" & stField
                                Case 2 'Freqency
                                    ' When the last "." lies past position 4, the fourth character
                                    ' from the end is removed. For example "14.074.000" (length
                                    ' 10) keeps "14.074" plus "000", giving "14.074000".
                                    ' "7.074000" has its last dot at 2 and is unchanged.
                                    If InStrRev(stField, ".") > 4 Then
                                        stField = Mid(stField, 1, stField.Length - 4) & Mid(stField, stField.Length - 2, 3)
                                    End If
                                    stTemp &= "<FREQ:" & CStr(stField.Length) & ">" & stField
                                Case 3 'Mode (num or alpha)
                                    stTemp &= "<MODE:" & CStr(stField.Length) & ">" & stField
                                Case 4 'Power
                                    ' A power value with a space after its first character keeps
                                    ' only the text before the first space. For example "100 W"
                                    ' gives Mid "100 ", which trims to "100".
                                    If InStr(UCase(stField), " ") > 1 Then
                                        stField = Trim(Mid(stField, 1, InStr(stField, " ")))
                                    End If
                                    stTemp &= "<TX_PWR:" & CStr(stField.Length) & ">" & stField

                                Case 5 'RST (sent)
                                    stTemp &= "<RST_SENT:" & CStr(stField.Length) & ">" & stField
                                Case 6 'RST (rcvd)
                                    stTemp &= "<RST_RCVD:" & CStr(stField.Length) & ">" & stField
                                Case 7 'Name
                                    stTemp &= "<NAME:" & CStr(stField.Length) & ">" & stField
                                Case 8 'Qth
                                    stTemp &= "<QTH:" & CStr(stField.Length) & ">" & stField
                                Case 9 'Comments
                                    stTemp &= "<COMMENTS:" & CStr(stField.Length) & ">" & stField
                                Case 10 'QSL Sent Y/N
                                    ' Only "YES", in any letter case, writes Y. Any other
                                    ' non-empty text writes N, and an empty cell writes no QSL tag
                                    ' at all.
                                    stTemp &= "<QSL_SENT:1>"
                                    If UCase(stField) = "YES" Then stTemp &= "Y" Else stTemp &= "N"
                                Case 11 'QSL Rcvd Y/N
                                    stTemp &= "<QSL_RCVD:1>"
                                    If UCase(stField) = "YES" Then stTemp &= "Y" Else stTemp &= "N"
                                Case 12 'Band
                                    stTemp &= "<BAND:" & CStr(stField.Length) & ">" & stField

                                Case 13 'Operator field

                                    stTemp &= "<OPERATOR:" & CStr(stField.Length) & ">" & stField

                                Case 14 'CONTEST_ID field
                                    stTemp &= "<CONTEST_ID:" & CStr(stField.Length) & ">" & stField

                                Case 15 'STX field
                                    stTemp &= "<STX:" & CStr(stField.Length) & ">" & stField

                                Case 16 'SRX field
                                    stTemp &= "<SRX:" & CStr(stField.Length) & ">" & stField

                                ' The four custom columns use the trimmed, upper-cased text of
                                ' their tag box as the ADIF field name. An empty tag box drops
                                ' that column from every record.
                                Case 17 '1st customized log column
                                    If txtLogEditTag1.Text = "" Then Exit Select
                                    stTemp &= "<" & UCase(Trim(txtLogEditTag1.Text)) & ":" & CStr(stField.Length) & ">" & stField

                                Case 18 '2nd customized log column
                                    If txtLogEditTag2.Text = "" Then Exit Select
                                    stTemp &= "<" & UCase(Trim(txtLogEditTag2.Text)) & ":" & CStr(stField.Length) & ">" & stField

                                Case 19 '3rd customized log column
                                    If txtLogEditTag3.Text = "" Then Exit Select
                                    stTemp &= "<" & UCase(Trim(txtLogEditTag3.Text)) & ":" & CStr(stField.Length) & ">" & stField
                                Case 20
                                    If txtLogEditTag4.Text = "" Then Exit Select
                                    stTemp &= "<" & UCase(Trim(txtLogEditTag4.Text)) & ":" & CStr(stField.Length) & ">" & stField
                            End Select
                        End If
                    Next
                    ' A row whose cells are all empty writes nothing. Each written record is
                    ' followed by a blank line.
                    If Trim(stTemp) <> "" Then
                        cLogFile.WriteLine(stTemp & "<EOR>")
                        cLogFile.WriteLine(" ")
                    End If
                Next
            End If
            ' Only a complete save reaches here. The log is marked unmodified and the name is saved
            ' to the ini file.
            cLogFile.Flush()
            cLogFile.Close()
            lblLogName.Text = .FileName
            lblLogModified.Visible = False
            boLogModified = False
            ' The path is taken from the dialog after the whole file has been written, so
            ' stLogFileName changes only on a complete save.
            stLogFileName = saveFileDialog.FileName
            SaveIniFile()
        End With
    End Sub

#End Region

#Region "MenuItems"
    ''' <summary>
    ''' The four date-order handlers act as one radio group: each click leaves exactly one item
    ''' checked and saves the choice. SaveLogFile reads the choice only when saving, so it decides
    ''' how every date already in the grid is parsed on the next save.
    ''' </summary>
    Private Sub mnuMMDDYYYY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMMDDYYYY.Click
        mnuMMDDYYYY.Checked = True
        mnuDDMMYYYY.Checked = False
        mnuYYYYMMDD.Checked = False
        mnuYYYYDDMM.Checked = False
        SaveIniFile()
    End Sub

    Private Sub mnuDDMMYYYY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDDMMYYYY.Click
        mnuMMDDYYYY.Checked = False
        mnuDDMMYYYY.Checked = True
        mnuYYYYMMDD.Checked = False
        mnuYYYYDDMM.Checked = False
        SaveIniFile()
    End Sub

    Private Sub mnuYYYYMMDD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYYYYMMDD.Click
        mnuMMDDYYYY.Checked = False
        mnuDDMMYYYY.Checked = False
        mnuYYYYMMDD.Checked = True
        mnuYYYYDDMM.Checked = False
        SaveIniFile()
    End Sub

    Private Sub mnuYYYYDDMM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYYYYDDMM.Click
        mnuMMDDYYYY.Checked = False
        mnuDDMMYYYY.Checked = False
        mnuYYYYMMDD.Checked = False
        mnuYYYYDDMM.Checked = True
        SaveIniFile()
    End Sub

#End Region

    ''' <summary>
    ''' A history entry holds the frequency in its first 12 characters and the mode in characters 13
    ''' to 22. Because And evaluates both sides, the item is read even when offline, and the outer
    ''' Try absorbs the error raised when SelectedIndex is -1.
    ''' </summary>
    Private Sub cboHistory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHistory.SelectedIndexChanged
        Try
            If boOnLine And Convert.ToString(cboHistory.Items.Item(cboHistory.SelectedIndex)).Length > 0 Then
                txtFreqScroll.Text = Mid(Convert.ToString(cboHistory.Items.Item(cboHistory.SelectedIndex)), 1, 12)
                txtFreqScroll.Visible = True
                txtFreqScroll.Enabled = True
                ' Setting this starts the history countdown again from inMaxHistoryTimer each time
                ' an entry is chosen.
                inHistoryTimer = inMaxHistoryTimer
                Try
                    Dim stMode As String = Trim(Mid(Convert.ToString(cboHistory.Items.Item(cboHistory.SelectedIndex)), 13, 10))
                    ' A mode of one character or less is ignored, so cboMode keeps its current
                    ' text.
                    If stMode.Length > 1 Then
                        cboMode.Text = stMode
                    End If

                Catch
                End Try

            End If
        Catch
        End Try
    End Sub

    Private Sub btnLock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLock.Click
        ProcessLock()
    End Sub

    ''' <summary>
    ''' The button caption holds the lock state: "Lock" means the controls are currently enabled,
    ''' and each call flips that state and applies boControlsEnabled to every tuning control.
    ''' </summary>
    Private Sub ProcessLock()
        With btnLock
            If .Text = "Lock" Then
                boControlsEnabled = False
                .Text = "Unlock"
                .BackColor = Color.Red
                .ForeColor = Color.White
            Else
                boControlsEnabled = True
                .Text = "Lock"
                .BackColor = Color.LightGreen
                .ForeColor = Color.Black
            End If
        End With
        btnVFO.Enabled = boControlsEnabled
        btnAB.Enabled = boControlsEnabled
        btnCtrlSave.Enabled = boControlsEnabled
        btnCtrlEdit.Enabled = boControlsEnabled
        btnCtrlLog.Enabled = boControlsEnabled
        vscBand.Enabled = boControlsEnabled
        txtFreq.Enabled = boControlsEnabled
        vscMem.Enabled = boControlsEnabled
        cboBand.Enabled = boControlsEnabled
        hscCoarse.Enabled = boControlsEnabled
        chkBandSpread.Enabled = boControlsEnabled
        vsc1m.Enabled = boControlsEnabled
        vsc100k.Enabled = boControlsEnabled
        vsc10k.Enabled = boControlsEnabled
        vsc1000.Enabled = boControlsEnabled
        vsc100.Enabled = boControlsEnabled
        vsc10.Enabled = boControlsEnabled
        ' cboMode is changed only while chkUseCBOMode is checked, so unlocking never enables a
        ' mode list that the checkbox has turned off.
        If chkUseCBOMode.Checked = True Then
            cboMode.Enabled = boControlsEnabled
        End If
        chkUseCBOMode.Enabled = boControlsEnabled
        cboHistory.Enabled = boControlsEnabled
        cboScanType.Enabled = boControlsEnabled
        cboSliderRes.Enabled = boControlsEnabled
        txtTxOffset.Enabled = boControlsEnabled
        cboToneType.Enabled = boControlsEnabled
        cboTone.Enabled = boControlsEnabled
        cboDCS.Enabled = boControlsEnabled
        btnPlayWav.Enabled = boControlsEnabled
        btnOnLine.Enabled = boControlsEnabled
        btnBtnBar.Enabled = boControlsEnabled
        picBtnBar.Enabled = boControlsEnabled
        ' The radio selector is changed only while offline, so unlocking cannot enable changing
        ' the radio during a connection.
        If boOnLine = False Then
            cboRadio.Enabled = boControlsEnabled
        End If
    End Sub

    Private Sub chkUseCBOMode_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkUseCBOMode.CheckStateChanged
        ' The lock state is not checked here. Ticking the box while locked is prevented only
        ' because ProcessLock disables chkUseCBOMode itself.
        cboMode.Enabled = chkUseCBOMode.Checked
    End Sub

    Private Sub mnuClearHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClearHistory.Click
        ' Clearing is refused only when a scan is running and its type is the history scan, since
        ' that scan uses this list. The list is hidden after clearing.
        If inScanning = 0 Or cboScanType.SelectedIndex <> inScanHistory Then
            cboHistory.Items.Clear()
            cboHistory.Visible = False
        Else
            MsgBox("Cannot clear the history list while scanning.", MsgBoxStyle.OkOnly, "Clear Previous")
        End If
    End Sub

    Private Sub mnuAutoAnnounce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoAnnounce.Click
        mnuAutoAnnounce.Checked = Not mnuAutoAnnounce.Checked
    End Sub


    ''' <summary>
    ''' The current start text is copied into the keypad input, and txtKeyPadReturnType records that
    ''' the keypad entry belongs to the scan start box.
    ''' </summary>
    Private Sub txtScanStart_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtScanStart.GotFocus
        txtFreqInput.Text = Trim(txtScanStart.Text)
        txtKeyPadReturnType.Text = "TXTSCANSTART"
        lblKeyPad.Text = "RANGE: START FREQ"
        EnableKeyPad()
    End Sub

    ''' <summary>
    ''' This is the same keypad set-up as for the start box, marked as the end box.
    ''' </summary>
    Private Sub txtScanEnd_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtScanEnd.GotFocus
        txtFreqInput.Text = Trim(txtScanEnd.Text)
        txtKeyPadReturnType.Text = "TXTSCANEND"
        lblKeyPad.Text = "RANGE: END FREQ"
        EnableKeyPad()
    End Sub

    ''' <summary>
    ''' Cancel puts back the saved start and end values and then runs the OK path, so the same check
    ''' applies. If the restored values fail it, the panel stays open.
    ''' </summary>
    Private Sub btnScanRangeCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScanRangeCancel.Click
        txtScanStart.Text = txtScanOldStart.Text
        txtScanEnd.Text = txtScanOldEnd.Text
        btnScanRangeOK_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Both frequencies are unformatted and converted to whole numbers before comparing. Start must
    ''' be strictly below end, so equal values are rejected and the panel stays visible.
    ''' </summary>
    Private Sub btnScanRangeOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScanRangeOK.Click
        Dim stTemp As String = txtScanStart.Text
        UnformatFreq(stTemp)
        Dim dblStart As Double = Convert.ToInt64(stTemp)
        stTemp = txtScanEnd.Text
        UnformatFreq(stTemp)
        Dim dblEnd As Double = Convert.ToInt64(stTemp)
        If dblStart >= dblEnd Then
            MsgBox("The Scan End freq must be greater than the Scan Start freq.", MsgBoxStyle.OkOnly, "Start-Stop Error")
            Exit Sub
        End If
        With pnlScanRange
            .Visible = False
            ' On success the panel is hidden and moved back to left 365. The scan note shows at
            ' most the first nine characters of each frequency.
            .Left = 365
        End With
        SetScanNote("Scan: " & Trim(Mid(txtScanStart.Text, 1, 9)) & "-" & Trim(Mid(txtScanEnd.Text, 1, 9)))

    End Sub

    Private Sub cboToneType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboToneType.SelectedIndexChanged
        SendTone()
    End Sub


    Private Sub cboTone_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTone.SelectedIndexChanged
        SendTone()
    End Sub

    Private Sub cboDCS_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDCS.SelectedIndexChanged
        SendTone()
    End Sub

    ''' <summary>
    ''' All three tone combos route here, so any change updates which lists are visible and then
    ''' sends the tone. For Yaesu and Icom, index 0 hides both lists, 1 or 2 shows the tone list and
    ''' 3 shows the DCS list. For Kenwood and Elecraft, 0 hides both and 1 shows the tone list.
    ''' Other indexes and radios leave visibility as it is. TxTone runs in every case, and any error
    ''' is swallowed.
    ''' </summary>
    Private Sub SendTone()
        Try
            Select Case cboRadio.SelectedIndex
                Case inYaesu, inIcom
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
                        Case Else
                    End Select

                Case inKen, inElecraft
                    Select Case cboToneType.SelectedIndex
                        Case 0
                            cboTone.Visible = False
                            cboDCS.Visible = False
                        Case 1
                            cboTone.Visible = True
                            cboDCS.Visible = False
                        Case Else
                    End Select

            End Select
            TxTone()

        Catch
        End Try
    End Sub


    ''' <summary>
    ''' DelayTime waits by pumping messages, so the form stays responsive and other event handlers,
    ''' including another call to DelayTime, can run during the wait. The flag is cleared after the
    ''' timer is enabled, which is safe because the tick can only run inside DoEvents. A delay below
    ''' 1 ms is rejected by Timer.Interval.
    ''' </summary>
    Private Sub DelayTime(ByVal delayMs As Integer)
        With tmrDelay
            .Enabled = False
            .Interval = delayMs
            .Enabled = True
            boDelayTimeout = False
            While boDelayTimeout = False
                Application.DoEvents()
            End While
            .Enabled = False
        End With
    End Sub

    Private Sub tmrDelay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDelay.Tick
        ' Disabling the timer here makes it fire once per DelayTime call, and setting the flag
        ' ends the waiting loop.
        tmrDelay.Enabled = False
        boDelayTimeout = True
    End Sub

End Class
