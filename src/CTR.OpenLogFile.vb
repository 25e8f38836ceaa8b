' Loads a tagged log file into the log grid, replacing whatever was shown. OpenLogFile first lets
' ChkFilesModified cancel the load. It then reads the file with a StreamReader, sets the first
' line aside, and walks the rest tag by tag, filling one grid row per record and starting the next
' row at each EOR tag. Known tags go to fixed columns 0 to 16. Up to four other tag names are
' collected in the txtLogEditTag boxes, and their values go to columns 17 to 20. After a
' successful parse, the file name is kept in stLogFileName and SaveIniFile is called.
Imports System.IO

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Shared open dialog; its FileName is also the source of the path when OpenLogFile runs
    ''' without asking.
    ''' </summary>
    Friend WithEvents openFileDialog As System.Windows.Forms.OpenFileDialog

#End Region

#Region "Common Subroutines"
    ''' <summary>
    ''' When ask is False, no dialog is shown and the file named in stLogFileName is loaded
    ''' directly.
    ''' </summary>
    Private Sub OpenLogFile(ByVal ask As Boolean)
        Dim boResponse As Boolean
        Dim stResponse As String
        ' Static, so the flag keeps its value between calls and acts as a reentrancy guard; every
        ' exit path below must clear it again.
        Static iHere As Boolean
        Dim sr As StreamReader
        Dim iStart, iEnd, iLogEntry, iTempLen As Integer
        Dim stLogEntry, stTag, stData, stValue, stTemp, stCmd As String
        Dim e As Exception
        'if OpenLogFile calls itself and reentrancy happens,
        'get out and don't complete the second call
        If iHere Then Exit Sub
        iHere = True
        ' ChkFilesModified sets boResponse; True means the load is abandoned, so the guard is
        ' cleared before leaving.
        ChkFilesModified(boResponse)
        If boResponse Then
            iHere = False
            Exit Sub
        End If
        With openFileDialog
            .FileName = stLogFileName
            .InitialDirectory = "\My Documents\CTR\"
            .Filter = "Log Files (*.adi)|*.adi"
            ' OrElse keeps the dialog from opening when ask is False, so only a Cancel in an
            ' actual dialog skips the load.
            If (Not ask) OrElse (.ShowDialog() <> DialogResult.Cancel) Then
                If .FileName.Length > 0 Then
                    Try
                        sr = File.OpenText(.FileName)
                        ' The first line only decides whether the file is accepted; it is never
                        ' parsed, since stData below starts after it.
                        stResponse = sr.ReadLine
                        If stResponse <> "" Then
                            ' The grid stays hidden while rows are filled. It is shown again after
                            ' the Try even when an error ends the load in the Catch.
                            grdLog.Visible = False
                            grdLog.ReadOnly = False
                            ' The four user tag boxes are emptied so the unknown tags of this file
                            ' fill them afresh, in order of first appearance.
                            txtLogEditTag1.Text = ""
                            txtLogEditTag2.Text = ""
                            txtLogEditTag3.Text = ""
                            txtLogEditTag4.Text = ""
                            txtLogEditCntstID.Text = ""
                            logList.Clear()
                            lblLogModified.Visible = False
                            boLogModified = False
                            lblLogName.Text = .FileName
                            ' Starts at -1 so the first row added becomes index 0.
                            iLogEntry = -1
                            stData = sr.ReadToEnd
                            sr.Close()
                            ' iEnd is the position from which the next "<" is searched; starting
                            ' at 1 scans from the first character.
                            iStart = 1
                            iEnd = 1
                            If stData.Length > 0 Then
' With a blank regKey, a fourth record is refused: iLogEntry reaches 2 after three rows (0, 1, 2),
' the message is shown once, and parsing stops with those three rows kept.
Newloop:                        If Trim(regKey) = "" And iLogEntry >= 2 Then
                                    MsgBox("This program is not registered." & Chr(13) & _
                                           "It is limited to 3 entries in the log." & Chr(13) & Chr(13) & _
                                           "To register this program, visit" & Chr(13) & _
                                           "www.jalnovan.example", 0, "DEMO VERSION LIMIT")
                                Else
                                    newRow = logList.NewRow
                                    logList.Rows.Add(newRow)
                                    iLogEntry = iLogEntry + 1
                                    ' Column 0 gets an empty string so the date and time cases can
                                    ' read it back as a string and join to it.
                                    grdLog.Item(iLogEntry, 0) = ""
                                    Do
                                        ' InStr returns 0 when no "<" remains, making iStart 1,
                                        ' which is the signal to stop.
                                        iStart = InStr(iEnd, stData, "<") + 1
                                        If iStart = 1 Then Exit Do
                                        iEnd = InStr(iStart, stData, ">")
                                        ' Text between "<" and ">" is upper-cased, so tag matching
                                        ' ignores case; for "<call:5>" stCmd is "CALL:5".
                                        stCmd = UCase(Mid(stData, iStart, iEnd - iStart))
                                        If InStr(stCmd, ":") > 0 Then
                                            stTag = Mid(stCmd, 1, InStr(stCmd, ":") - 1)
                                            ' Val reads the leading digits of up to five
                                            ' characters after the first colon, so a type letter
                                            ' after a second colon, as in "5:S", still gives
                                            ' length 5.
                                            iTempLen = Val(Mid(stCmd, InStr(stCmd, ":") + 1, 5))
                                            ' The value is exactly iTempLen characters right after
                                            ' ">"; for "<CALL:5>W1ABC", stValue is "W1ABC".
                                            stValue = Mid(stData, iEnd + 1, iTempLen)
                                        Else
                                            ' A tag with no colon leaves stValue holding the
                                            ' previous tag's value; EOR and EOH are the cases here
                                            ' that do not use it.
                                            stTag = stCmd
                                        End If
                                        Select Case stTag
                                            Case "QSO_DATE"
                                                ' Any time already stored is read so the date can be
                                                ' placed in front of it, whichever of the two tags
                                                ' comes first.
                                                stLogEntry = CType(grdLog.Item(iLogEntry, 0), String)
                                                If mnuDDMMYYYY.Checked Then
                                                    ' The value is taken as YYYYMMDD by position; for
                                                    ' "12345678" this branch gives "78/56/1234".
                                                    stTemp = Mid(stValue, 7, 2) & "/" & _
                                                             Mid(stValue, 5, 2) & "/" & _
                                                             Mid(stValue, 1, 4)
                                                Else
                                                    If mnuYYYYMMDD.Checked Then
                                                        stTemp = Mid(stValue, 1, 4) & "/" & _
                                                                 Mid(stValue, 5, 2) & "/" & _
                                                                 Mid(stValue, 7, 2)
                                                    Else
                                                        If mnuYYYYDDMM.Checked Then
                                                            stTemp = Mid(stValue, 1, 4) & "/" & _
                                                                     Mid(stValue, 7, 2) & "/" & _
                                                                     Mid(stValue, 5, 2)
                                                        Else
                                                            ' With none of the three formats checked, the order
                                                            ' is month, day, year; "12345678" gives
                                                            ' "56/78/1234".
                                                            stTemp = Mid(stValue, 5, 2) & "/" & _
                                                                     Mid(stValue, 7, 2) & "/" & _
                                                                     Mid(stValue, 1, 4)
                                                        End If
                                                    End If
                                                End If
                                                ' Ensures the result reads date then time even when
                                                ' TIME_ON was parsed earlier in the record.
                                                If stLogEntry.Length > 0 Then
                                                    stTemp = stTemp & " " & stLogEntry
                                                End If
                                                grdLog.Item(iLogEntry, 0) = stTemp
                                            Case "TIME_ON"
                                                stTemp = CType(grdLog.Item(iLogEntry, 0), String)
                                                If stTemp.Length = 0 Then
                                                    ' The value is split as HHMMSS; "123456" becomes
                                                    ' "12:34:56".
                                                    stTemp = Mid(stValue, 1, 2) & ":" & _
                                                             Mid(stValue, 3, 2) & ":" & _
                                                             Mid(stValue, 5, 2)
                                                Else
                                                    ' A date already present gets the time appended
                                                    ' after a space.
                                                    stTemp = stTemp & " " & Mid(stValue, 1, 2) & ":" & _
                                                             Mid(stValue, 3, 2) & ":" & _
                                                             Mid(stValue, 5, 2)
                                                End If
                                                grdLog.Item(iLogEntry, 0) = stTemp
                                            Case "CALL"
                                                grdLog.Item(iLogEntry, 1) = stValue
                                            Case "FREQ"
                                                grdLog.Item(iLogEntry, 2) = stValue
                                            Case "MODE"
                                                grdLog.Item(iLogEntry, 3) = stValue
                                            Case "TX_PWR"
                                                grdLog.Item(iLogEntry, 4) = stValue
                                            Case "RST_SENT"
                                                grdLog.Item(iLogEntry, 5) = stValue
                                            Case "RST_RCVD"
                                                grdLog.Item(iLogEntry, 6) = stValue
                                            Case "NAME"
                                                grdLog.Item(iLogEntry, 7) = stValue
                                            Case "QTH"
                                                grdLog.Item(iLogEntry, 8) = stValue
                                            Case "COMMENTS"
                                                grdLog.Item(iLogEntry, 9) = stValue
                                            Case "QSL_SENT"
                                                ' Any "Y" anywhere in the value counts as Yes; every
                                                ' other value, including an empty one, shows No.
                                                If InStr(UCase(stValue), "Y") > 0 Then
                                                    grdLog.Item(iLogEntry, 10) = "Yes"
                                                Else
                                                    grdLog.Item(iLogEntry, 10) = "No"
                                                End If
                                            Case "QSL_RCVD"
                                                If InStr(UCase(stValue), "Y") > 0 Then
                                                    grdLog.Item(iLogEntry, 11) = "Yes"
                                                Else
                                                    grdLog.Item(iLogEntry, 11) = "No"
                                                End If
                                            Case "BAND"
                                                grdLog.Item(iLogEntry, 12) = stValue
                                            Case "OPERATOR"
                                                grdLog.Item(iLogEntry, 13) = stValue
                                            Case "CONTEST_ID"
                                                grdLog.Item(iLogEntry, 14) = stValue
                                            Case "STX"
                                                grdLog.Item(iLogEntry, 15) = stValue
                                            Case "SRX"
                                                grdLog.Item(iLogEntry, 16) = stValue
                                            Case "EOR"
                                                ' EOR closes the current row; if any "<" follows,
                                                ' control jumps back to create a new row, otherwise
                                                ' parsing ends.
                                                If InStr(iEnd, stData, "<") > 0 Then GoTo Newloop
                                                Exit Do
                                            Case "EOH"
                                                'do nothing
                                            Case Else
                                                ' A tag not yet among the four boxes claims the
                                                ' first empty box; once all four hold other names,
                                                ' it gets no column.
                                                If Not (stTag = txtLogEditTag1.Text Or _
                                                        stTag = txtLogEditTag2.Text Or _
                                                        stTag = txtLogEditTag3.Text Or _
                                                        stTag = txtLogEditTag4.Text) Then
                                                    If txtLogEditTag1.Text = "" Then
                                                        txtLogEditTag1.Text = stTag
                                                    Else
                                                        If txtLogEditTag2.Text = "" Then
                                                            txtLogEditTag2.Text = stTag
                                                        Else
                                                            If txtLogEditTag3.Text = "" Then
                                                                txtLogEditTag3.Text = stTag
                                                            Else
                                                                If txtLogEditTag4.Text = "" Then
                                                                    txtLogEditTag4.Text = stTag
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                                'unknown tags are not distributed to the proper
                                                'columns, just logged in the appropriate
                                                'user-defined columns
                                                If stTag = txtLogEditTag1.Text Then
                                                    grdLog.Item(iLogEntry, 17) = stValue
                                                Else
                                                    If stTag = txtLogEditTag2.Text Then
                                                        grdLog.Item(iLogEntry, 18) = stValue
                                                    Else
                                                        If stTag = txtLogEditTag3.Text Then
                                                            grdLog.Item(iLogEntry, 19) = stValue
                                                        Else
                                                            If stTag = txtLogEditTag4.Text Then
                                                                grdLog.Item(iLogEntry, 20) = stValue
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                        End Select
                                        ' Ends the record loop when no further tag exists, even
                                        ' without a closing EOR.
                                        If InStr(iEnd, stData, "<") <= 0 Then Exit Do
                                    Loop
                                End If
                                ' Only reached when data followed the first line; the chosen name
                                ' is remembered and then persisted by SaveIniFile.
                                stLogFileName = openFileDialog.FileName
                                SaveIniFile()
                            End If
                        Else
                            ' A file whose first line is empty is rejected and the grid contents
                            ' are left unchanged.
                            MsgBox(.FileName & " is not a valid CTR Log file.", MsgBoxStyle.OkOnly, "Invalid Log File")
                            sr.Close()
                        End If
                    Catch e
                        ' A file cut short or with a broken tag stops the load: the rows read so
                        ' far stay in the grid, and the user is told.
                        If Not sr Is Nothing Then MsgBox(.FileName & " could not be read completely." & vbCr & e.Message, MsgBoxStyle.OkOnly, "Log File Error")
                    End Try
                End If
                ' Runs for every path that passed the dialog, so the grid is shown and locked
                ' again even after a rejected or failed file.
                grdLog.Visible = True
                grdLog.ReadOnly = True
                ' Puts the cursor on the first row after the reload.
                grdLog.CurrentRowIndex = 0
                grdLog.Refresh()
            End If
        End With
        ' Clears the reentrancy guard so later calls can load again.
        iHere = False
    End Sub
#End Region

End Class
