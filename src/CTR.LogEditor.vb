' Manages the contact log held in a DataTable that is edited through the grdLog grid and the
' pnlEditLog editor. AddEntry2Log fills a row from the live control state (labels, mode, band,
' frequency) and then hands it to EditLog. txtLogEditReturn carries a tag such as SAVECTRLADD,
' SAVECTRLEDIT, SAVEKEY…, SAVEDX_1 or EDIT that names where the edit started. Cancel and delete
' read that tag to choose the tab to return to and whether to discard the row. boLogModified and
' lblLogModified together mark unsaved changes. Cancel and delete never remove the only remaining
' row; they blank its cells instead.
Imports System.Data.OleDb
Imports System.IO.Path

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row indexes into this table are used directly as grdLog row indexes throughout this code.
    ''' </summary>
    Dim logList As DataTable
    Dim grdLogStyle As New DataGridTableStyle
    ''' <summary>
    ''' Set to True after an entry is added or deleted, and cleared by a new log; it is always
    ''' changed together with lblLogModified.Visible.
    ''' </summary>
    Public boLogModified As Boolean
    ''' <summary>
    ''' Reset to empty when a new log is started.
    ''' </summary>
    Public stLogFileName As String = ""
    ''' <summary>
    ''' Copied unchanged into the power column of every new entry; nothing in this code assigns it.
    ''' </summary>
    Public stLastLogPower As String


    ''' <summary>
    ''' Fills the last row with UTC time, call, frequency, mode, power, default reports, QSL flags,
    ''' band and rig call, then opens the editor on it. Callers must set txtLogEditReturn first,
    ''' because its prefix chooses where the call comes from.
    ''' </summary>
    Private Sub AddEntry2Log()
        Dim stLogMode As String
        Dim stSMtr As String
        ' Unregistered copies stop at three rows; the check runs before any row is added, so a
        ' fourth entry is never started.
        If Trim(regKey) = "" And logList.Rows.Count >= 3 Then
            MsgBox("This program is not registered." & Chr(13) & "It is limited to 3 log entries." _
            & Chr(13) & Chr(13) & "To register this program, visit" & Chr(13) & "www.softwarevendor.example", 0, "DEMO VERSION LIMIT")
            Exit Sub
        End If

        ' A single row with every cell blank (after a new log, or after deleting the last entry)
        ' is reused instead of appended. Any non-empty cell jumps past the reuse to append a new
        ' row.
        If logList.Rows.Count = 1 Then
            Dim x As Integer
            For x = 0 To logList.Columns.Count - 1
                If Convert.ToString(grdLog.Item(0, x)) <> "" Then GoTo skipnewrow
            Next x
            GoTo abovenewrow
skipnewrow:
        End If
        newRow = logList.NewRow
        logList.Rows.Add(newRow)
abovenewrow:
        With grdLog
            ' The last row is either the one just appended or the reused blank one; every write
            ' below targets it.
            .CurrentRowIndex = logList.Rows.Count - 1

            .Item(.CurrentRowIndex, 0) = DateTime.UtcNow
            'Create the SMtr marker for the Notes column
            If prgSMtr.Value > 0 Then
                ' The trailing space lets the meter text be appended after the notes.
                stSMtr = lblSMtr.Text & " " 'S6+10
            Else
                stSMtr = ""
            End If

            'If the call is a DX call then put it in DX List
            If Mid(UCase(lblName.Text), 1, 4) = "DX: " Then
                ' Mid is 1-based, so starting at character 5 drops the four-character prefix, e.g.
                ' "DX: ABC" gives "ABC".
                .Item(.CurrentRowIndex, 1) = Mid(lblName.Text, 5, lblName.Text.Length - 4)
                If pnlCallLookUp.Visible = True Then
                    Try
                        ' Any failure writing the looked-up name is ignored and the entry
                        ' continues.
                        .Item(.CurrentRowIndex, 7) = lblCallName.Text
                    Catch
                    End Try
                End If
                If Mid(UCase(lblNotes.Text), 1, 4) = "DX: " Then
                    .Item(.CurrentRowIndex, 9) = Mid(lblNotes.Text, 5, lblNotes.Text.Length - 4) & " " & stSMtr
                Else
                    .Item(.CurrentRowIndex, 9) = stSMtr
                End If
                'get the call from the btnCtrlScan.Text
            ElseIf btnCtrlScan.Text = "BECN" Then
                ' In beacon scan, the first word becomes the call and the rest becomes the notes.
                ' For "ABC 14.100", InStr finds the space at 4, the call is "ABC" and the notes
                ' are "14.100". The appended space makes a one-word label give the whole word as
                ' the call. No meter marker is added in this branch.
                .Item(.CurrentRowIndex, 1) = Trim(Mid(lblName.Text, 1, InStr(lblName.Text & " ", " ")))
                .Item(.CurrentRowIndex, 9) = Trim(Mid(lblName.Text, InStr(lblName.Text & " ", " "), lblName.Text.Length))
                'if the call is not a DX call from the call lookup

            ElseIf Mid(txtLogEditReturn.Text, 1, 7) = "SAVEKEY" Or Mid(txtLogEditReturn.Text, 1, 8) = "SAVECTRL" Then
                ' Entries started from the keypad or control tab take the call from the shared
                ' stDXCall; the notes column is not written here.
                .Item(.CurrentRowIndex, 1) = UCase(stDXCall)
            Else
                .Item(.CurrentRowIndex, 1) = ""
                .Item(.CurrentRowIndex, 9) = stSMtr
            End If

            'Get the tuning frequency
            If txtFreqScroll.Enabled = True Then
                ' When the scroll box is enabled, its text is the tuned frequency; otherwise the
                ' plain frequency box is used.
                .Item(.CurrentRowIndex, 2) = Trim(txtFreqScroll.Text)
            Else
                .Item(.CurrentRowIndex, 2) = Trim(txtFreq.Text)
            End If
            'Get the log mode
            GetLogMode(cboMode.Text, stLogMode)
            ' Mode is normalised by GetLogMode, e.g. "CWR" is logged as "CW".
            .Item(.CurrentRowIndex, 3) = stLogMode
            'Get Power
            .Item(.CurrentRowIndex, 4) = stLastLogPower
            'Get RST
            If Convert.ToString(.Item(.CurrentRowIndex, 5)) = "" Then
                ' Defaults are written only into an empty cell. Any mode text containing CW, such
                ' as CWR or CWN, gets "599"; every other mode gets "59".
                If InStr(UCase(cboMode.Text), "CW") > 0 Then
                    .Item(.CurrentRowIndex, 5) = "599"
                Else
                    .Item(.CurrentRowIndex, 5) = "59"
                End If
            End If
            'Get RSTR
            If Convert.ToString(.Item(.CurrentRowIndex, 6)) = "" Then
                If InStr(UCase(cboMode.Text), "CW") > 0 Then
                    .Item(.CurrentRowIndex, 6) = "599"
                Else
                    .Item(.CurrentRowIndex, 6) = "59"
                End If
            End If
            'Put the name in if the call look up is not enabled
            If pnlCallLookUp.Visible = False Then
                ' Without the lookup panel there is no looked-up data, so both columns are
                ' blanked.
                .Item(.CurrentRowIndex, 7) = ""
                .Item(.CurrentRowIndex, 8) = ""
            End If

            'QSL Sent
            .Item(.CurrentRowIndex, 10) = "No"
            'QSL Rec
            .Item(.CurrentRowIndex, 11) = "No"
            'band
            .Item(.CurrentRowIndex, 12) = cboBand.Text
            'rigCall
            .Item(.CurrentRowIndex, 13) = txtcall.Text
            'Message Sent, Rec, NL Last
            For j As Integer = 14 To 20
                ' Columns 14 through 20 are cleared and the net number then starts at "1". When a
                ' previous row exists, its values override these: the rig call is copied only into
                ' a blank one, a non-empty message sent is copied, and the net number becomes the
                ' previous number plus one (previous "4" gives "5").
                .Item(.CurrentRowIndex, j) = ""
            Next
            'net qso number
            .Item(.CurrentRowIndex, 15) = "1"

            'If a logged duplicated entry then copy everything besides it's notes to the new logged
            If logList.Rows.Count > 1 Then
                'if rigcall is not blank then populate a blank rig call with it
                If Convert.ToString(.Item(logList.Rows.Count - 2, 13)) <> "" And Convert.ToString(.Item(.CurrentRowIndex, 13)) = "" Then .Item(.CurrentRowIndex, 13) = .Item(logList.Rows.Count - 2, 13)
                'if message sent is not empty then populate blank message sent with it
                If Convert.ToString(.Item(logList.Rows.Count - 2, 14)) <> "" Then .Item(.CurrentRowIndex, 14) = .Item(logList.Rows.Count - 2, 14)
                'add one to the net qso number
                If Convert.ToString(.Item(logList.Rows.Count - 2, 15)) <> "" Then .Item(.CurrentRowIndex, 15) = Convert.ToString((Convert.ToInt32(.Item(logList.Rows.Count - 2, 15)) + 1))
            End If
            'Don't ask to delete a logged entry during new entry

            btnLogEditDelete.Visible = False

            'Edit the new log entry
            EditLog()
            ' The flag is raised as soon as the row exists, before the user confirms the editor.
            lblLogModified.Visible = True
            boLogModified = True
        End With
    End Sub

    ''' <summary>
    ''' An empty tag means no edit is open, so a new entry is started; otherwise the editor reopens
    ''' on the current row with Delete offered.
    ''' </summary>
    Private Sub btnCtrlLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrlLog.Click
        If Trim(stDXCall) <> "" Then txtLogEditCall.Text = stDXCall

        ' The tag must be set before AddEntry2Log, because its SAVECTRL prefix makes the entry
        ' take its call from stDXCall.
        If txtLogEditReturn.Text = "" Then
            btnLogEditDelete.Visible = False
            'add save info
            txtLogEditReturn.Text = "SAVECTRLADD"
            AddEntry2Log()
        Else
            btnLogEditDelete.Visible = True
            txtLogEditReturn.Text = "SAVECTRLEDIT"
            EditLog()
        End If
    End Sub


    ''' <summary>
    ''' Closes the editor; a new, unconfirmed entry is discarded while an existing one is kept.
    ''' </summary>
    Private Sub btnLogEditCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogEditCancel.Click
        Dim boDupUserTag As Boolean
        ' Chk4DupUserTag can veto the cancel, leaving the editor open.
        Call Chk4DupUserTag(boDupUserTag)
        If boDupUserTag = True Then Exit Sub

        ' Any exception in returning or discarding is swallowed, so the panel still closes and the
        ' tag is still cleared.
        Try
            ' Returns to the view that started the edit, chosen by the tag prefix.
            If Mid(txtLogEditReturn.Text, 1, 8) = "SAVECTRL" Then
                tabControl.BringToFront()
            ElseIf txtLogEditReturn.Text = "SAVEDX_1" Then
                chkDXAutoCallLookup.Checked = True
            ElseIf Mid(txtLogEditReturn.Text, 1, 7) = "SAVEKEY" Then
                tabCtrl.SelectedTab = tabKey
            End If

            ' And binds tighter than Or, so the row is discarded when the tag is non-empty and not
            ' one of the three edit tags, or whenever Delete is hidden (new-entry mode).
            ' "SAVECTRLADD" is discarded, while "SAVECTRLEDIT" with Delete shown is kept.
            If txtLogEditReturn.Text <> "" And txtLogEditReturn.Text <> "EDIT" And txtLogEditReturn.Text <> "SAVEKEYEDIT" And txtLogEditReturn.Text <> "SAVECTRLEDIT" Or btnLogEditDelete.Visible = False Then
                If logList.Rows.Count > 1 Then
                    logList.Rows(grdLog.CurrentRowIndex).Delete()
                Else
                    Dim x As Integer
                    For x = 0 To logList.Columns.Count - 1
                        grdLog.Item(0, x) = ""
                    Next x
                End If
            End If
        Catch
        End Try
        pnlEditLog.Visible = False
        DisableKeyPad()
        ' An empty tag makes the next btnCtrlLog press start a new entry.
        txtLogEditReturn.Text = ""
    End Sub

    ''' <summary>
    ''' Refreshes the editor fields from the live radio state; unlike AddEntry2Log, frequency always
    ''' comes from txtFreq.
    ''' </summary>
    Private Sub btnLogEditUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogEditUpdate.Click
        'Check for DX call and notes
        If Mid(UCase(lblName.Text), 1, 4) = "DX: " Then
            txtLogEditCall.Text = Mid(lblName.Text, 5, lblName.Text.Length - 4)
            If Mid(UCase(lblNotes.Text), 1, 4) = "DX: " Then
                txtLogEditNotes.Text = Mid(lblNotes.Text, 5, lblNotes.Text.Length - 4)
            End If
        End If
        Dim stNewMode As String
        GetLogMode(cboMode.Text, stNewMode)
        cboLogEditMode.Text = stNewMode

        txtLogEditFreq.Text = txtFreq.Text

        cboLogEditBand.Text = cboBand.Text
    End Sub

    ''' <summary>
    ''' Maps a radio mode to a log mode case-insensitively. AM and FM keep the caller's spelling,
    ''' while any unknown or empty mode becomes "SSB", e.g. "usb" gives "SSB" and "fskr" gives
    ''' "RTTY".
    ''' </summary>
    Private Sub GetLogMode(ByVal mode As String, ByRef logMode As String)
        Select Case UCase(mode)
            Case "AM", "FM"
                logMode = mode
            Case "PKT", "DIG"
                logMode = "PKT"
            Case "RTTY", "RTTYR", "FSK", "FSKR"
                logMode = "RTTY"
            Case "CW", "CWR", "CWN"
                logMode = "CW"
            Case Else
                logMode = "SSB"
        End Select

    End Sub

    Private Sub btnLogEditNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogEditNow.Click
        ' Uses UTC to match AddEntry2Log; the text format follows the current culture.
        txtLogEditDate.Text = Convert.ToString(System.DateTime.UtcNow)
    End Sub

    ''' <summary>
    ''' Every editor field handler disables the keypad and selects the whole text, so typing
    ''' replaces the old value.
    ''' </summary>
    Private Sub txtLogEditDate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditDate.GotFocus
        DisableKeyPad()
        txtLogEditDate.SelectAll()
    End Sub
    Private Sub txtLogEditCall_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditCall.GotFocus
        DisableKeyPad()
        txtLogEditCall.SelectAll()
    End Sub
    Private Sub txtLogEditCall_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLogEditCall.TextChanged
        ' Keeps the shared stDXCall in step with the call box; the lookup button is usable only
        ' when there is a call.
        stDXCall = txtLogEditCall.Text
        If txtLogEditCall.Text <> "" Then
            btnLogCallLookup.Enabled = True
        Else
            btnLogCallLookup.Enabled = False
        End If
    End Sub

    Private Sub txtLogEditFreq_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditFreq.GotFocus
        DisableKeyPad()
        txtLogEditFreq.SelectAll()
    End Sub

    Private Sub txtLogEditPwr_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditPwr.GotFocus
        DisableKeyPad()
        txtLogEditPwr.SelectAll()
    End Sub

    Private Sub txtLogEditRSTS_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtLogEditRSTS.GotFocus
        DisableKeyPad()
        TxtLogEditRSTS.SelectAll()
    End Sub

    Private Sub txtLogEditRSTR_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditRSTR.GotFocus
        DisableKeyPad()
        txtLogEditRSTR.SelectAll()
    End Sub

    Private Sub txtLogEditName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditName.GotFocus
        DisableKeyPad()
        txtLogEditName.SelectAll()
    End Sub
    Private Sub txtLogEditQTH_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditQTH.GotFocus
        DisableKeyPad()
        txtLogEditQTH.SelectAll()
    End Sub
    Private Sub txtLogEditNotes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditNotes.GotFocus
        DisableKeyPad()
        txtLogEditNotes.SelectAll()
    End Sub

    Private Sub btnLogEditDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogEditDelete.Click
        Dim boDupUserTag As Boolean
        ' Same veto as cancel: a duplicate user tag stops the delete.
        Call Chk4DupUserTag(boDupUserTag)
        If boDupUserTag = True Then Exit Sub

        DeleteLogEntry()
        ' Clearing the tag returns btnCtrlLog to add mode.
        txtLogEditReturn.Text = ""
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then removes the current row, or blanks it when it is the only row,
    ''' and restores the cursor and focus.
    ''' </summary>
    Private Sub DeleteLogEntry()
        Dim iCurrentRowIndex As Integer
        ' The index is captured before any removal so the cursor can be put back afterwards.
        iCurrentRowIndex = grdLog.CurrentRowIndex

        ' YesNo shows Yes and No. Unless Yes is chosen, nothing is removed and the modified flag
        ' is untouched.
        If MsgBox("Are you sure you want to delete the " & Convert.ToString(grdLog.Item(iCurrentRowIndex, 0)) & " entry?", MsgBoxStyle.YesNo, "Delete Log Entry") = MsgBoxResult.Yes Then
            With logList
                With .Rows
                    If logList.Rows.Count > 1 Then
                        Dim dr As DataRow = .Item(grdLog.CurrentRowIndex)
                        ' Under Mono the grid's current row must still exist when a new one is
                        ' set, so the cursor leaves the last row before that row goes.
                        If iCurrentRowIndex = logList.Rows.Count - 1 Then grdLog.CurrentRowIndex -= 1
                        .Remove(dr)
                    Else
                        Dim x As Integer
                        For x = 0 To logList.Columns.Count - 1
                            grdLog.Item(0, x) = ""
                        Next x
                    End If
                    lblLogModified.Visible = True
                    boLogModified = True
                End With
            End With
        End If
        ' Runs even when No is chosen. After a removal, an index past the end falls to the new
        ' last row: deleting index 4 of 5 rows leaves 4 rows and the cursor moves to 3.
        If iCurrentRowIndex <= logList.Rows.Count - 1 Then
            grdLog.CurrentRowIndex = iCurrentRowIndex
        Else
            grdLog.CurrentRowIndex = logList.Rows.Count - 1
        End If
        pnlEditLog.Visible = False
        ' Returns to the originating tab; only deletes started from the grid refocus it.
        If Mid(txtLogEditReturn.Text, 1, 8) = "SAVECTRL" Then
            tabControl.BringToFront()
        ElseIf Mid(txtLogEditReturn.Text, 1, 7) = "SAVEKEY" Then
            tabCtrl.SelectedTab = tabKey
        Else
            DisableKeyPad()
            grdLog.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Starts an empty log after ChkFilesModified has had the chance to cancel.
    ''' </summary>
    Private Sub mnuNewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewLog.Click
        Dim boCanceled As Boolean
        Call ChkFilesModified(boCanceled)
        If boCanceled = True Then Exit Sub
        ' The grid is hidden and made writable while its cells are rewritten, then shown read-only
        ' again.
        grdLog.Visible = False
        grdLog.ReadOnly = False
        logList.Clear()
        lblLogModified.Visible = False
        boLogModified = False
        ' After Clear and this Add the table holds exactly one row, which AddEntry2Log will reuse
        ' while it stays blank.
        newRow = logList.NewRow
        With logList
            .Rows.Add(newRow)
        End With

        With grdLog
            For i As Integer = 0 To logList.Rows.Count - 1
                .Item(0, i) = ""
            Next
        End With
        lblLogName.Text = ""
        stLogFileName = ""
        grdLog.Visible = True
        grdLog.ReadOnly = True
    End Sub

    Private Sub mnuOpenLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenLog.Click
        OpenLogFile(True)
    End Sub

    Private Sub mnuSaveLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveLog.Click
        SaveLogFile()
    End Sub

End Class
