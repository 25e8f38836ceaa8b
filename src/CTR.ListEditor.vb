' Keeps a frequency list in a DataTable shown in a grid, lets the user add, edit, delete and mark
' its entries, and steps the radio through bands, history items or list entries with a small
' up/down scroll bar. AddFreq2List appends a row, either blank or filled from the current control
' settings, and normally opens the edit panel through EditList. The panel's Apply and OK buttons
' copy its fields into the grid row through UpdateGrdList, and Cancel removes a row that was only
' just added. txtEditReturn holds the mode ("ADD", "SAVE", "EDIT" or blank) from the starting
' action to the panel buttons, which decides whether Cancel deletes a row and whether the tab
' control is brought back to the front. A name that starts with "*" marks a row for priority list
' scanning, and every change sets boListModified and shows lblListModified.
Option Strict Off
Option Explicit On
Imports System.IO.Ports
Imports System.Threading
Imports Microsoft.Win32
Partial Public Class CTR
    Inherits System.Windows.Forms.Form
#Region "Declarations"

    ''' <summary>
    ''' Table behind grdList. The code treats table row n and grid row n as the same row and moves
    ''' between them by index, so rows must not be reordered apart from the grid.
    ''' </summary>
    Dim freqList As DataTable
    Dim grdListStyle As New DataGridTableStyle

    ''' <summary>
    ''' Set to True by every edit path in this code. Nothing here clears it.
    ''' </summary>
    Public boListModified As Boolean

    ''' <summary>
    ''' Scan-type indexes that are compared with cboScanType.SelectedIndex to pick what vscMem steps
    ''' through.
    ''' </summary>
    Public inScanBand As Integer
    Public inScanHistory As Integer
    Public inScanBeacon As Integer

    ''' <summary>
    ''' Holds the row most recently appended by AddFreq2List.
    ''' </summary>
    Public newRow As DataRow


#End Region

#Region "pnlEditList"
    Private Sub cboListToneType_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboListToneType.GotFocus
        Call DisableKeyPad()
    End Sub

    ''' <summary>
    ''' Index 0 hides the tone inputs, indexes 1 and 2 show the tone list and index 3 shows the DCS
    ''' list. AddFreq2List uses the same index split when it reads cboToneType.
    ''' </summary>
    Private Sub cboListToneType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
              Handles cboListToneType.SelectedIndexChanged
        Call DisableKeyPad()
        Select Case cboListToneType.SelectedIndex
            Case 0
                cboListTone.Visible = False
                cboListDCS.Visible = False
                lblListTnCode.Visible = False

            Case 1, 2
                cboListTone.Visible = True
                cboListDCS.Visible = False
                lblListTnCode.Visible = True
                lblListTnCode.Text = "Tone:"

            Case 3
                cboListTone.Visible = False
                cboListDCS.Visible = True
                lblListTnCode.Visible = True
                lblListTnCode.Text = "Code:"
        End Select
    End Sub

    Private Sub txtListNotes_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtListNotes.GotFocus
        Call DisableKeyPad()
    End Sub

    ''' <summary>
    ''' The mode in txtEditReturn decides the cleanup. ADD and SAVE appended a row that has to go,
    ''' EDIT came from the control tab and returns there, and a blank mode (a plain list edit) only
    ''' hides the panel.
    ''' </summary>
    Private Sub btnListEditCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListEditCancel.Click


        Select Case UCase(txtEditReturn.Text)
            Case "ADD"
                ' Under Mono the grid's current row must still exist when a new one is set, so the
                ' cursor moves up to the row above before the new row is deleted.
                grdList.CurrentRowIndex -= 1
                ' The +1 undoes the step up just made, so this points at the appended last row.
                ' Because that row's state is still Added, Delete removes it from the table
                ' outright instead of marking it deleted.
                freqList.Rows(grdList.CurrentRowIndex + 1).Delete()
            Case "SAVE"
                Call tabControl.BringToFront()
                grdList.CurrentRowIndex -= 1
                freqList.Rows(grdList.CurrentRowIndex + 1).Delete()
            Case "EDIT"
                Call tabControl.BringToFront()
        End Select

        pnlEditList.Visible = False
        Call DisableKeyPad()
    End Sub

    Private Sub cboListDCS_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboListDCS.GotFocus
        Call DisableKeyPad()
    End Sub

    Private Sub cboListTone_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboListTone.GotFocus
        Call DisableKeyPad()
    End Sub

    Private Sub mnuListAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListAdd.Click
        AddFreq2List(False)
    End Sub

    ''' <summary>
    ''' At least two rows are required, so the list never becomes empty. The cursor goes back to the
    ''' same index if that index still exists, otherwise to the new last row. For example, deleting
    ''' index 4 of 5 rows leaves 4 rows and puts the cursor on index 3.
    ''' </summary>
    Private Sub mnuListDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListDel.Click
        If freqList.Rows.Count < 2 Then
            MsgBox("The list must contain at least one entry.", MsgBoxStyle.OkOnly, "List")
            Exit Sub
        End If
        Dim temRow As Integer = grdList.CurrentRowIndex
        Dim dr As DataRow
        Dim drc As DataRowCollection
        Dim answer As MsgBoxResult
        Try

            ' The message shows the 1-based number that column 0 displays, not the 0-based grid
            ' index.
            answer = MsgBox("Are you sure you want to delete Memory #" & CStr(grdList.CurrentRowIndex + 1) & "?", MsgBoxStyle.YesNo, "Delete Row") 'display warning before deleting
            If answer = MsgBoxResult.Yes Then
                drc = freqList.Rows
                dr = drc.Item(grdList.CurrentRowIndex)
                drc.Remove(dr)
                grdList.Visible = False
                ' Renumbers column 0 from 1 so the shown numbers stay consecutive after a removal.
                ' The grid is hidden while each cell is rewritten.
                For cnt As Integer = 0 To freqList.Rows.Count - 1
                    grdList.Item(cnt, 0) = cnt + 1
                Next
                grdList.Visible = True
                lblListModified.Visible = True
                boListModified = True
            End If
            If temRow <= freqList.Rows.Count - 1 Then
                grdList.CurrentRowIndex = temRow
            Else
                grdList.CurrentRowIndex = freqList.Rows.Count - 1
            End If
        Catch
        End Try
        grdList.Focus()
    End Sub

    ''' <summary>
    ''' A blank mode marks a plain edit from the list. Cancel then deletes nothing, and OK leaves
    ''' the tab order as it is.
    ''' </summary>
    Private Sub mnuListEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListEdit.Click
        If freqList.Rows.Count > 0 Then
            txtEditReturn.Text = "" '(Edit)
            EditList()
        Else
            MsgBox("There are not List entries to edit.", MsgBoxStyle.OkOnly, "List Empty")
        End If
    End Sub

    Private Sub grdList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdList.DoubleClick
        mnuListEdit_Click(sender, e)
    End Sub

    Private Sub mnuListToggleSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListToggleSel.Click
        Call SetListSel(1, grdList.CurrentRowIndex) 'toggle list scan for this selection
        lblListModified.Visible = True
        boListModified = True
    End Sub


    ''' <summary>
    ''' Action -1 adds "*" only where it is missing, so choosing this again never stacks marks. The
    ''' cursor row is saved and restored around the loop.
    ''' </summary>
    Private Sub mnuListSelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListSelAll.Click
        grdList.Visible = False
        Dim temCurRow As Integer = grdList.CurrentRowIndex
        For cntRow As Integer = 0 To freqList.Rows.Count - 1
            Call SetListSel(-1, cntRow) 'insert * in front
        Next
        lblListModified.Visible = True
        boListModified = True
        grdList.CurrentRowIndex = temCurRow
        grdList.Visible = True
    End Sub

    ''' <summary>
    ''' Action 0 leaves names that have no leading "*" untouched. The cursor row is restored
    ''' afterwards.
    ''' </summary>
    Private Sub mnuListUnSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuListUnSel.Click
        grdList.Visible = False
        Dim temCurRow As Integer = grdList.CurrentRowIndex
        For cntRow As Integer = 0 To freqList.Rows.Count - 1
            Call SetListSel(0, cntRow)
        Next
        grdList.CurrentRowIndex = temCurRow
        grdList.Visible = True
        lblListModified.Visible = True
        boListModified = True
    End Sub

    ''' <summary>
    ''' Only flips the check mark and shows its state through the grid background colour.
    ''' </summary>
    Private Sub mnuTrackSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTrackSelected.Click
        mnuTrackSelected.Checked = Not (mnuTrackSelected.Checked)
        If mnuTrackSelected.Checked = False Then
            grdList.BackColor = System.Drawing.Color.Linen
        Else
            grdList.BackColor = System.Drawing.Color.LightBlue
        End If
    End Sub

    Private Sub mnuSaveScanActivity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveScanActivity.Click
        mnuSaveScanActivity.Checked = Not (mnuSaveScanActivity.Checked)
    End Sub

    ''' <summary>
    ''' Only a "*" in the first position counts as a mark. Toggling "* ABC" takes Mid from position
    ''' 2, giving " ABC", and Trim gives "ABC". Toggling "ABC" gives "* ABC". The Trim also drops
    ''' any other leading or trailing spaces from the name.
    ''' </summary>
    Private Sub SetListSel(ByVal action As Integer, ByVal selRow As Integer)
        'action = 1 to toggle the * in front of list name; action = -1 to insert *; action = 0 to remove *
        Dim temStr As String
        With grdList
            temStr = Convert.ToString(.Item(selRow, 1))
            Select Case action
                Case 1
                    If InStr(temStr, "*") = 1 Then
                        temStr = Trim(Mid(temStr, 2, temStr.Length - 1)) 'if first char is * remove it
                    Else
                        temStr = "* " & temStr 'add * in front
                    End If
                Case -1
                    If InStr(temStr, "*") = 1 Then Exit Sub
                    temStr = "* " & temStr 'add * in front
                Case 0 'unselect
                    If InStr(temStr, "*") = 1 Then
                        temStr = Trim(Mid(temStr, 2, temStr.Length - 1)) 'if first char is * remove it
                    Else
                        Exit Sub
                    End If
            End Select
            ' Reached only when the text changed, because the branches that make no change exit
            ' before this write.
            .Item(selRow, 1) = temStr

        End With

    End Sub

    ''' <summary>
    ''' The combo index becomes the grid row index, so this relies on the combo items being in the
    ''' same order as the list rows.
    ''' </summary>
    Private Sub cboEditListHeader_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEditListHeader.SelectedIndexChanged
        grdList.CurrentRowIndex = cboEditListHeader.SelectedIndex
        EditList()
    End Sub

    ''' <summary>
    ''' Clears the mode while UpdateGrdList runs so its closing Select does not bring the tab
    ''' control forward over the still-open panel. The mode is then restored so a later OK or Cancel
    ''' still acts on it.
    ''' </summary>
    Private Sub btnListEditApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListEditApply.Click
        Dim temEdit As String = txtEditReturn.Text
        txtEditReturn.Text = ""
        Call UpdateGrdList()
        txtEditReturn.Text = temEdit
    End Sub

    ''' <summary>
    ''' UpdateGrdList already brings the tab control forward for SAVE and EDIT. In EDIT mode this
    ''' also repaints tabCtrl.
    ''' </summary>
    Private Sub btnListEditOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListEditOk.Click
        Call UpdateGrdList()
        pnlEditList.Visible = False
        If txtEditReturn.Text = "EDIT" Then
            tabControl.BringToFront()
            tabCtrl.Refresh()
        End If
        DisableKeyPad()

    End Sub

    ''' <summary>
    ''' Writes the edit panel fields into the grid row under the cursor, column by column: 1 name, 2
    ''' receive frequency, 3 mode, 4 offset sign, 5 offset size, 6 tone type, 7 tone or code, 9
    ''' notes.
    ''' </summary>
    Private Sub UpdateGrdList()
        Dim curList As Integer = grdList.CurrentRowIndex

        With grdList
            ' Each pass replaces the first remaining comma, so the loop ends when none are left.
            ' Names and notes get "_", and the frequency gets "." (for example "146,520" becomes
            ' "146.520").
            Do While (InStr(txtListName.Text, ",") > 0) 'check for commas
                Mid(txtListName.Text, (InStr(txtListName.Text, ",")), 1) = "_"
            Loop
            .Item(curList, 1) = txtListName.Text
            Do While (InStr(txtListRxFreq.Text, ",") > 0) 'check for commas
                Mid(txtListRxFreq.Text, (InStr(txtListRxFreq.Text, ",")), 1) = "."
            Loop
            .Item(curList, 2) = txtListRxFreq.Text
            .Item(curList, 3) = cboListRxMode.Text

            ' The offset is first changed to the separator that mnuDecimalComma selects, and text
            ' that cannot be converted counts as 0. The sign and the size are stored apart, so
            ' "-0.6" becomes "-" and "0.6", and 0 leaves both columns blank.
            Dim temOffset As String = txtListOffset.Text
            Call ChkDecimalFormat(temOffset)
            Dim temSgnOffset As Single
            Try
                temSgnOffset = Convert.ToSingle(temOffset)
            Catch
                temSgnOffset = 0.0#
            End Try
            If temSgnOffset < 0 Then
                .Item(curList, 4) = "-"
                .Item(curList, 5) = Convert.ToString(Math.Abs(temSgnOffset))
            ElseIf temSgnOffset > 0 Then
                .Item(curList, 4) = "+"
                .Item(curList, 5) = temSgnOffset
            Else
                .Item(curList, 4) = ""
                .Item(curList, 5) = ""
            End If

            ' The tone columns are filled only for the three tone types. Any other text blanks
            ' both columns, so stale values from an earlier edit do not remain.
            Select Case UCase(cboListToneType.Text)
                Case "T-ENCODE", "T-ENC/DEC"
                    .Item(curList, 6) = cboListToneType.Text
                    .Item(curList, 7) = cboListTone.Text
                Case "DCS"
                    .Item(curList, 6) = cboListToneType.Text
                    .Item(curList, 7) = cboListDCS.Text
                Case Else
                    .Item(curList, 6) = ""
                    .Item(curList, 7) = ""
            End Select

            .Item(curList, 8) = ""

            Do While (InStr(txtListNotes.Text, ",") > 0) 'check for commas
                Mid(txtListNotes.Text, (InStr(txtListNotes.Text, ",")), 1) = "_"
            Loop
            .Item(curList, 9) = txtListNotes.Text
            .Refresh()
        End With
        lblListModified.Visible = True
        boListModified = True
        ' SAVE and EDIT started from the control tab, so the edit ends by showing it again.
        Select Case UCase(txtEditReturn.Text)
            Case "SAVE", "EDIT"
                tabControl.BringToFront()
        End Select
    End Sub

#End Region
#Region "Mem Scroll Bar"

    ''' <summary>
    ''' The bar's value is read only as a direction, +1 or -1, and is reset to 0 at the end so every
    ''' click registers. The static flag stops the handler from running again when that reset raises
    ''' ValueChanged a second time.
    ''' </summary>
    Private Sub vscMem_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles vscMem.ValueChanged
        Static changingVscMem As Boolean
        If changingVscMem Then Exit Sub
        changingVscMem = True
        If boOnLine Then
            Dim cnt As Integer
            Select Case cboScanType.SelectedIndex
                ' For the band-like scan types, +1 steps hscCoarse down and -1 steps it up. Both
                ' directions wrap between 0 and Maximum - 9.
                Case inScanBand, inScanRange, inScanBeacon, inScanScope, inScanDXClstr
                    Select Case vscMem.Value
                        Case 1
                            If hscCoarse.Value > 0 Then
                                hscCoarse.Value = hscCoarse.Value - 1
                            Else
                                hscCoarse.Value = hscCoarse.Maximum - 9
                            End If
                        Case -1
                            If hscCoarse.Value < (hscCoarse.Maximum - 9) Then
                                hscCoarse.Value = hscCoarse.Value + 1
                            Else
                                hscCoarse.Value = 0
                            End If
                    End Select
                    ' Turning the control while in beacon mode leaves that mode through
                    ' SetScanMode(False).
                    If btnCtrlScan.Text = "BECN" Then
                        Call SetScanMode(False)
                    End If

                ' -1 moves to the previous history item and +1 to the next. Both ends wrap around.
                Case inScanHistory
                    Select Case vscMem.Value
                        Case -1
                            If cboHistory.SelectedIndex > 0 Then
                                cboHistory.SelectedIndex = cboHistory.SelectedIndex - 1
                            Else
                                cboHistory.SelectedIndex = cboHistory.Items.Count - 1
                            End If
                        Case 1
                            If cboHistory.SelectedIndex < cboHistory.Items.Count - 1 Then
                                cboHistory.SelectedIndex = cboHistory.SelectedIndex + 1
                            Else
                                cboHistory.SelectedIndex = 0
                            End If
                    End Select

                ' Needs at least two rows to move. Polling is stopped before the new row is sent
                ' to the radio, and EnableTmrPoll below turns it on again.
                Case inScanList
                    If freqList.Rows.Count > 1 Then
                        tmrPoll.Enabled = False
                        Select Case vscMem.Value
                            Case -1
                                If grdList.CurrentRowIndex > 0 Then
                                    grdList.CurrentRowIndex = grdList.CurrentRowIndex - 1
                                Else
                                    grdList.CurrentRowIndex = freqList.Rows.Count - 1
                                End If
                            Case 1
                                If grdList.CurrentRowIndex + 1 < freqList.Rows.Count Then
                                    grdList.CurrentRowIndex = grdList.CurrentRowIndex + 1
                                Else
                                    grdList.CurrentRowIndex = 0
                                End If
                        End Select
                        Call SendList2Radio("LIST")
                    End If
                ' Moves only between rows whose name starts with "*". For +1 the search runs from
                ' the next row to the end and then from row 0 up to and including the current row.
                ' For example, with 5 rows, marks on rows 1 and 4 and the cursor on 3, the cursor
                ' goes to 4; from 4 it goes to 1. With no marked row nothing is sent.
                Case inScanListPriority
                    If freqList.Rows.Count > 1 Then
                        Select Case vscMem.Value
                            Case 1
                                If grdList.CurrentRowIndex < freqList.Rows.Count - 1 Then
                                    For cnt = grdList.CurrentRowIndex + 1 To freqList.Rows.Count - 1
                                        If InStr(Convert.ToString(grdList.Item(cnt, 1)), "*") = 1 Then
                                            grdList.CurrentRowIndex = cnt
                                            Call SendList2Radio("LIST")
                                            ' A match jumps to ExitValueChanged, which skips the
                                            ' timeout reset and EnableTmrPoll below and only
                                            ' resets the bar.
                                            GoTo ExitValueChanged
                                        End If
                                    Next cnt
                                End If
                                ' Includes the current row, so when it is the only marked row it
                                ' is found and sent again.
                                For cnt = 0 To grdList.CurrentRowIndex
                                    If InStr(Convert.ToString(grdList.Item(cnt, 1)), "*") = 1 Then
                                        grdList.CurrentRowIndex = cnt
                                        Call SendList2Radio("LIST")
                                        GoTo ExitValueChanged
                                    End If
                                Next cnt
                            Case -1
                                ' From row 1 or higher, the search runs down to row 0 and then
                                ' wraps from the last row down to the current row. From row 0, it
                                ' runs from the last row down to row 0.
                                If grdList.CurrentRowIndex > 0 Then
                                    For cnt = grdList.CurrentRowIndex - 1 To 0 Step -1
                                        If InStr(Convert.ToString(grdList.Item(cnt, 1)), "*") = 1 Then
                                            grdList.CurrentRowIndex = cnt
                                            Call SendList2Radio("LIST")
                                            GoTo ExitValueChanged
                                        End If
                                    Next
                                    ' Ends at the current row inclusive, so when only the current
                                    ' row is marked it is sent again.
                                    For cnt = freqList.Rows.Count - 1 To grdList.CurrentRowIndex Step -1
                                        If InStr(Convert.ToString(grdList.Item(cnt, 1)), "*") = 1 Then
                                            grdList.CurrentRowIndex = cnt
                                            Call SendList2Radio("LIST")
                                            GoTo ExitValueChanged
                                        End If
                                    Next cnt
                                Else
                                    For cnt = freqList.Rows.Count - 1 To grdList.CurrentRowIndex Step -1
                                        If InStr(Convert.ToString(grdList.Item(cnt, 1)), "*") = 1 Then
                                            grdList.CurrentRowIndex = cnt
                                            Call SendList2Radio("LIST")
                                            GoTo ExitValueChanged
                                        End If
                                    Next cnt
                                End If

                        End Select
                    End If
            End Select
        End If
        ' Reached when no priority match jumped ahead. While on-line, the timeout timer is stopped
        ' and boTimeout is set before polling is enabled again.
        If boOnLine Then
            tmrTimeout.Enabled = False
            boTimeout = True
        End If

        Call EnableTmrPoll()

ExitValueChanged:
        ' Setting the bar back to 0 raises ValueChanged again, and the static flag turns that call
        ' away.
        vscMem.Value = 0
        changingVscMem = False
    End Sub

#End Region
#Region "Ctrl Panel"

    ''' <summary>
    ''' Passes 1, so the new row is filled from the current control settings.
    ''' </summary>
    Private Sub btnCtrlSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrlSave.Click
        AddFreq2List(1)
    End Sub
    ''' <summary>
    ''' saveCurrent 0 (mnuListAdd passes False, which becomes 0 because Option Strict is Off)
    ''' appends a blank row in ADD mode. Value 1 fills the row from the controls in SAVE mode, and 2
    ''' fills it the same way but stamps the notes instead of opening the editor. When regKey is
    ''' blank, the list cannot grow past three rows.
    ''' </summary>
    Private Sub AddFreq2List(ByVal saveCurrent As Integer)
        'if saveCurrent:=true|1 add freqlist with current settings
        '               false|0 is add button call
        '               2  called from ScanHistory
        If Trim(regKey) = "" And freqList.Rows.Count >= 3 Then
            MsgBox("This program is not registered." & Chr(13) _
            & "It is limited to 3 frequencies on the Frequency List." & Chr(13) & Chr(13) _
            & "To register this program, visit" & Chr(13) _
            & "www.registration.example", MsgBoxStyle.OkOnly, "DEMO VERSION LIMIT")
            Exit Sub
        End If

        Dim temStr As String
        Dim temSgnOffset As Single
        With grdList

            ' The row is added to the table before any cell is written, because the grid needs the
            ' row to exist before its cells can be set. Column 0 gets the 1-based count, so the
            ' fourth row appended is numbered 4.
            newRow = freqList.NewRow
            freqList.Rows.Add(newRow)
            .CurrentRowIndex = freqList.Rows.Count - 1 'Save row at end of array
            .Item(.CurrentRowIndex, 0) = .CurrentRowIndex + 1

            If saveCurrent > 0 Then
                txtEditReturn.Text = "SAVE"

                ' In beacon mode lblName is split at its first space: the part before goes to the
                ' name and the rest goes to the notes. A name without a space is all name.
                If btnCtrlScan.Text = "BECN" Then
                    ' For "ABC DEF GH", InStr finds the space at 5, so the name is "ABC" and the
                    ' notes are "DEF GH". For "ABC", the added space is at 4, so the name is "ABC"
                    ' and Mid from position 4 gives empty notes.
                    .Item(.CurrentRowIndex, 1) = Trim(Mid(lblName.Text, 1, InStr(lblName.Text & " ", " ")))
                    .Item(.CurrentRowIndex, 9) = Trim(Mid(lblName.Text, InStr(lblName.Text & " ", " "), lblName.Text.Length))
                End If

                ' The scroll frequency box is used when it is enabled, otherwise the plain
                ' frequency box.
                If txtFreqScroll.Enabled = True Then
                    .Item(.CurrentRowIndex, 2) = txtFreqScroll.Text
                Else
                    .Item(.CurrentRowIndex, 2) = txtFreq.Text
                End If
                .Item(.CurrentRowIndex, 3) = cboMode.Text

                temStr = txtTxOffset.Text
                Call ChkDecimalFormat(temStr)
                ' If the conversion fails, temSgnOffset stays 0, so both offset columns are left
                ' blank.
                Try
                    temSgnOffset = Convert.ToSingle(temStr)
                Catch
                End Try
                If temSgnOffset < 0 Then
                    .Item(.CurrentRowIndex, 4) = "-"
                    .Item(.CurrentRowIndex, 5) = Math.Abs(temSgnOffset)
                ElseIf temSgnOffset > 0 Then
                    .Item(.CurrentRowIndex, 4) = "+"
                    .Item(.CurrentRowIndex, 5) = temSgnOffset
                Else
                    .Item(.CurrentRowIndex, 4) = ""
                    .Item(.CurrentRowIndex, 5) = ""
                End If


                ' The tone type text is always copied, while column 7 depends on the index in the
                ' same way as cboListToneType_SelectedIndexChanged.
                .Item(.CurrentRowIndex, 6) = cboToneType.Text

                Select Case cboToneType.SelectedIndex
                    Case 1, 2
                        .Item(.CurrentRowIndex, 7) = cboTone.Text
                    Case 3
                        .Item(.CurrentRowIndex, 7) = cboDCS.Text
                    Case Else
                        .Item(.CurrentRowIndex, 7) = ""
                End Select
            Else
                txtEditReturn.Text = "ADD"
            End If

            ' Every new row starts with "Name" in column 8. UpdateGrdList later blanks that
            ' column.
            .Item(.CurrentRowIndex, 8) = "Name"

            ' Values 0 and 1 open the edit panel on the new row. Value 2 leaves it closed and
            ' labels the notes with "Scan - " followed by the current UTC time as
            ' culture-formatted text.
            If saveCurrent < 2 Then
                'normal operation
                Call EditList()
            ElseIf saveCurrent = 2 Then
                'called when saving scan activity
                .Item(.CurrentRowIndex, 9) = "Scan - " & CDate(Date.UtcNow)
            End If


            lblListModified.Visible = True
            boListModified = True
        End With
    End Sub

    ''' <summary>
    ''' Only the first separator is changed. With mnuDecimalComma checked "0.6" becomes "0,6",
    ''' otherwise "0,6" becomes "0.6". InStr's position acts as True when it is not 0, and if
    ''' anything throws, the text is emptied.
    ''' </summary>
    Private Sub ChkDecimalFormat(ByRef temp As String)
        'look at decimal format that is used and change temp if necessary
        Try
            If mnuDecimalComma.Checked = True Then
                If InStr(temp, ".") Then
                    Mid(temp, (InStr(temp, ".")), 1) = ","
                    Exit Sub
                End If
            ElseIf InStr(temp, ",") Then
                Mid(temp, (InStr(temp, ",")), 1) = "."
            End If
        Catch
            temp = ""
        End Try

    End Sub
    ''' <summary>
    ''' FM shows the tone type fields, and shows the offset fields only when the selected radio is
    ''' neither inKen nor inElecraft. Any other mode hides all of them.
    ''' </summary>
    Private Sub cboListRxMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboListRxMode.SelectedIndexChanged
        Dim temMode As String = UCase(Trim(cboListRxMode.Text))
        If temMode = "FM" Then
            If cboRadio.SelectedIndex <> inKen And cboRadio.SelectedIndex <> inElecraft Then 'radio returns offset for ICOM and Yeasu
                txtListOffset.Visible = True
                lblListOffset.Visible = True
            Else
                txtListOffset.Visible = False
                lblListOffset.Visible = False
            End If
            cboListToneType.Visible = True
            lblListTnType.Visible = True
        Else
            txtListOffset.Visible = False
            lblListOffset.Visible = False
            cboListToneType.Visible = False
            lblListTnType.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' EDIT mode makes Cancel and OK bring the tab control back to the front.
    ''' </summary>
    Private Sub btnCtrlEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrlEdit.Click
        txtEditReturn.Text = "EDIT"
        Call tabCtrl.Refresh()
        EditList()
    End Sub

    Private Sub txtTxOffset_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTxOffset.GotFocus
        Try
            Dim temTxOffset As String = txtTxOffset.Text 'Define as string to allow ChkDecimal..to check text.
            Call ChkDecimalFormat(temTxOffset) 'Check if string needs to be modified
            ' The keypad gets the offset as plain number text from Val, which reads only a period.
            txtFreqInput.Text = Convert.ToString(Val(Replace(temTxOffset, ",", "."))) 'present text in decimal format used by radio
        Catch
            txtFreqInput.Text = ""
        End Try
        ' Tells the keypad that its result belongs to the transmit offset.
        txtKeyPadReturnType.Text = "TXOFFSET"
        lblKeyPad.Text = "TX OFFSET (MHz)"
        Call EnableKeyPad()
    End Sub


    Private Sub btnEditSend2Radio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditSend2Radio.Click
        Call SendList2Radio("EDIT")
    End Sub

    ''' <summary>
    ''' Clears the receive state: the expected count goes to 0, the buffer is emptied, boTimeout is
    ''' set, and both the poll timer and the timeout timer are stopped.
    ''' </summary>
    Private Sub DisablePolling()

        inExpectedRx = 0
        boTimeout = True
        stRxBuff = ""
        tmrPoll.Enabled = False
        tmrTimeout.Enabled = False

    End Sub

    ''' <summary>
    ''' Beacon scanning is the only scan type allowed off-line. For that type the button text is set
    ''' to "SCAN" before scan mode starts, and polling is enabled after it.
    ''' </summary>
    Private Sub btnCtrlScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrlScan.Click
        If (boOnLine = False) And (cboScanType.SelectedIndex <> inScanBeacon) Then
            MsgBox("You must be On-line to scan " & cboScanType.Text & ".", MsgBoxStyle.OkOnly, "Off-line")
            Exit Sub
        End If

        If cboScanType.SelectedIndex = inScanBeacon Then
            btnCtrlScan.Text = "SCAN"
        End If
        Call SetScanMode(True)
        Call EnableTmrPoll()

    End Sub

#End Region

End Class
