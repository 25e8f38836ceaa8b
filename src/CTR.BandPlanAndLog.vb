' Picks a radio mode from a band plan when the frequency changes, keeps the DX cluster address
' list and scan type controls in step, and runs the QSO log edit panel. ChkBandPlan turns a
' frequency string into a MHz value, maps it to a mode, and shows the tone and offset controls
' only for FM. Log editing loads one grdLog row into the panel through EditLog; OK or Hold then
' runs Chk4DupUserTag and, if the tags pass, UpdateGrdLog writes the fields back and marks the log
' modified. txtLogEditReturn carries a marker from the caller ("ADD", prefixes starting with
' "SAVE", or empty), and EditLog and UpdateGrdLog both branch on it.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Math
Imports System.IO
Imports System.Drawing.Graphics
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets cboMode from the frequency unless the user chose to keep the combo's mode, the program
    ''' is off-line, or the frequency is empty.
    ''' </summary>
    Private Sub ChkBandPlan(ByVal freq As String)

        Dim db_freq As Double
        Dim mode As String

        If chkUseCBOMode.Checked = True Or boOnLine = False Or freq = "" Then Exit Sub

        mode = ""

        'assumes that hte size of the frequency will always be >= 1.900 MHz
        db_freq = Val(Mid(freq, 1, (InStr(freq, ".") + 2)))

        ' Ranges are tried top to bottom and the first match wins. The two-decimal cut means a
        ' value never falls between neighbours such as 14.14 and 14.15.
        Select Case db_freq
            Case 0.5 To 1.79
                mode = "AM"
            Case 1.8 To 1.84
                mode = "CW"
            Case 1.85 To 2.0
                mode = "LSB"
            Case 3.5 To 3.74
                mode = "CW"
            Case 3.75 To 4.0
                mode = "LSB"
            Case 5.3 To 5.5
                mode = "USB"
            Case 7.0 To 7.14
                mode = "CW"
            Case 7.15 To 7.3
                mode = "LSB"
            Case 10.1 To 10.15
                mode = "CW"
            Case 14.0 To 14.14
                mode = "CW"
            Case 14.15 To 14.35
                mode = "USB"
            Case 18.06 To 18.1
                mode = "CW"
            Case 18.11 To 18.16
                mode = "USB"
            Case 21.0 To 21.19
                mode = "CW"
            Case 21.2 To 21.45
                mode = "USB"
            Case 24.89 To 24.92
                mode = "CW"
            Case 24.93 To 24.99
                mode = "USB"
            Case 28.0 To 28.29
                mode = "CW"
            Case 28.3 To 29.59
                mode = "USB"
            Case 29.6 To 29.7
                mode = "FM"
            Case 50.0 To 50.09
                mode = "CW"
            Case 50.1 To 50.29
                mode = "USB"
            Case 50.3 To 50.59
                mode = "AM"
            Case 50.6 To 51.09
                mode = "USB"
            Case 51.1 To 75.99
                mode = "FM"
            Case 76.0 To 107.99
                mode = "FMW"
            Case 108.0 To 135.99
                mode = "AM"
            Case 136.0 To 143.99
                mode = "FM"
            Case 144.0 To 144.09
                mode = "CW"
            Case 144.1 To 144.26
                mode = "USB"
            ' Frequencies in gaps between listed ranges, such as 2.50 or 11.00, reach these two
            ' catch-alls: below 30 MHz gives AM and anything else gives FM. Between them they
            ' cover every value, so mode is always set by here.
            Case Is < 30.0
                mode = "AM"
            Case Is >= 30.0
                mode = "FM"
        End Select

        'assume UHF / FM
        If mode <> "" And mode <> cboMode.Text Then
            'update
            txtFreqScroll.Text = freq
            ' Both frequency boxes and the mode are written only when the mode actually changes.
            txtFreq.Text = freq
            cboMode.Text = mode

        End If

        ' Tests cboMode.Text rather than the local mode, so the tone controls follow the combo
        ' even when the mode was already current.
        If cboMode.Text = "FM" Then
            'set cbo tone visible
            cboTone.Visible = True
            cboDCS.Visible = True
            cboToneType.Visible = True
            'changed 8/11/2014
            'want the tx offset visible for all other radios
            If cboRadio.SelectedIndex <> inKen And cboRadio.SelectedIndex <> inElecraft AndAlso
                (cboRadio.SelectedIndex <> inYaesu Or cboModel.SelectedIndex <> inYaesu100 And cboModel.SelectedIndex <> inYaesu757) Then
                ' Reached for any radio other than inKen and inElecraft. For inYaesu it is reached
                ' only when the model is neither inYaesu100 nor inYaesu757, because And binds
                ' tighter than Or. So inYaesu with inYaesu757 gives False Or (True And False),
                ' which hides the offset.
                txtTxOffset.Visible = True
                lblTxOffset.Visible = True
            Else
                txtTxOffset.Visible = False
                lblTxOffset.Visible = False
            End If
        Else
            'set cbo tone INvisible
            cboTone.Visible = False
            cboDCS.Visible = False
            cboToneType.Visible = False
            txtTxOffset.Visible = False
            lblTxOffset.Visible = False
        End If

    End Sub

    Private Sub cboDXClstrAdrs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDXClstrAdrs.SelectedIndexChanged
        'enable connect button
        If cboDXClstrAdrs.SelectedIndex > -1 Then
            btnDXClstrConn.Enabled = True
        Else
            btnDXClstrConn.Enabled = False
        End If
    End Sub

    Private Sub txtCall_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtcall.GotFocus
        DisableKeyPad()
        ' Selecting the whole call lets typing replace it.
        txtcall.SelectAll()
    End Sub

    Private Sub txtDXClstrTxData_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDXClstrTxData.GotFocus
        ' Moves the caret to the end so text typed next is appended.
        txtDXClstrTxData.SelectionStart = txtDXClstrTxData.TextLength
    End Sub

    Private Sub cboDXClstrTxData_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDXClstrTxData.SelectedIndexChanged
        ' Convert.ToString yields an empty string when nothing is selected.
        txtDXClstrTxData.Text = Convert.ToString(cboDXClstrTxData.SelectedItem)
    End Sub

    Private Sub mnuSaveDX2Log_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveDX2Log.Click
        ' When unchecked, the work is passed to SaveDXLogFile. When checked, the menu unchecks
        ' itself and the log list goes back to a white background.
        If mnuSaveDX2Log.Checked = False Then
            'create the dx log file if we need to
            SaveDXLogFile()
        Else
            'update the save flag
            mnuSaveDX2Log.Checked = False
            lstLog.BackColor = Color.White
        End If

    End Sub

    Private Sub mnuRadioDiagnostics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRadioDiagnostics.Click
        mnuRadioDiagnostics.Checked = Not (mnuRadioDiagnostics.Checked)
        If mnuRadioDiagnostics.Checked = True Then
            ' Turning diagnostics on with an empty lstLog runs the cluster clear handler; turning
            ' them off does nothing more.
            If lstLog.Items.Count = 0 Then
                btnDXClstrClr_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub chkDXClstrScan4DX_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDXClstrScan4DX.CheckStateChanged
        ' Guards against re-entry. Setting cboScanType.SelectedIndex raises
        ' cboScanType_SelectedIndexChanged, which sets this box's Checked to False and raises this
        ' handler again; the flag makes that nested call return at once.
        Static busy As Boolean

        If busy = True Then Exit Sub

        busy = True
        If chkDXClstrScan4DX.Checked Then
            'set scantype = inscandxclstr
            cboScanType.SelectedIndex = inScanDXClstr
            SetScanMode(True)
        ElseIf cboScanType.SelectedIndex = inScanDXClstr Then
            ' Unchecked: a DX cluster scan stops; another scan type that the user picked stays.
            SetScanMode(False)
        End If
        busy = False
    End Sub


    Private Sub mnuDXClstrAddAdrs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDXClstrAddAdrs.Click
        Dim stAdrsInput As String = ""

        ' InputBox returns an empty string on Cancel, so Cancel and blank input add nothing.
        ' Duplicates are not checked, and the new address is selected.
        stAdrsInput = InputBox("Add a new DX Cluster address...", "New Address")
        If stAdrsInput.Length > 0 Then
            Try
                cboDXClstrAdrs.Items.Add(stAdrsInput)
                cboDXClstrAdrs.SelectedIndex = cboDXClstrAdrs.Items.Count - 1
            Catch
            End Try
        End If

    End Sub

    Private Sub mnuDXClstrEditAdrs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDXClstrEditAdrs.Click

        Dim index As Integer
        Dim stAdrs As String
        Dim stAdrsInput As String = ""

        ' With no selection, SelectedIndex is -1 and Items(-1) throws inside the Try, so nothing
        ' changes. Setting the index again after the replace keeps the edited entry selected.
        stAdrs = Convert.ToString(cboDXClstrAdrs.SelectedItem)
        index = cboDXClstrAdrs.SelectedIndex
        stAdrsInput = InputBox("Edit DX Cluster address...", "Edit Address", stAdrs)
        If stAdrsInput.Length > 0 Then
            Try
                cboDXClstrAdrs.Items(cboDXClstrAdrs.SelectedIndex) = stAdrsInput
                cboDXClstrAdrs.SelectedIndex = index
            Catch
            End Try
        End If

    End Sub

    Private Sub mnuDXClstrDelAdrs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDXClstrDelAdrs.Click
        Dim result As MsgBoxResult
        Dim index As Integer
        Dim stAdrs As String

        index = cboDXClstrAdrs.SelectedIndex
        stAdrs = cboDXClstrAdrs.Text

        ' Asks for confirmation only when an address is selected.
        If index > -1 Then
            result = MsgBox("Delete " & stAdrs & "?", MsgBoxStyle.YesNo, "Delete Address Entry")
            If result = MsgBoxResult.Yes Then
                cboDXClstrAdrs.Items.Remove(cboDXClstrAdrs.Items(cboDXClstrAdrs.SelectedIndex))
                ' The same position is kept, which now holds the next address. It falls back to
                ' the first entry when the last one was removed, and to none when the list is empty.
                If index <= cboDXClstrAdrs.Items.Count - 1 Then
                    cboDXClstrAdrs.SelectedIndex = index
                ElseIf cboDXClstrAdrs.Items.Count > 0 Then
                    cboDXClstrAdrs.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    Private Sub cboScanType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboScanType.SelectedIndexChanged
        Dim index As Integer

        ' Any scan type change first unchecks the DX cluster box and stops scanning.
        chkDXClstrScan4DX.Checked = False
        SetScanMode(False)
        index = cboScanType.SelectedIndex

        ' The range-edit entry is not kept as a scan type. It copies the current start and end
        ' into the Old boxes, shows the range panel, and then selects inScanRange. That re-raises
        ' this handler, which repeats the stop steps and skips the panel.
        If index = inScanRangeEdit Then
            txtScanOldStart.Text = txtScanStart.Text
            txtScanOldEnd.Text = txtScanEnd.Text
            pnlScanRange.Top = 62
            pnlScanRange.Left = 25
            pnlScanRange.Visible = True
            pnlScanRange.BringToFront()
            cboScanType.SelectedIndex = inScanRange
        End If
    End Sub


    Private Sub mnuCtrlExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCtrlExit.Click
        Dim boCanceled As Boolean

        ' Exit is refused while on-line.
        If boOnLine = True Then

            MsgBox("You must go off-line before you can exit the program.", , "Comm On-Line")
            Exit Sub

        End If

        ' Cancel at a save prompt keeps the program open.
        CloseProgram(boCanceled)
        If Not boCanceled Then Application.Exit()

    End Sub

    Private Sub mnuLoadDxLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadDXLog.Click
        'open file dialog multiple files = true
        'update the log list view
        OpenDXLogFile()

    End Sub

    Private Sub mnuIcomAdrs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIcomAdrs.Click


        Dim inAdrs As Integer
        Dim stInput As String
        Dim stHex As String

        ' Shows the current address as at least two hex digits, so 10 appears as "0A".
        stHex = Hex(inIcomAdrs)
        If stHex.Length < 2 Then stHex = "0" + stHex
        stInput = InputBox("Enter the Icom Radio Address...", "Icom Address", stHex)
        If stInput.Length > 0 Then
            'convert stInput to int
            Try
                ' The "&h" prefix makes CInt read the input as hex, so "5e" gives 94. Text that is
                ' not valid hex throws and becomes 0, which the range check below rejects.
                inAdrs = CInt("&h" + stInput)
            Catch
                inAdrs = 0
            End Try
            ' Accepts 1 to 255. "100" gives 256 and is refused. Once accepted, the menu shows the
            ' input upper-cased as typed and SaveIniFile stores it.
            If inAdrs > 0 And inAdrs < 256 Then
                inIcomAdrs = inAdrs
                mnuIcomAdrs.Text = "Icom Adrs=" + UCase(stInput)
                SaveIniFile()
            Else
                MsgBox("Icom Addresses must be in HEX between 1 and FF." + vbCr + "Icom Address not changed.", , "Address Error")
            End If
        End If
    End Sub

    Private Sub mnuDXClstrAddWhiteSpace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDXClstrAddWhiteSpace.Click
        ' Flips the option and saves it to the ini file at once.
        mnuDXClstrAddWhiteSpace.Checked = Not mnuDXClstrAddWhiteSpace.Checked
        SaveIniFile()
    End Sub

    Private Sub mnuLogAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogAdd.Click
        ' The "ADD" marker is set before AddEntry2Log runs.
        txtLogEditReturn.Text = "ADD"
        AddEntry2Log()
    End Sub

    Private Sub mnuLogEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogEdit.Click

        ' Does nothing while the panel is already open. The cleared marker makes EditLog load the
        ' grid's current row and show the row selector instead of Hold.
        If pnlEditLog.Visible = False Then
            'turn on the delete botton
            txtLogEditReturn.Text = ""
            btnLogEditDelete.Visible = True
            EditLog()
        End If
    End Sub

    Private Sub grdLog_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdLog.DoubleClick
        ' Double-clicking a row works the same as the Edit menu.
        mnuLogEdit_Click(sender, e)
    End Sub

    Private Sub mnuLogDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLogDelete.Click
        DeleteLogEntry()
    End Sub

    Private Sub EditLog()

        ' Static flag that blocks nested calls while the panel is being filled.
        Static busy As Boolean
        Dim rowindex As Int32

        If busy = True Then Exit Sub
        busy = True

        ' A marker starting with SAVECTRL or SAVEKEY loads the last row of logList; any other
        ' marker loads the grid's current row.
        If Mid(txtLogEditReturn.Text, 1, 8) = "SAVECTRL" Or Mid(txtLogEditReturn.Text, 1, 7) = "SAVEKEY" Then
            rowindex = logList.Rows.Count - 1
        Else
            rowindex = grdLog.CurrentRowIndex
        End If

        pnlEditLog.Top = 0
        pnlEditLog.Left = 100
        pnlEditLog.Visible = True
        pnlEditLog.BringToFront()

        tabLogEdit.SelectedTab = tabLogEditQSO

        Try

            ' Columns 0 to 20 are read in the same order that UpdateGrdLog writes them.
            txtLogEditDate.Text = Convert.ToString(grdLog.Item(rowindex, 0))
            txtLogEditCall.Text = Convert.ToString(grdLog.Item(rowindex, 1))
            txtLogEditFreq.Text = Convert.ToString(grdLog.Item(rowindex, 2))
            cboLogEditMode.Text = Convert.ToString(grdLog.Item(rowindex, 3))
            txtLogEditPwr.Text = Convert.ToString(grdLog.Item(rowindex, 4))
            TxtLogEditRSTS.Text = Convert.ToString(grdLog.Item(rowindex, 5))
            txtLogEditRSTR.Text = Convert.ToString(grdLog.Item(rowindex, 6))
            txtLogEditName.Text = Convert.ToString(grdLog.Item(rowindex, 7))
            txtLogEditQTH.Text = Convert.ToString(grdLog.Item(rowindex, 8))
            txtLogEditNotes.Text = Convert.ToString(grdLog.Item(rowindex, 9))
            ' QSL columns count as set only when they read "YES" in any letter case.
            If UCase(Convert.ToString(grdLog.Item(rowindex, 10))) = "YES" Then
                chkQSLS.Checked = True
            Else
                chkQSLS.Checked = False
            End If
            If UCase(Convert.ToString(grdLog.Item(rowindex, 11))) = "YES" Then
                chkQSLR.Checked = True
            Else
                chkQSLR.Checked = False
            End If
            cboLogEditBand.Text = Convert.ToString(grdLog.Item(rowindex, 12))
            txtLogEditOper.Text = Convert.ToString(grdLog.Item(rowindex, 13))
            txtLogEditCntstID.Text = Convert.ToString(grdLog.Item(rowindex, 14))
            txtLogEditSTX.Text = Convert.ToString(grdLog.Item(rowindex, 15))
            txtLogEditSRX.Text = Convert.ToString(grdLog.Item(rowindex, 16))
            txtLogEditResult1.Text = Convert.ToString(grdLog.Item(rowindex, 17))
            txtLogEditResult2.Text = Convert.ToString(grdLog.Item(rowindex, 18))
            txtLogEditResult3.Text = Convert.ToString(grdLog.Item(rowindex, 19))
            txtLogEditResult4.Text = Convert.ToString(grdLog.Item(rowindex, 20))
            lblLogEditEntryNum.Text = "Entry " & Convert.ToString(grdLog.CurrentRowIndex + 1) & "/" & Convert.ToString(logList.Rows.Count) & "  "


            ' Any SAVE marker, SAVEDX_1 included, shows Hold and hides the row selector.
            If Mid(txtLogEditReturn.Text, 1, 4) = "SAVE" Then
                btnLogEditHold.Visible = True
                hscLogEditSelect.Visible = False
            Else
                btnLogEditHold.Visible = False
                hscLogEditSelect.Visible = True
            End If

            txtLogEditCall.Focus()

        Catch
        End Try

        ' Reset after the Try, so a swallowed error such as an out-of-range row does not block
        ' later calls. The fields filled before the error stay filled.
        busy = False

    End Sub

    Private Sub btnLogEditOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogEditOK.Click
        Dim errFlag As Boolean

        ' Duplicate tags keep the panel open with nothing written.
        Chk4DupUserTag(errFlag)
        If errFlag = True Then Exit Sub
        ' Unlike Hold, OK clears the marker after writing back.
        UpdateGrdLog()
        pnlEditLog.Visible = False
        DisableKeyPad()
        txtLogEditReturn.Text = ""

    End Sub

    Private Sub btnLogEditHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogEditHold.Click
        Dim errFlag As Boolean

        Chk4DupUserTag(errFlag)
        If errFlag = True Then Exit Sub
        UpdateGrdLog()
        ' Hold keeps the marker and passes the edited call on through stDXCall.
        stDXCall = txtLogEditCall.Text
        pnlEditLog.Visible = False
        DisableKeyPad()

    End Sub

    ''' <summary>
    ''' Upper-cases the four tags in place, then looks for each nonblank tag as a substring of the
    ''' other three joined by spaces. Because it matches substrings, tag1 "AB" with tag2 "ABC"
    ''' counts as a duplicate. The blank test matters because InStr finds an empty string at
    ''' position 1.
    ''' </summary>
    Private Sub Chk4DupUserTag(ByRef errFlag As Boolean)

        Dim stTag As String

        errFlag = False

        txtLogEditTag1.Text = UCase(txtLogEditTag1.Text)
        txtLogEditTag2.Text = UCase(txtLogEditTag2.Text)
        txtLogEditTag3.Text = UCase(txtLogEditTag3.Text)
        txtLogEditTag4.Text = UCase(txtLogEditTag4.Text)
        stTag = txtLogEditTag2.Text + " " + txtLogEditTag3.Text + " " + txtLogEditTag4.Text
        If InStr(stTag, txtLogEditTag1.Text) > 0 And Trim(txtLogEditTag1.Text) <> "" Then

' The later checks jump here with GoTo, so the message and errFlag come from one place and the sub
' stops at the first clash.
MsgError:
            MsgBox("There are duplicate user tags in this entry." + vbCr + "Tags must be unique.", , "Duplicate User Tag")
            errFlag = True
            Exit Sub
        End If
        stTag = txtLogEditTag1.Text + " " + txtLogEditTag3.Text + " " + txtLogEditTag4.Text
        If InStr(stTag, txtLogEditTag2.Text) > 0 And Trim(txtLogEditTag2.Text) <> "" Then GoTo MsgError


        stTag = txtLogEditTag1.Text + " " + txtLogEditTag2.Text + " " + txtLogEditTag4.Text
        If InStr(stTag, txtLogEditTag3.Text) > 0 And Trim(txtLogEditTag3.Text) <> "" Then GoTo MsgError


        stTag = txtLogEditTag1.Text + " " + txtLogEditTag2.Text + " " + txtLogEditTag3.Text
        If InStr(stTag, txtLogEditTag4.Text) > 0 And Trim(txtLogEditTag4.Text) <> "" Then GoTo MsgError


    End Sub

    Private Sub UpdateGrdLog()

        Dim rowindex As Int32

        rowindex = grdLog.CurrentRowIndex

        ' With no current row, the values go into row 0.
        If rowindex < 0 Then rowindex = 0

        grdLog.Item(rowindex, 0) = Trim(txtLogEditDate.Text)
        grdLog.Item(rowindex, 1) = Trim(txtLogEditCall.Text)
        ' FormatFreq runs on the frequency text before it is stored.
        FormatFreq(txtLogEditFreq.Text)
        grdLog.Item(rowindex, 2) = Trim(txtLogEditFreq.Text)
        grdLog.Item(rowindex, 3) = cboLogEditMode.Text
        grdLog.Item(rowindex, 4) = Trim(txtLogEditPwr.Text)
        ' The power is remembered in stLastLogPower.
        stLastLogPower = Trim(txtLogEditPwr.Text)
        grdLog.Item(rowindex, 5) = Trim(TxtLogEditRSTS.Text)
        grdLog.Item(rowindex, 6) = Trim(txtLogEditRSTR.Text)
        grdLog.Item(rowindex, 7) = Trim(txtLogEditName.Text)

        'weed out any comas
        Do While InStr(txtLogEditQTH.Text, ",") > 0
            ' Each pass replaces the first remaining comma, so "Paris, FR" becomes "Paris_ FR" in
            ' both the box and the grid.
            Mid(txtLogEditQTH.Text, InStr(txtLogEditQTH.Text, ","), 1) = "_"
        Loop
        grdLog.Item(rowindex, 8) = Trim(txtLogEditQTH.Text)
        While InStr(txtLogEditNotes.Text, ",") > 0
            Mid(txtLogEditNotes.Text, InStr(txtLogEditNotes.Text, ","), 1) = "_"
        End While
        grdLog.Item(rowindex, 9) = Trim(txtLogEditNotes.Text)
        ' Stored as "Yes"/"No", which EditLog reads back without regard to case.
        If chkQSLS.Checked = True Then
            grdLog.Item(rowindex, 10) = "Yes"
        Else
            grdLog.Item(rowindex, 10) = "No"
        End If
        If chkQSLR.Checked = True Then
            grdLog.Item(rowindex, 11) = "Yes"
        Else
            grdLog.Item(rowindex, 11) = "No"
        End If
        grdLog.Item(rowindex, 12) = Trim(cboLogEditBand.Text)
        grdLog.Item(rowindex, 13) = Trim(txtLogEditOper.Text)
        grdLog.Item(rowindex, 14) = Trim(txtLogEditCntstID.Text)
        grdLog.Item(rowindex, 15) = Trim(txtLogEditSTX.Text)
        grdLog.Item(rowindex, 16) = Trim(txtLogEditSRX.Text)
        grdLog.Item(rowindex, 17) = Trim(txtLogEditResult1.Text)
        grdLog.Item(rowindex, 18) = Trim(txtLogEditResult2.Text)
        grdLog.Item(rowindex, 19) = Trim(txtLogEditResult3.Text)
        grdLog.Item(rowindex, 20) = Trim(txtLogEditResult4.Text)
        ' The label and flag both mark the log as having unsaved changes.
        lblLogModified.Visible = True
        boLogModified = True
        ' The marker, compared upper-cased, picks what follows. SAVEDX_1 turns on auto call
        ' lookup, any SAVEKEY marker switches tabCtrl to tabKey, and anything else brings
        ' tabControl to the front.
        If UCase(txtLogEditReturn.Text) = "SAVEDX_1" Then
            chkDXAutoCallLookup.Checked = True
        ElseIf UCase(Mid(txtLogEditReturn.Text, 1, 7)) = "SAVEKEY" Then
            tabCtrl.SelectedTab = tabKey
        Else
            tabControl.BringToFront()
        End If

    End Sub


End Class
