' Loads and saves the form's files: a DX cluster log into the log list, a comma-separated
' frequency list into the list grid, and a settings file with one value per line. After a list
' loads or a DX log is saved, the file name goes into a shared field and SaveIniFile runs, so the
' settings file records that file. Static busy flags stop OpenListFile and SaveIniFile from
' running again while a call is in progress. The DX log's saved state shows in the mnuSaveDX2Log
' check mark and the log list's background colour: opening a log clears both, and a successful
' save sets them.
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Bitmap
Imports System.Convert
Imports System.Windows.Forms
Imports Microsoft
Imports VB = Microsoft.VisualBasic
Imports SerialNET
Imports System.Security.Permissions
Imports System.Net.Sockets

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " File Handling "

    ''' <summary>
    ''' Replaces the log list's contents with the lines of a chosen text file. The list is hidden
    ''' while it fills and shown again at the end, also after a cancelled dialog.
    ''' </summary>
    Private Sub OpenDXLogFile()
        Dim obFile As StreamReader
        Dim stLine As String

        With openFileDialog
            .FileName = stDXLogFileName
            .InitialDirectory = "\My Documents\CTR\"
            .Filter = "DX Log Files (*.txt)|*.txt"
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Else
                If .FileName.Length > 0 Then
                    ' ValueMember holds a marker string while the items load and is set back to
                    ' empty below, whether the load succeeded or not.
                    lstLog.ValueMember = "OPENDXLOGFILE"
                    lstLog.Visible = False
                    lstLog.Items.Clear()
                    Try
                        obFile = File.OpenText(.FileName)
                        ' The loop has no exit test of its own. At end of file ReadLine returns
                        ' Nothing, adding Nothing to the list raises an exception, and the Catch
                        ' then closes the reader; a normal load ends this way.
                        Do
                            stLine = obFile.ReadLine()
                            lstLog.Items.Add(stLine)
                        Loop
                    Catch
                        ' A file that cannot be opened leaves no reader, and the user is told.
                        If Not obFile Is Nothing Then obFile.Close() Else MsgBox(.FileName & " could not be opened.", MsgBoxStyle.OkOnly, "DX Log File")
                    End Try
                    lstLog.ValueMember = ""
                End If
                ' A load that was not cancelled marks the log as not saved: the check mark is
                ' cleared and the background goes back to white, the opposite of what a successful
                ' SaveDXLogFile sets.
                mnuSaveDX2Log.Checked = False
                lstLog.BackColor = Color.White
            End If
        End With
        lstLog.Visible = True
    End Sub

    ''' <summary>
    ''' Fills freqList, shown through grdList, from a CSV list file whose first line is a header
    ''' with NAME starting in its first three characters. With ask False the dialog is skipped and
    ''' the stored stListFileName is loaded directly.
    ''' </summary>
    Private Sub OpenListFile(ByVal ask As Boolean)
        Static busy As Boolean
        Dim boFilesModified As Boolean
        Dim calls As Integer
        Dim stLine As String
        Dim obFile As StreamReader
        Dim stChar As String
        Dim nxtComma As Integer
        Dim strt As Integer
        Dim stList As String
        Dim ex As Exception
        Dim tgrd As System.Windows.Forms.DataGrid
        Dim x As Integer
        Dim y As Integer

        If busy = True Then Exit Sub ' disable list load when crossing a band change
        ' The flag is cleared at on_return, which both the normal path and the early exits reach,
        ' so a nested call made while the list loads returns at once.
        busy = True
        ' When boFilesModified comes back True from ChkFilesModified, nothing is loaded and the
        ' grid is left as it is.
        ChkFilesModified(boFilesModified)
        If boFilesModified = True Then GoTo on_return
        With openFileDialog
            .FileName = stListFileName
            ' With ask False the dialog is not shown, so its InitialDirectory and Filter are not
            ' set here.
            If ask = True Then
                .InitialDirectory = "\My Documents\CTR\"
                .Filter = "List Files (*.csv)|*.csv"
                If .ShowDialog = Windows.Forms.DialogResult.Cancel Then GoTo on_return
            End If
            If .FileName.Length > 0 Then
                Try
                    obFile = File.OpenText(.FileName)
                    stLine = obFile.ReadLine()
                    ' InStr is 1-based, so NAME must start at position 1, 2 or 3. For example
                    ' "Name,Freq,..." gives 1 and passes, while a file that opens with a data row
                    ' is normally rejected below.
                    If Not (stLine = "") And InStr(UCase(stLine), "NAME") > 0 And InStr(UCase(stLine), "NAME") < 4 Then
                        grdList.Visible = False
                        ' Under Mono a read-only DataGrid keeps its current row for good once its table goes
                        ' from empty to one row, so the grid is read-only again only when the rows are in.
                        grdList.ReadOnly = False
                        ' The table and the modified flag are cleared before reading, so a load
                        ' that fails part way leaves only the rows read so far.
                        freqList.Clear()
                        lblListModified.Visible = False
                        boListModified = False
                        lblListName.Text = .FileName
                        calls = 0
                        ' The header line is already consumed, so each pass reads one data row.
                        ' Reading stops at the first blank line or at end of file, where ReadLine
                        ' returns Nothing and Trim turns it into an empty string.
                        Do Until Trim(stLine) = ""
                            ' With regKey blank, at most three rows are loaded: on the fourth pass
                            ' calls is 3, the message is shown and the loop ends.
                            If Trim(regKey) = "" And calls >= 3 Then
                                MsgBox("This program is not registered." + Chr(13) + "It is limited to 3 frequencies on the Frequency List." + Chr(13) + Chr(13) + "To register this program, visit" + Chr(13) + "www.radio-software.example", , "DEMO VERSION LIMIT")
                                Exit Do
                            End If
                            ' stList is reused: here it holds the raw line, and inside the field
                            ' loop below it holds one field at a time.
                            stList = obFile.ReadLine
                            stLine = ""
                            ' Quotes are removed character by character before the split, so a
                            ' comma inside a quoted field still counts as a separator.
                            If InStr(stList, Chr(34)) > 0 Then
                                For x = 1 To stList.Length
                                    stChar = Mid(stList, x, 1)
                                    If stChar <> Chr(34) Then stLine = stLine + stChar
                                Next
                            Else
                                stLine = stList
                            End If
                            If Trim(stLine) = "" Then Exit Do
                            ' The row is added to freqList before any cell is written, and the
                            ' cell writes below address row calls, the row just added.
                            newRow = freqList.NewRow()
                            freqList.Rows.Add(newRow)
                            tgrd = grdList
                            With tgrd
                                y = 1
                                ' Column 0 holds the 1-based row number. The nine comma-separated
                                ' fields go into columns 1 to 9 in order.
                                .Item(calls, 0) = calls + 1
                                strt = 1
                                For x = 1 To 9
                                    ' Worked example for "A,14.074,,USB": field 1 is "A" and field
                                    ' 2 is "14.074". Field 3 is empty because strt equals
                                    ' nxtComma. Field 4 runs to the end of the line because no
                                    ' comma follows. Fields 5 to 9 come out empty because InStr
                                    ' finds nothing past the end.
                                    nxtComma = InStr(strt, stLine, ",")
                                    If nxtComma < 1 Then nxtComma = stLine.Length + 1
                                    If strt < nxtComma Then
                                        stList = Trim(Mid(stLine, strt, nxtComma - strt))
                                        If stList = "," Then stList = ""
                                    Else
                                        stList = ""
                                    End If
                                    ' Field 2 goes through FormatFreq and field 5 through
                                    ' ChkDecimalFormat before it is stored; the other fields are
                                    ' stored as read.
                                    Select Case y
                                        Case 2
                                            FormatFreq(stList)
                                        Case 5
                                            ChkDecimalFormat(stList)
                                    End Select
                                    .Item(calls, y) = stList
                                    y = y + 1
                                    strt = nxtComma + 1
                                Next x
                            End With
                            calls = calls + 1
                        Loop
                        ' Only a complete read records the file name and rewrites the settings
                        ' file. The dialog's FileName is used because it holds the file that was
                        ' opened, whether or not the dialog was shown.
                        obFile.Close()
                        stListFileName = openFileDialog.FileName
                        SaveIniFile()
                    Else
                        MsgBox(.FileName + " is not a valid CTR List file.", , "Invalid List File")
                        obFile.Close()
                    End If
                Catch ex
                    ' An error after the file was opened closes the reader, so the file is not
                    ' left locked, and the user is told.
                    If Not obFile Is Nothing Then
                        obFile.Close()
                        MsgBox(.FileName & " could not be read completely." & vbCr & ex.Message, , "List File Error")
                    End If
                End Try
            End If
        End With
        ' Reached after a load, a rejected file or a read error, but not after a cancel or pending
        ' changes, which jump to on_return. ReadOnly is set back only here, after the rows are in,
        ' and the current row returns to the first row.
        grdList.Visible = True
        grdList.ReadOnly = True
        grdList.CurrentRowIndex = 0
        grdList.Refresh()
on_return:
        busy = False
    End Sub

    ''' <summary>
    ''' Menu entry for saving the frequency list; the work is done in SaveListFile.
    ''' </summary>
    Private Sub mnuSaveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveList.Click
        SaveListFile()
    End Sub

    ''' <summary>
    ''' Writes the program's settings to CTR_ini.txt under stRootPath, one value per line in a fixed
    ''' order. The file holds no keys, so each value is known only by its position, and adding,
    ''' removing or moving a line shifts every value after it.
    ''' </summary>
    Private Sub SaveIniFile()
        Static busy As Boolean
        Dim ch As Integer

        If busy = True Then Exit Sub
        busy = True
        Dim f As StreamWriter
        Try
            ' Nothing is written until a radio has been chosen in cboRadio, so the file on disk is
            ' left as it was before then.
            If cboRadio.SelectedIndex > -1 Then
                Try
                    f = File.CreateText(stRootPath + "CTR_ini.txt")
                    f.WriteLine("CTR_INI FILE")
                    ' The call sign is stored trimmed and upper-cased, or as DEMO when the box is
                    ' empty.
                    If txtcall.Text <> "" Then
                        f.WriteLine(UCase(Trim(txtcall.Text)))
                    Else
                        f.WriteLine("DEMO")
                    End If
                    f.WriteLine(regKey)
                    f.WriteLine(Convert.ToString(cboRadio.SelectedIndex))
                    f.WriteLine(Convert.ToString(cboBand.SelectedIndex))
                    f.WriteLine(Convert.ToString(cboMode.SelectedIndex))
                    f.WriteLine(Convert.ToString(cboScanType.SelectedIndex))
                    f.WriteLine(Convert.ToString(cboSliderRes.SelectedIndex))
                    ' An empty string setting is written as a single space rather than an empty
                    ' line. The same pattern repeats for the log file names and the keyer messages
                    ' below.
                    If Trim(stListFileName) <> "" Then
                        f.WriteLine(stListFileName)
                    Else
                        f.WriteLine(" ")
                    End If
                    ' The grid's current row index is stored with the other settings, so the
                    ' selected list entry is kept as well.
                    f.WriteLine(Convert.ToString(grdList.CurrentRowIndex))
                    f.WriteLine(Convert.ToString(SerialPort.BaudRate))
                    f.WriteLine(Convert.ToString(SerialPort.ComPort))
                    f.WriteLine(Convert.ToString(inScanSpeed))
                    f.WriteLine(Convert.ToString(inSMtrThreshold))
                    f.WriteLine(Convert.ToString(inScanType))
                    f.WriteLine(Convert.ToString(inScanPause))
                    f.WriteLine(Convert.ToString(inPollSpeed))
                    Dim stLine As String = ""
                    ' DX cluster addresses are each followed by a space, while the transmit data
                    ' entries below are each followed by ^, so those entries can hold spaces. For
                    ' example, items "a" and "b" become "a^b^".
                    For ch = 0 To cboDXClstrAdrs.Items.Count - 1
                        stLine = stLine + cboDXClstrAdrs.GetItemText(cboDXClstrAdrs.Items.Item(ch)) + " "
                    Next
                    f.WriteLine(stLine)
                    f.WriteLine(Convert.ToString(cboDXClstrAdrs.SelectedIndex))
                    stLine = ""
                    For ch = 0 To cboDXClstrTxData.Items.Count - 1
                        stLine = stLine + cboDXClstrTxData.GetItemText(cboDXClstrTxData.Items.Item(ch)) + "^"
                    Next
                    f.WriteLine(stLine)
                    stLine = ""
                    ' The DX band filter lists the checked bands in this fixed order, each
                    ' followed by ^. With 40 and 20 checked the line is "40^20^"; with none
                    ' checked it is one space.
                    If chkDX160.Checked = True Then stLine = stLine + "160" + "^"
                    If chkDX80.Checked = True Then stLine = stLine + "80" + "^"
                    If chkDX60.Checked = True Then stLine = stLine + "60" + "^"
                    If chkDX40.Checked = True Then stLine = stLine + "40" + "^"
                    If chkDX30.Checked = True Then stLine = stLine + "30" + "^"
                    If chkDX20.Checked = True Then stLine = stLine + "20" + "^"
                    If chkDX17.Checked = True Then stLine = stLine + "17" + "^"
                    If chkDX15.Checked = True Then stLine = stLine + "15" + "^"
                    If chkDX12.Checked = True Then stLine = stLine + "12" + "^"
                    If chkDX10.Checked = True Then stLine = stLine + "10" + "^"
                    If chkDX6.Checked = True Then stLine = stLine + "6" + "^"
                    If chkDX2.Checked = True Then stLine = stLine + "2" + "^"
                    If chkDX220.Checked = True Then stLine = stLine + "220" + "^"
                    If chkDX440.Checked = True Then stLine = stLine + "440" + "^"
                    If stLine = "" Then stLine = " "
                    f.WriteLine(stLine)
                    f.WriteLine(Convert.ToString(inIcomAdrs))
                    If Trim(stLogFileName) = "" Then
                        f.WriteLine(" ")
                    Else
                        f.WriteLine(stLogFileName)
                    End If
                    If Trim(stDXLogFileName) = "" Then
                        f.WriteLine(" ")
                    Else
                        f.WriteLine(stDXLogFileName)
                    End If
                    f.WriteLine(Convert.ToString(mnuDXClstrAddWhiteSpace.Checked))
                    ' The date format is stored as a code: 2, 3 or 4 for the three menu items,
                    ' tested in that order, and 1 when none of them is checked.
                    If mnuDDMMYYYY.Checked = True Then
                        f.WriteLine("2")
                    ElseIf mnuYYYYMMDD.Checked = True Then
                        f.WriteLine("3")
                    ElseIf mnuYYYYDDMM.Checked = True Then
                        f.WriteLine("4")
                    Else
                        f.WriteLine("1")
                    End If
                    f.WriteLine(Convert.ToString(chkUseCBOMode.Checked))
                    f.WriteLine(Convert.ToString(mnuAutoAnnounce.Checked))
                    f.WriteLine(txtScanStart.Text)
                    f.WriteLine(txtScanEnd.Text)
                    f.WriteLine(Convert.ToString(mnuTrackSelected.Checked))
                    f.WriteLine(Convert.ToString(cboModel.SelectedIndex))
                    f.WriteLine(Convert.ToString(mnuDecimalComma.Checked))
                    If stHostAdrs.Length > 0 Then f.WriteLine(stHostAdrs) Else f.WriteLine("127.0.0.1")
                    If stHostPort.Length > 0 Then f.WriteLine(stHostPort) Else f.WriteLine("50000")
                    f.WriteLine(Convert.ToString(boComMode))
                    f.WriteLine(Convert.ToString(mnuGetPrevSpots.Checked))
                    f.WriteLine(txtFreq.Text) ' QSO frequency save
                    ' These two lines, and the one after the keyer check boxes, are single spaces
                    ' that hold their positions in the file.
                    f.WriteLine(" ")
                    f.WriteLine(" ")
                    stLine = ""
                    For ch = 0 To cboHistory.Items.Count - 1
                        stLine = stLine + Convert.ToString(cboHistory.Items.Item(ch)) + "^"
                    Next
                    ' A history line of at most one character is stored as a space. That covers an
                    ' empty history, and also a single empty item, which gives "^".
                    If stLine.Length > 1 Then
                        f.WriteLine(stLine)
                    Else
                        f.WriteLine(" ")
                    End If
                    f.WriteLine(Convert.ToString(inDemoCntr))
                    f.WriteLine(Convert.ToString(mnuHardwarePTT.Checked))
                    f.WriteLine(Convert.ToString(mnuSoftwarePTT.Checked))
                    f.WriteLine(Convert.ToString(inPTTTimeoutMax))
                    f.WriteLine(Convert.ToString(mnuShowList.Checked))
                    f.WriteLine(Convert.ToString(mnuShowLog.Checked))
                    f.WriteLine(Convert.ToString(mnuShowDX.Checked))
                    f.WriteLine(Convert.ToString(Me.Height))
                    f.WriteLine(Convert.ToString(Me.Width))
                    ' Only indexes 1 and 2 of cboBTType are stored, as names; any other index,
                    ' including no selection, writes a space.
                    Select Case cboBTType.SelectedIndex
                        Case 2
                            f.WriteLine("Roving Networks")
                        Case 1
                            f.WriteLine("BlueRadios")
                        Case Else
                            f.WriteLine(" ")
                    End Select
                    f.WriteLine(cboKeyWPM.Text)
                    If Trim(stKeyCQ1) <> "" Then f.WriteLine(stKeyCQ1) Else f.WriteLine(" ")
                    If Trim(stKeyCQ2) <> "" Then f.WriteLine(stKeyCQ2) Else f.WriteLine(" ")
                    If Trim(stKeyCT1) <> "" Then f.WriteLine(stKeyCT1) Else f.WriteLine(" ")
                    If Trim(stKeyCT2) <> "" Then f.WriteLine(stKeyCT2) Else f.WriteLine(" ")
                    If Trim(stKeyTnx) <> "" Then f.WriteLine(stKeyTnx) Else f.WriteLine(" ")
                    If Trim(stKeyRST) <> "" Then f.WriteLine(stKeyRST) Else f.WriteLine(" ")
                    If Trim(stKeyQTH) <> "" Then f.WriteLine(stKeyQTH) Else f.WriteLine(" ")
                    If Trim(stKeyName) <> "" Then f.WriteLine(stKeyName) Else f.WriteLine(" ")
                    If Trim(stKeyBrag) <> "" Then f.WriteLine(stKeyBrag) Else f.WriteLine(" ")
                    If Trim(stKeyBk2U) <> "" Then f.WriteLine(stKeyBk2U) Else f.WriteLine(" ")
                    If Trim(stKeyM1) <> "" Then f.WriteLine(stKeyM1) Else f.WriteLine(" ")
                    If Trim(stKeyM2) <> "" Then f.WriteLine(stKeyM2) Else f.WriteLine(" ")
                    If Trim(stKeyM3) <> "" Then f.WriteLine(stKeyM3) Else f.WriteLine(" ")
                    If Trim(stKeyM4) <> "" Then f.WriteLine(stKeyM4) Else f.WriteLine(" ")
                    If Trim(stKeyM5) <> "" Then f.WriteLine(stKeyM5) Else f.WriteLine(" ")
                    If Trim(stKeyM6) <> "" Then f.WriteLine(stKeyM6) Else f.WriteLine(" ")
                    f.WriteLine(Convert.ToString(cboKeyMode.SelectedIndex))
                    f.WriteLine(Convert.ToString(cboKeyOutput.SelectedIndex))
                    f.WriteLine(Convert.ToString(cboKeySideTone.SelectedIndex))
                    f.WriteLine(Convert.ToString(cboKeyFarnsSpd.SelectedIndex))
                    f.WriteLine(Convert.ToString(chkKeySwap.Checked))
                    f.WriteLine(Convert.ToString(chkKeyAutoSpace.Checked))
                    f.WriteLine(Convert.ToString(chkKeyCTSpacing.Checked))
                    f.WriteLine(" ")
                    stLine = ""
                    ' Each button-bar collection is written on its own line, its items converted
                    ' to text and each followed by ^, in the order frequency, mode, tone, tone
                    ' type, transmit offset.
                    For ch = 0 To btnBarFreq.Count - 1
                        stLine = stLine + Convert.ToString(btnBarFreq.Item(ch)) + "^"
                    Next
                    f.WriteLine(stLine)
                    stLine = ""
                    For ch = 0 To btnBarMode.Count - 1
                        stLine = stLine + Convert.ToString(btnBarMode.Item(ch)) + "^"
                    Next
                    f.WriteLine(stLine)
                    stLine = ""
                    For ch = 0 To btnBarTone.Count - 1
                        stLine = stLine + Convert.ToString(btnBarTone.Item(ch)) + "^"
                    Next
                    f.WriteLine(stLine)
                    stLine = ""
                    For ch = 0 To btnBarToneType.Count - 1
                        stLine = stLine + Convert.ToString(btnBarToneType.Item(ch)) + "^"
                    Next
                    f.WriteLine(stLine)
                    stLine = ""
                    For ch = 0 To btnBarTxOffset.Count - 1
                        stLine = stLine + Convert.ToString(btnBarTxOffset.Item(ch)) + "^"
                    Next
                    f.WriteLine(stLine)
                    f.WriteLine(Convert.ToString(mnuAnnounceCall.Checked))
                    f.WriteLine(cboKeyerComPort.Text)
                    f.WriteLine(Convert.ToString(chkKeyerBTPort.Checked))
                    f.Flush()
                    f.Close()
                Catch
                    MsgBox("The CTR_ini file failed to save. Make sure that it is not opened in another program.", , "Save Error")
                    Try
                        f.Flush()
                        f.Close()
                    Catch ex As Exception
                    End Try
                End Try
            End If
        Catch
        End Try
        ' busy is reset here in every case, because the outer empty Catch stops any exception from
        ' skipping this line.
        busy = False
    End Sub

#End Region

#Region " Save DX2 Log file "

    ''' <summary>
    ''' Writes the DX log list to a chosen text file under a four-line header: a blank line, a title
    ''' with stVersion, the current UTC time as CStr formats it for the current culture, and another
    ''' blank line.
    ''' </summary>
    Private Sub SaveDXLogFile()
        Dim f As StreamWriter
        Dim ch As Integer

        With saveFileDialog
            .Filter = "DX Log Files (*.txt)|*.txt"
            .FileName = stDXLogFileName
            .InitialDirectory = "\My Documents\CTR\"
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            Else
                If .FileName.Length > 0 Then
                    Try
                        f = File.CreateText(.FileName)
                        f.WriteLine(" ")
                        f.WriteLine(">> CTR-DX Cluster Log " + stVersion)
                        f.WriteLine(">> " + CStr(Date.UtcNow))
                        f.WriteLine(" ")
                        ' Each list item goes on its own line, in list order.
                        For ch = 0 To lstLog.Items.Count - 1
                            f.WriteLine(Convert.ToString(lstLog.Items.Item(ch)))
                        Next
                        f.Flush()
                        f.Close()
                        ' A completed save sets the check mark and the wheat background that
                        ' OpenDXLogFile resets, then records the file name through SaveIniFile.
                        mnuSaveDX2Log.Checked = True
                        lstLog.BackColor = Color.Wheat
                        stDXLogFileName = .FileName
                        SaveIniFile()
                    Catch
                        ' On failure the saved-state markers go back to unchecked and white, and
                        ' the writer is closed only if CreateText returned one.
                        MsgBox("Failed to open " + .FileName, , "File Open Fail")
                        mnuSaveDX2Log.Checked = False
                        lstLog.BackColor = Color.White
                        If Not f Is Nothing Then
                            f.Flush()
                            f.Close()
                        End If
                    End Try
                End If
            End If
        End With
    End Sub

#End Region

End Class
