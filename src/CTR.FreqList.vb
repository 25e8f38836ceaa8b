' Manages the radio's memory list in a grid: it saves the grid to a CSV file, appends lines to a
' log file, sends one row or the edit panel's values to the radio, and fills the edit panel from
' the current row. Sending to the radio turns polling off and stops a scan first. It then sets the
' mode, frequency, tone or DCS, and offset in that order, and polling is turned back on at the
' shared exit label. Shared form state ties the parts together: the list file name and modified
' flag, the online flag, and re-entry flags for logging and editing.
Option Strict Off
Option Explicit On

Imports SerialNET
Imports System.IO
Imports System.IO.Ports
Imports Microsoft.Win32

Partial Public Class CTR
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes each grid row as one CSV line. The header names nine fields, which are taken from
    ''' grid columns 1 to 9, so column 0 is never saved. If the user cancels, the method returns
    ''' before any form state changes.
    ''' </summary>
    Private Sub SaveListFile()
        Dim k, m As Integer
        Dim fstp As StreamWriter
        Dim stw, stx As String
        With saveFileDialog
            '	SaveFileDialog
            .Filter = "List Files (*.csv)|*.csv"
            ' The previous list name is suggested, and when one exists, the dialog opens in that
            ' file's folder.
            .FileName = stListFileName
            If stListFileName.Length > 0 Then .InitialDirectory = Path.GetDirectoryName(stListFileName)
            If .ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            Else
                If .FileName.Length > 0 Then
                    fstp = System.IO.File.CreateText(.FileName)
                    'Write headers
                    fstp.WriteLine("Name,RxFreq,RxMode,Shift,Offset,TnType,TnCode,Show,Notes")
                    For m = 0 To freqList.Rows.Count - 1
                        stx = ""
                        For k = 1 To 8
                            Try
                                ' If a cell cannot be read, its field is written empty, so the row
                                ' still has the same number of fields as the header.
                                stw = System.Convert.ToString(grdList.Item(m, k))
                                ' Every comma in a cell becomes a period, so no comma can split
                                ' the CSV field.
                                stw = Replace(stw, ",", ".")
                            Catch
                                stw = ""
                            End Try

                            ' Columns 1 to 8 each end in a comma. Column 9 is added on its own
                            ' below, so the line has no trailing comma. For example, a row becomes
                            ' "Name,14.200,USB,,,,,,note".
                            stx = stx & stw & ","
                        Next k
                        ' The notes cell gets the same comma-to-period replacement as the other
                        ' cells.
                        stx = stx & Replace(Convert.ToString(grdList.Item(m, 9)), ",", ".")
                        fstp.WriteLine(stx)
                    Next m
                End If
            End If
            fstp.Flush()
            fstp.Close()

            ' Once the file is written, the saved name is shown, the modified marker is cleared,
            ' and SaveIniFile is called so the settings keep the new list file name.
            lblListName.Text = .FileName
            lblListModified.Visible = False
            boListModified = False
            stListFileName = saveFileDialog.FileName
            SaveIniFile()
        End With
    End Sub

    'Saves Diagnostic Log   15.17.05
    Private Sub Save2DXLog(ByRef txt As String, ByVal DXLogData As Boolean)
        ' While a write is in progress, ReentrantFlag makes every other call return at once. Those
        ' lines go neither to the list nor to the file.
        If ReentrantFlag Then Exit Sub

        ' Diagnostic text (DXLogData False) is used only when radio diagnostics are on. It is
        ' added to lstLog with the newest line scrolled into view, and an optional blank spacer
        ' line follows. It reaches the file only if the save-log option is checked.
        If DXLogData = False Then
            If mnuRadioDiagnostics.Checked = False Then Exit Sub
            lstLog.Items.Add(txt)
            lstLog.SelectedIndex = lstLog.Items.Count - 1
            If mnuDXClstrAddWhiteSpace.Checked = True Then lstLog.Items.Add(" ")
            If mnuSaveDX2Log.Checked = False Then Exit Sub
        End If

        ' DX log data skips the on-screen list and is written only when the save-log option is
        ' checked.
        If mnuSaveDX2Log.Checked = False And DXLogData = True Then Exit Sub
        ReentrantFlag = True

        Dim fsdxp As StreamWriter
        Try
            ' Each call opens the file in append mode, writes one line, and closes it again, so
            ' the file is never held open between calls.
            fsdxp = System.IO.File.AppendText(stDXLogFileName)
            fsdxp.WriteLine(txt)
            fsdxp.Flush()
            fsdxp.Close()
        Catch
            ' After a write error, both logging options are turned off, so later calls stop trying
            ' to write to the same file. The flag is still cleared below, because the Catch block
            ' does not leave the method.
            MsgBox("Error saving data to " & stDXLogFileName & " file." & ControlChars.Cr & _
                    "Save Log option turned off.", MsgBoxStyle.OkOnly, "Error")
            Try
                fsdxp.Close()
            Catch
            End Try
            mnuRadioDiagnostics.Checked = False
            mnuSaveDX2Log.Checked = False
            lstLog.BackColor = Color.White

        End Try

        ReentrantFlag = False
    End Sub

	''' <summary>
	''' When "track selected" is checked, clicking a row tunes the radio to it right away. The
	''' current row is then selected again so it stays highlighted.
	''' </summary>
	Private Sub grdList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grdList.Click
		If mnuTrackSelected.Checked = True Then
			DisablePolling()
			SendList2Radio("LIST")
		End If
        grdList.Select(grdList.CurrentRowIndex)
	End Sub

    ''' <summary>
    ''' The source argument picks where the values come from: "LIST" reads the current grid row and
    ''' "EDIT" reads the edit panel's controls. Any other value leaves the fields empty. If there is
    ''' no current row, nothing is sent, but polling is still turned back on.
    ''' </summary>
    Private Sub SendList2Radio(ByVal source As String)
		'Sends selected list/edit data to radio
        Dim stSendList2RadioFreq, stMemName, stSendList2RadioDCS, b, stSendList2RadioMode, stSendList2RadioNotes, stSendList2RadioTnLevel, stSendList2RadioTnFreq, stSendList2RadioTnType As String
		If boOnLine = False Then Exit Sub
		
		DisablePolling()
        ' A scan is stopped before the radio is tuned away, when the scan button shows "BECN".
        If btnCtrlScan.Text = "BECN" Then SetScanMode(False)

        Dim row As Integer
        Dim myIdx As Byte
		
        With grdList
            row = .CurrentRowIndex
            If row > -1 Then
                Select Case source
                    Case "LIST"
                        stMemName = Trim(Convert.ToString(.Item(row, 1)))
                        stSendList2RadioFreq = Convert.ToString(.Item(row, 2))
                        stSendList2RadioMode = UCase(Convert.ToString(.Item(row, 3)))
                        ' The shift sign and the offset are joined into one string. For example,
                        ' "+" and "0.600" become "+0.600", which is later written to txtTxOffset.
                        stSendList2RadioTnLevel = Convert.ToString(grdList.Item(row, 4)) & Convert.ToString(grdList.Item(row, 5))
                        stSendList2RadioTnType = UCase(Trim(Convert.ToString(grdList.Item(row, 6))))
                        stSendList2RadioTnFreq = Trim(Convert.ToString(grdList.Item(row, 7)))
                        ' The tone column holds either a CTCSS tone or a DCS code. The DCS copy is
                        ' taken before the ".0" suffix is added, so a code such as "023" stays
                        ' unchanged.
                        stSendList2RadioDCS = stSendList2RadioTnFreq
                        ' A short whole-number tone gets ".0" added. For example, "88" becomes
                        ' "88.0" and "100" becomes "100.0", while "67.0" and "1000" stay as they
                        ' are.
                        If stSendList2RadioTnFreq.Length > 0 And stSendList2RadioTnFreq.Length < 4 And InStr(stSendList2RadioTnFreq, ".") = 0 Then stSendList2RadioTnFreq = stSendList2RadioTnFreq & ".0"
                        stSendList2RadioNotes = Convert.ToString(grdList.Item(row, 9))

                    Case "EDIT"
                        stMemName = Trim(txtListName.Text)
                        stSendList2RadioFreq = Trim(txtListRxFreq.Text)
                        stSendList2RadioMode = UCase(Trim(cboListRxMode.Text))
                        stSendList2RadioTnLevel = Trim(txtListOffset.Text)
                        stSendList2RadioTnType = UCase(Trim(cboListToneType.Text))
                        stSendList2RadioTnFreq = Trim(cboListTone.Text)
                        stSendList2RadioDCS = Trim(cboListDCS.Text)
                        stSendList2RadioNotes = Trim(txtListNotes.Text)
                End Select
                ChkDecimalFormat(stSendList2RadioTnLevel)
                Try
                    ' Only the first four characters of the frequency are checked. If they are
                    ' zero (for example "0.000" gives "0.00") or cannot be parsed, nothing is sent
                    ' and the method jumps to the exit label.
                    If Convert.ToSingle(Mid(Trim(stSendList2RadioFreq), 1, 4)) = 0 Then GoTo SendDone
                Catch
                    GoTo SendDone
                End Try
                FormatFreq(stSendList2RadioFreq)
                SelectBand(stSendList2RadioFreq)
                Me.Refresh()
                ' While the radio is retuned, the new frequency is shown in txtFreqScroll, which
                ' is hidden again after TxFreq.
                txtFreqScroll.Text = stSendList2RadioFreq
                txtFreqScroll.Visible = True
                txtFreqScroll.Enabled = True
                If stSendList2RadioMode <> "" Then
                    ' The value 255 means "no match". If the mode name has no entry for the
                    ' selected radio and model, no mode command is sent. The same mode name can
                    ' map to different numbers on different models; for example, FM is 6, 5, 8 or
                    ' 6 across the Yaesu groups.
                    myIdx = 255
                    Select Case cboRadio.SelectedIndex
                        Case inYaesu
                            Select Case cboModel.SelectedIndex
                                Case inYaesu100
                                    Select Case stSendList2RadioMode
                                        Case "LSB" : myIdx = 0
                                        Case "USB" : myIdx = 1
                                        Case "CW", "RTTY" : myIdx = 2
                                        Case "CWR" : myIdx = 3
                                        Case "AM" : myIdx = 4
                                        Case "DIG" : myIdx = 5
                                        Case "FM" : myIdx = 6
                                    End Select
                                Case inYaesu757
                                    Select Case stSendList2RadioMode
                                        Case "LSB" : myIdx = 0
                                        Case "USB" : myIdx = 1
                                        Case "CW", "RTTY" : myIdx = 2
                                        Case "CWN", "CWR" : myIdx = 3
                                        Case "AM" : myIdx = 4
                                        Case "FM" : myIdx = 5
                                    End Select
                                Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                                    Select Case stSendList2RadioMode
                                        Case "LSB" : myIdx = 0
                                        Case "USB" : myIdx = 1
                                        Case "CW", "RTTY" : myIdx = 2
                                        Case "CWR" : myIdx = 3
                                        Case "AM" : myIdx = 4
                                        Case "FM" : myIdx = 8
                                        Case "DIG"
                                            ' On this model group, DIG and PKT map to 0 for one
                                            ' model only. For the others they map to 10 and 12.
                                            If cboModel.SelectedIndex <> inYaesu847 Then
                                                myIdx = 10
                                            Else
                                                myIdx = 0
                                            End If
                                        Case "PKT"
                                            If cboModel.SelectedIndex <> inYaesu847 Then
                                                myIdx = 12
                                            Else
                                                myIdx = 0
                                            End If
                                    End Select
                                Case inYaesu890
                                    Select Case stSendList2RadioMode
                                        Case "LSB" : myIdx = 0
                                        Case "USB" : myIdx = 1
                                        Case "CW", "RTTY" : myIdx = 2
                                        Case "CWN", "CWR" : myIdx = 3
                                        Case "AM" : myIdx = 4
                                        Case "AMN" : myIdx = 5
                                        Case "FM" : myIdx = 6
                                    End Select
                                Case inYaesu1000
                                    Select Case stSendList2RadioMode
                                        Case "LSB" : myIdx = 0
                                        Case "USB" : myIdx = 1
                                        Case "CW" : myIdx = 2
                                        Case "CWR" : myIdx = 3
                                        Case "AM" : myIdx = 4
                                        Case "AMSY" : myIdx = 5
                                        Case "FM" : myIdx = 6
                                        Case "FMW" : myIdx = 7
                                        Case "RTTY" : myIdx = 8
                                        Case "RTTYU" : myIdx = 9
                                        Case "PKT" : myIdx = 10
                                        Case "PKTF" : myIdx = 11
                                    End Select
                            End Select
                        Case inKen, inElecraft
                            Select Case stSendList2RadioMode
                                ' The Kenwood and Elecraft group uses its own number range, from
                                ' 49 upward, in place of the small indexes used elsewhere.
                                Case "LSB" : myIdx = 49
                                Case "USB" : myIdx = 50
                                Case "CW" : myIdx = 51
                                Case "FM" : myIdx = 52
                                Case "AM" : myIdx = 53
                                Case "FSK", "RTTY" : myIdx = 54
                                Case "CWR" : myIdx = 55
                                Case "FSKR" : myIdx = 57
                            End Select
                        Case inIcom
                            Select Case stSendList2RadioMode
                                Case "LSB" : myIdx = 0
                                Case "USB" : myIdx = 1
                                Case "AM" : myIdx = 2
                                Case "CW" : myIdx = 3
                                Case "RTTY" : myIdx = 4
                                Case "FM" : myIdx = 5
                                Case "CWR" : myIdx = 7
                                Case "RTTYR" : myIdx = 8
                            End Select
                    End Select
                    If myIdx < 255 Then
                        Try
                            ' The text before the first period is the whole-number part, so
                            ' "14.200" gives "14" and "88.500" gives "88".
                            b = Trim(Mid(stSendList2RadioFreq, 1, InStr(stSendList2RadioFreq, ".") - 1))
                        Catch
                        End Try
                        ' Frequencies strictly between 75.9 and 108 keep the radio's current mode,
                        ' because no SetMode is sent. For example, 88.500 tunes without a mode
                        ' change, while 14.200 sends SetMode and then waits 50 ms before the
                        ' frequency is sent.
                        If Convert.ToSingle(b) > 75.9 And Convert.ToSingle(b) < 108 Then
                            stSendList2RadioFreq = stSendList2RadioFreq
                        Else
                            SetMode(myIdx, stSendList2RadioFreq)
                            DelayTime(50)
                        End If
                    End If
                End If
                ' The frequency is sent after any mode change. The tone and offset steps below are
                ' applied only if the radio's mode box then reads FM.
                TxFreq(stSendList2RadioFreq)
                txtFreq.Text = stSendList2RadioFreq
                txtFreqScroll.Text = stSendList2RadioFreq
                txtFreqScroll.Visible = False
                txtFreqScroll.Enabled = False
                Try
                    If cboMode.Text = "FM" Then
                        ' A marker value is placed on cboToneType while its index is changed here.
                        ' It is cleared once the tone fields are set.
                        cboToneType.ValueMember = "SENDLIST2RADIO"
                        Select Case UCase(stSendList2RadioTnType)
                            Case "T-ENCODE"
                                cboToneType.SelectedIndex = 1
                                cboTone.Text = stSendList2RadioTnFreq
                            ' The index for a plain or encode/decode tone depends on the radio.
                            ' Some Yaesu models and Icom use 2, while the other Yaesu models,
                            ' Kenwood and Elecraft use 1.
                            Case "T-ENC/DEC", "TONE"
                                Select Case cboRadio.SelectedIndex
                                    Case inYaesu
                                        Select Case cboModel.SelectedIndex
                                            Case inYaesu100, inYaesu817, inYaesu847, inYaesu857, inYaesu897
                                                cboToneType.SelectedIndex = 2
                                            Case inYaesu890, inYaesu1000
                                                cboToneType.SelectedIndex = 1
                                        End Select
                                    Case inKen, inElecraft
                                        cboToneType.SelectedIndex = 1
                                    Case inIcom
                                        cboToneType.SelectedIndex = 2
                                End Select
                                cboTone.Text = stSendList2RadioTnFreq
                            Case "DCS"
                                Select Case cboRadio.SelectedIndex
                                    Case inYaesu
                                        Select Case cboModel.SelectedIndex
                                            Case inYaesu100, inYaesu817, inYaesu847, inYaesu857, inYaesu897
                                                cboToneType.SelectedIndex = 3
                                            ' Radios without a DCS entry fall back to tone type 0,
                                            ' and both tone strings are cleared, so no stale code
                                            ' is sent.
                                            Case Else
                                                cboToneType.SelectedIndex = 0
                                                stSendList2RadioDCS = ""
                                                stSendList2RadioTnFreq = ""
                                        End Select
                                    Case inIcom
                                        cboToneType.SelectedIndex = 3
                                    Case Else
                                        cboToneType.SelectedIndex = 0
                                        stSendList2RadioDCS = ""
                                        stSendList2RadioTnFreq = ""
                                End Select
                                cboDCS.Text = stSendList2RadioDCS
                            Case Else
                                cboToneType.SelectedIndex = 0
                                cboTone.Text = ""
                        End Select
                        txtTxOffset.Text = stSendList2RadioTnLevel
                        cboToneType.ValueMember = ""
                        ' Tone and offset are sent one after the other with 50 ms pauses between
                        ' commands. An error anywhere in this block skips the remaining tone and
                        ' offset steps without any message.
                        DelayTime(50)
                        TxTone()
                        DelayTime(50)
                        TxOffset(False)
                    End If
                Catch
                End Try
                If stMemName.Length > 0 Then
                    lblName.Text = stMemName
                Else
                    lblName.Text = stDefaultName
                End If
                If stSendList2RadioNotes.Length > 0 Then
                    lblNotes.Text = stSendList2RadioNotes
                Else
                    lblNotes.Text = ""
                End If
                With lblMem
                    .Visible = True
                    ' The memory label is numbered from 1, so row 0 is shown as "M#1".
                    .Text = "M#" & Convert.ToString(row + 1)
                End With
            End If
        End With
SendDone:
        EnableTmrPoll()
    End Sub

    Private Sub EditList()
        Dim row, x As Integer
        Dim stTemp As String

        row = grdList.CurrentRowIndex

        'Re-entry guard
        If CTREditFlag Then Exit Sub
        CTREditFlag = True
        With pnlEditList
            .Top = 0
            .Left = 100
            .Visible = True
            .BringToFront()
        End With
        ' The edit panel's mode list is rebuilt from the main mode box each time, so it matches
        ' the mode box's current items.
        With cboListRxMode
            .Items.Clear()
            For x = 0 To cboMode.Items.Count - 1
                .Items.Add(cboMode.Items(x))
            Next x
        End With
        cboEditListHeader.Items.Clear()
        ' One header entry is added per list row, such as "M#3: name". The entry for the current
        ' row is shown below.
        For x = 0 To freqList.Rows.Count - 1
            cboEditListHeader.Items.Add("M#" & CStr(x + 1) & ": " & Trim(Convert.ToString(grdList.Item(x, 1))))
        Next x

        cboEditListHeader.Text = Convert.ToString(cboEditListHeader.Items.Item(row))
        ' The DCS box is placed exactly over the tone box. Only one of the two is made visible,
        ' depending on the tone type.
        cboListDCS.Left = cboListTone.Left
        cboListDCS.Top = cboListTone.Top
        ' Every field is reset before the row is read, so values from a previously edited row
        ' cannot remain in the panel.
        txtListName.Text = ""
        chkListPriority.Checked = False
        txtListRxFreq.Text = ""
        cboListRxMode.SelectedIndex = 0
        txtListOffset.Text = ""
        cboListToneType.SelectedIndex = 0
        cboListTone.SelectedIndex = 0
        cboListDCS.SelectedIndex = 0
        txtListNotes.Text = ""
        With grdList
            txtListName.Text = Convert.ToString(.Item(row, 1))  'Name
            ' A name that starts with "*" marks a priority entry and ticks the priority box.
            If InStr(Trim(txtListName.Text), "*") = 1 Then chkListPriority.Checked = True Else chkListPriority.Checked = False
            txtListRxFreq.Text = Convert.ToString(.Item(row, 2))  'Freq
            cboListRxMode.Text = Convert.ToString(.Item(row, 3))  'Mode
            ' A blank mode is shown as LSB.
            If cboListRxMode.Text.Length = 0 Then cboListRxMode.Text = "LSB"
            ' Tone and offset fields apply only to modes whose name starts with "FM".
            If InStr(UCase(cboListRxMode.Text), "FM") = 1 Then
                stTemp = Convert.ToString(.Item(row, 4))
                ' The offset is filled only when the shift column holds "+" or "-". It is then
                ' joined with column 5, the same way SendList2Radio does.
                If stTemp = "+" Or stTemp = "-" Then
                    txtListOffset.Text = Convert.ToString(.Item(row, 4)) & Convert.ToString(.Item(row, 5))   'Shift
                Else
                    txtListOffset.Text = ""
                End If
                ' The offset field is hidden for Kenwood and Elecraft radios.
                If cboRadio.SelectedIndex <> inKen And cboRadio.SelectedIndex <> inElecraft Then
                    lblListOffset.Visible = True
                    txtListOffset.Visible = True
                Else
                    lblListOffset.Visible = False
                    txtListOffset.Visible = False
                End If
                cboListToneType.Visible = True
                lblListTnType.Visible = True
                cboListToneType.Text = Convert.ToString(.Item(row, 6))
                ' A tone type containing "ENC", or exactly "TONE", shows the tone box with the
                ' "Tone:" label. "DCS" shows the code box with the "Code:" label. Any other tone
                ' type hides both boxes and clears them.
                If InStr(UCase(cboListToneType.Text), "ENC") > 0 Or UCase(cboListToneType.Text) = "TONE" Then
                    cboListTone.Text = Convert.ToString(.Item(row, 7))
                    cboListTone.Visible = True
                    cboListDCS.Visible = False
                    lblListTnCode.Visible = True
                    lblListTnCode.Text = "Tone:"
                ElseIf UCase(cboListToneType.Text) = "DCS" Then
                    cboListDCS.Text = Convert.ToString(.Item(row, 7))
                    cboListTone.Visible = False
                    cboListDCS.Visible = True
                    lblListTnCode.Visible = True
                    lblListTnCode.Text = "Code:"
                Else
                    cboListTone.Text = ""
                    cboListDCS.Text = ""
                    cboListTone.Visible = False
                    cboListDCS.Visible = False
                    lblListTnCode.Visible = False
                End If
            Else
                cboListToneType.Visible = False
                lblListTnType.Visible = False
                lblListTnCode.Visible = False
                cboListDCS.Visible = False
                cboListTone.Visible = False
            End If
            txtListNotes.Text = Convert.ToString(.Item(row, 9)) 'Notes
            txtListName.Focus()

        End With
        CTREditFlag = False
    End Sub

    Private Sub pnlEditList_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pnlEditList.GotFocus

    End Sub

    Private Sub txtListName_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtListName.GotFocus
        ' Each of these edit fields turns the keypad off when it gains focus. The text fields also
        ' select their contents, so typing replaces the old value.
        DisableKeyPad()
        txtListName.SelectAll()
    End Sub

    Private Sub txtListRxFreq_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtListRxFreq.GotFocus
        DisableKeyPad()
        txtListRxFreq.SelectAll()
    End Sub

    Private Sub cboListRxMode_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboListRxMode.GotFocus
        DisableKeyPad()
    End Sub

    Private Sub txtListOffset_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtListOffset.GotFocus
        DisableKeyPad()
        txtListOffset.SelectAll()
    End Sub

End Class
