' Drives an external Morse keyer over a serial port from the CTR form. Text from the macro buttons
' and typed input goes through Tx2Keyer, which keeps the unsent characters in txtKeyBuffer and
' sends them one byte at a time, waiting on the boKeyXOff flag between bytes. The on-line button
' opens the port with OpenKeyerComPort, ConfigWinKey then sends a reset and every panel setting,
' and CloseKeyerComPort takes the keyer off-line again. boKeyerOnline is the shared gate: the send
' loop stops and each Set* helper does nothing while it is false. Macro strings live in stKey*
' fields, and each button either sends its string or, with chkKeyEdit checked, opens its InputBox
' editor.
Imports SerialNET
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Media

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles three control codes and plain text. SOH empties the local buffer. STX adds nothing
    ''' but falls into the loop to drain what is buffered. BS edits the buffer and queues the BS
    ''' code for sending. Any other text is uppercased and stored in stKeyRpt. If the buffer already
    ''' holds text or the keyer is paused, the text is only inserted and the method returns, so a
    ''' send loop already running (re-entered through Application.DoEvents) picks it up. Otherwise
    ''' the text becomes the buffer and this call starts the loop.
    ''' </summary>
    Private Sub Tx2Keyer(ByVal msg As String)
        Const nul As Byte = 0
        Dim stChr As String
        ' One-byte message, reused for each character sent.
        Dim Cmd(0) As Byte
        Dim tbSelL As Integer
        Dim tbSelR As Integer

        Cmd(0) = nul
        msg = UCase(msg)
        If msg.Length = 0 Then Exit Sub
        ' Checked before any case, so while off-line even SOH and backspace do nothing but show
        ' this message.
        If Not boKeyerOnline Then
            MsgBox("You must go on-line with the keyer before sending data.")
            Exit Sub
        End If

        Select Case msg
            Case ControlChars.SOH
                txtKeyBuffer.Text = ""
                Exit Sub
            Case ControlChars.STX   'pause (XMA)
                ' To preserved placed text set pause button's .text back
                ' to the original pause text
            Case ControlChars.BS    'backspace textbox
                ' With one character or none left, backspace just empties the buffer; otherwise
                ' the caret (SelectionStart) and the selection length decide what is removed.
                If txtKeyBuffer.Text.Length > 1 Then
                    tbSelL = txtKeyBuffer.SelectionStart
                    tbSelR = txtKeyBuffer.SelectionLength
                    ' Caret at 0 with no selection leaves nothing to delete, so the BS code is not
                    ' sent either.
                    If tbSelL + tbSelR = 0 Then Exit Sub
                    If tbSelL < txtKeyBuffer.Text.Length Then
                        ' Mid is 1-based: with "ABCDE" and the caret at 3, Mid(1,2) "AB" plus
                        ' Mid(4) "DE" gives "ABDE", removing the C left of the caret, and the
                        ' caret moves back to 2.
                        If tbSelR = 0 Then  'no block is selected
                            'delete character to left, if any
                            txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 1, tbSelL - 1) & Mid(txtKeyBuffer.Text, tbSelL + 1, txtKeyBuffer.Text.Length)
                            tbSelL -= 1
                        Else    'delete block area
                            ' A selected block is cut out: "ABCDE" with caret 1 and length 2
                            ' becomes "A" & "DE" = "ADE", and the caret stays at 1.
                            txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 1, tbSelL) & _
                                Mid(txtKeyBuffer.Text, tbSelL + tbSelR + 1, txtKeyBuffer.Text.Length)
                        End If
                    Else
                        ' Caret at the end: drop the last character and keep the caret at the new
                        ' end.
                        txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 1, txtKeyBuffer.Text.Length - 1)
                        tbSelL = txtKeyBuffer.Text.Length
                    End If
                    ' Assigning Text moves the caret, so it is put back from tbSelL.
                    txtKeyBuffer.SelectionStart = tbSelL
                Else
                    txtKeyBuffer.Text = ""
                End If
                ' The BS code itself goes to the keyer through the loop below, followed by
                ' whatever text is still buffered.
                stChr = msg
            Case Else
                ' Kept for btnKeyRpt, already uppercased.
                stKeyRpt = msg
                'insert the passed string into textbox
                If txtKeyBuffer.Text.Length > 0 Or btnKeyPause.Text = "PAUSE" Then
                    If btnKeyPause.Text = "PAUSE" Then
                        tbSelL = txtKeyBuffer.SelectionStart
                        tbSelR = txtKeyBuffer.SelectionLength
                    Else
                        tbSelL = txtKeyBuffer.Text.Length
                    End If
                    ' Caret at 0: msg replaces the first tbSelR characters. tbSelR is only read
                    ' from the box while paused; otherwise it stays 0.
                    If tbSelL = 0 Then
                        txtKeyBuffer.Text = msg & Mid(txtKeyBuffer.Text, tbSelR + 1)
                    ElseIf tbSelL < txtKeyBuffer.Text.Length Then
                        If tbSelR > 0 Then
                            ' A selection is removed first so that the insert below replaces it.
                            txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 1, tbSelL) & _
                                   Mid(txtKeyBuffer.Text, tbSelL + tbSelR + 1, txtKeyBuffer.Text.Length)
                        End If
                        ' Example while paused: "ABCDE", caret 2, no selection, msg "XY" gives
                        ' "AB" & "XY" & "CDE" = "ABXYCDE", and the caret then goes to 4, just
                        ' after the insert.
                        txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 1, tbSelL) & _
                            msg & Mid(txtKeyBuffer.Text, tbSelL + 1, txtKeyBuffer.Text.Length)
                    Else
                        txtKeyBuffer.Text = txtKeyBuffer.Text & msg
                    End If
                    tbSelL += msg.Length    'after the inserted text
                    With txtKeyBuffer
                        .SelectionStart = tbSelL
                    End With
                    ' Returns without sending: the loop already running, or the one started when
                    ' pause is released, sends the inserted text.
                    Exit Sub
                Else
                    ' Empty buffer and not paused: msg becomes the buffer, and this call runs the
                    ' send loop.
                    txtKeyBuffer.Text = msg
                End If
        End Select

        ' send data from text buffer to keyer, character by character
        While stChr <> "" Or txtKeyBuffer.Text.Length > 0
            ' Each pass takes one character off the front of the buffer, so the box always shows
            ' just the unsent text.
            If stChr = "" Then
                txtKeyBuffer.Focus()
                stChr = UCase(Mid(txtKeyBuffer.Text, 1, 1))
                If txtKeyBuffer.Text.Length > 1 Then
                    txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 2, txtKeyBuffer.Text.Length - 1)
                Else
                    txtKeyBuffer.Text = ""
                End If
            End If
            If stChr = "" Then Exit Sub 'went to pause
            'send character read from text buffer
            Cmd(0) = Asc(stChr)
            ' Cleared so the next pass reads from the buffer again; Cmd(0) already holds the
            ' character code from Asc.
            stChr = ""
            If Not boKeyerOnline Then                'went offline
                txtKeyBuffer.Text = ""         'Clear the Tx display buffer (in case the user was trying to stop new data entry
                boKeyXOff = False
                Exit Sub
            End If
            ' Each character goes out as a one-byte message followed by a 40 ms delay. The loop
            ' then spins with DoEvents while boKeyXOff is set, which keeps the form responsive and
            ' lets the Pause button end the loop.
            TxKeyerMsg(Cmd)
            DelayTime(40)
            'wait for keyerRx thread to clear the boKeyXOff flag
            Application.DoEvents()
            Do While boKeyXOff
                Application.DoEvents()
                If btnKeyPause.Text = "PAUSE" Then Exit Sub
            Loop
            ' Pause ends the loop with the rest still in the buffer; btnKeyPause resumes sending
            ' with STX.
            If btnKeyPause.Text = "PAUSE" Then Exit Sub
        End While
    End Sub

    ''' <summary>
    ''' Maps 1 to 6 onto stKeyM1 to stKeyM6 and shows the current string as the InputBox default.
    ''' Only a non-empty answer is written back, so Cancel (which returns an empty string) or a
    ''' cleared box keeps the old message. Callers pass only 1 to 6.
    ''' </summary>
    Private Sub EditKeyMsg(ByVal msg As Integer)
        Dim c As String
        Dim stTitle As String
        stTitle = "Message #" + CStr(msg)
        Select Case msg
            Case 1
                c = stKeyM1
            Case 2
                c = stKeyM2
            Case 3
                c = stKeyM3
            Case 4
                c = stKeyM4
            Case 5
                c = stKeyM5
            Case 6
                c = stKeyM6
        End Select
        c = InputBox("Enter " & stTitle & " string...", stTitle, c)
        If c.Length > 0 Then
            Select Case msg
                Case 1
                    stKeyM1 = c
                Case 2
                    stKeyM2 = c
                Case 3
                    stKeyM3 = c
                Case 4
                    stKeyM4 = c
                Case 5
                    stKeyM5 = c
                Case 6
                    stKeyM6 = c
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The menu entries, and the macro buttons in edit mode, reach EditKeyMsg through these
    ''' handlers.
    ''' </summary>
    Private Sub mnuKeyM1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyM1.Click
        EditKeyMsg(1)
    End Sub

    Private Sub mnuKeyM2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyM2.Click
        EditKeyMsg(2)
    End Sub

    Private Sub mnuKeyM3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyM3.Click
        EditKeyMsg(3)
    End Sub

    Private Sub mnuKeyM4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyM4.Click
        EditKeyMsg(4)
    End Sub

    Private Sub mnuKeyM5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyM5.Click
        EditKeyMsg(5)
    End Sub

    Private Sub mnuKeyM6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyM6.Click
        EditKeyMsg(6)
    End Sub


    ''' <summary>
    ''' Same edit rule as EditKeyMsg for the named macros: an empty answer leaves the stored string
    ''' unchanged.
    ''' </summary>
    Private Sub mnuKeyCQ1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyCQ1.Click
        Dim c As String
        c = InputBox("Enter CQ string #1...", "CQ #1", stKeyCQ1)
        If c.Length > 0 Then
            stKeyCQ1 = c
        End If
    End Sub

    Private Sub mnuKeyCQ2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyCQ2.Click
        Dim c As String
        c = InputBox("Enter CQ string #2...", "CQ #2", stKeyCQ2)
        If c.Length > 0 Then
            stKeyCQ2 = c
        End If
    End Sub

    Private Sub mnuKeyTnx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyTnx.Click
        Dim c As String
        c = InputBox("Enter Opening msg...", "Tnx", stKeyTnx)
        If c.Length > 0 Then
            stKeyTnx = c
        End If
    End Sub

    Private Sub mnuKeyRST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyRST.Click
        Dim c As String
        c = InputBox("Enter the RST string...", "RST", stKeyRST)
        If c.Length > 0 Then
            stKeyRST = c
        End If
    End Sub

    Private Sub mnuKeyQTH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyQTH.Click
        Dim c As String
        c = InputBox("Enter the QTH string...", "QTH", stKeyQTH)
        If c.Length > 0 Then
            stKeyQTH = c
        End If
    End Sub

    Private Sub mnuKeyName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyName.Click
        Dim c As String
        c = InputBox("Enter the NAME string...", "NAME", stKeyName)
        If c.Length > 0 Then
            stKeyName = c
        End If
    End Sub

    Private Sub mnuKeyBrag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyBrag.Click
        Dim c As String
        c = InputBox("Enter a Brag msg (rig/wx)...", "Brag", stKeyBrag)
        If c.Length > 0 Then
            stKeyBrag = c
        End If
    End Sub

    Private Sub mnuKeyBk2U_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyBk2U.Click
        Dim c As String
        c = InputBox("Enter the BK2U string...", "Bk2U", stKeyBk2U)
        If c.Length > 0 Then
            stKeyBk2U = c
        End If
    End Sub

    ''' <summary>
    ''' Contest strings follow the same rule and are sent as typed, uppercased by Tx2Keyer.
    ''' </summary>
    Private Sub mnuKeyCT1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyCT1.Click
        Dim c As String
        c = InputBox("Enter Contest string #1...", "Contest #1", stKeyCT1)
        If c.Length > 0 Then
            stKeyCT1 = c
        End If
    End Sub

    Private Sub mnuKeyCT2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyCT2.Click
        Dim c As String
        c = InputBox("Enter Contest string #2...", "Contest #2", stKeyCT2)
        If c.Length > 0 Then
            stKeyCT2 = c
        End If
    End Sub

    ''' <summary>
    ''' Off-line, the panel's choices are not lost, because ConfigWinKey reads the same controls
    ''' when the keyer next goes on-line. SendToBack after hiding keeps the panel behind the other
    ''' controls.
    ''' </summary>
    Private Sub btnKeyOptionsOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyOptionsOK.Click
        ' Set hands the panel's settings to the keyer (these send only while it is on-line).
        SetKeyMode()
        SetKeyOutput()
        SetKeySideTone()
        SetKeyFarnsSp()
        With pnlKeyOptions
            .Visible = False
            .SendToBack()
        End With
    End Sub

    ''' <summary>
    ''' txtLogEditReturn doubles as a mode tag for the log editor. Empty means a new entry
    ''' (SAVEKEYADD, delete hidden); anything else means editing the existing one (SAVEKEYEDIT,
    ''' delete shown). The DX call is copied in first if one is set.
    ''' </summary>
    Private Sub btnKey2Log_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKey2Log.Click
        If Trim(stDXCall) <> "" Then txtLogEditCall.Text = stDXCall
        If txtLogEditReturn.Text = "" Then
            btnLogEditDelete.Visible = False
            txtLogEditReturn.Text = "SAVEKEYADD"
            AddEntry2Log()
        Else
            btnLogEditDelete.Visible = True
            txtLogEditReturn.Text = "SAVEKEYEDIT"
            EditLog()
        End If
    End Sub

    ''' <summary>
    ''' The button text is the pause state that Tx2Keyer polls: "Pause" means running and "PAUSE"
    ''' means paused. Pausing sends {6, 1}. Resuming sends {6, 0} and then calls Tx2Keyer with STX,
    ''' so the text left in txtKeyBuffer starts sending again.
    ''' </summary>
    Private Sub btnKeyPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyPause.Click
        Const nul As Byte = 0
        Dim Cmd() As Byte = {6, nul}
        With btnKeyPause
            If .Text = "Pause" Then
                Cmd(1) = 1
                TxKeyerMsg(Cmd)
                .Text = "PAUSE"
                .BackColor = Color.Red
                .ForeColor = Color.White
            Else
                TxKeyerMsg(Cmd)
                .Text = "Pause"
                .BackColor = Color.LightGreen
                .ForeColor = color.Black
                Me.Tx2Keyer(ControlChars.STX)   'resend current character to keyer
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clears the keyer's buffer with command 10, empties the local buffer through the SOH path,
    ''' and shows the pause button as running. While off-line, the SOH call only shows Tx2Keyer's
    ''' on-line message.
    ''' </summary>
    Private Sub btnKeyClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyClear.Click
        Const cmdClearBuffer As Byte = 10
        Dim Cmd() As Byte = {cmdClearBuffer}
        Me.TxKeyerMsg(Cmd)
        Tx2Keyer(ControlChars.SOH)
        With btnKeyPause                    'assures that the keyer is in the proper status
            .Text = "Pause"
            .BackColor = Color.LightGreen
            .ForeColor = color.Black
        End With
        Me.txtKeyBuffer.Focus()
    End Sub

    ''' <summary>
    ''' Sends {11, 1} while the button reads Tune and {11, 0} otherwise; this handler leaves the
    ''' button text as it is.
    ''' </summary>
    Private Sub btnKeyTune_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyTune.Click
        Const cmdKeyImmediate As Byte = 11
        Dim Cmd() As Byte = {cmdKeyImmediate, 0}
        If btnKeyTune.Text = "Tune" Then
            Cmd(1) = 1
            TxKeyerMsg(Cmd)
        Else
            TxKeyerMsg(Cmd)
        End If
        txtKeyBuffer.Focus()
    End Sub

    ''' <summary>
    ''' stKeyRpt holds the last plain text passed to Tx2Keyer, so nothing is sent until some text
    ''' has been.
    ''' </summary>
    Private Sub btnKeyRpt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyRpt.Click
        If Trim(stKeyRpt) = "" Then Exit Sub
        Tx2Keyer(stKeyRpt)
    End Sub

    ''' <summary>
    ''' Yellow shows that the macro buttons are in edit mode, where a click opens the string editor
    ''' instead of sending. btnKeyCall is included because it also prompts in that mode.
    ''' </summary>
    Private Sub chkKeyEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeyEdit.CheckedChanged
        Dim clr As Color
        clr = Color.LemonChiffon
        If chkKeyEdit.Checked Then clr = Color.Yellow
        btnKeyBk2U.BackColor = clr
        btnKeyBrag.BackColor = clr
        btnKeyCQ1.BackColor = clr
        btnKeyCQ2.BackColor = clr
        btnKeyCT1.BackColor = clr
        btnKeyCT2.BackColor = clr
        btnKeyM1.BackColor = clr
        btnKeyM2.BackColor = clr
        btnKeyM3.BackColor = clr
        btnKeyM4.BackColor = clr
        btnKeyM5.BackColor = clr
        btnKeyM6.BackColor = clr
        btnKeyName.BackColor = clr
        btnKeyQTH.BackColor = clr
        btnKeyRST.BackColor = clr
        btnKeyStrt.BackColor = clr
        btnKeyCall.BackColor = clr
    End Sub

    ''' <summary>
    ''' Convert.ToByte(Char) returns the character code, so Chr followed by ToByte yields the WPM
    ''' number itself: "25" becomes 25, sent as {2, 25}. The Farnsworth list is then moved to the
    ''' same index.
    ''' </summary>
    Private Sub cboKeyWPM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKeyWPM.SelectedIndexChanged
        Const nul As Byte = 0
        Dim Cmd() As Byte = {2, nul}
        Cmd(1) = Convert.ToByte(Chr(Convert.ToInt32(cboKeyWPM.Text)))
        TxKeyerMsg(Cmd)
        cboKeyFarnsSpd.SelectedIndex = cboKeyWPM.SelectedIndex
    End Sub

    ''' <summary>
    ''' Every macro button follows this pattern: send the stored string, or in edit mode call the
    ''' matching menu handler to edit it. An empty string sends nothing, since Tx2Keyer returns on
    ''' empty input.
    ''' </summary>
    Private Sub btnKeyM1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyM1.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyM1)
        Else
            mnuKeyM1_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyM2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyM2.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyM2)
        Else
            mnuKeyM2_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyM3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyM3.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyM3)
        Else
            mnuKeyM3_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyM4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyM4.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyM4)
        Else
            mnuKeyM4_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyM5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyM5.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyM5)
        Else
            mnuKeyM5_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyM6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyM6.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyM6)
        Else
            mnuKeyM6_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyCQ1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyCQ1.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyCQ1)
        Else
            mnuKeyCQ1_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyCQ2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyCQ2.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyCQ2)
        Else
            mnuKeyCQ2_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other macros, an unset call falls through to the prompt even outside edit mode.
    ''' The call is sent with a space on each side and is stored uppercased.
    ''' </summary>
    Private Sub btnKeyCall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyCall.Click
        Dim c As String
        c = ""
        If Not chkKeyEdit.Checked And stDXCall <> "" Then
            Tx2Keyer(" " + stDXCall + " ")
        Else
            c = InputBox("Enter the far-station's call...", "Call", stDXCall)
            If Trim(c) <> "" Then
                stDXCall = UCase(c)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends " DE " and the operator's own call from txtcall, padded like the DX call; this button
    ''' has no edit mode.
    ''' </summary>
    Private Sub btnKeyMe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyMe.Click
        Tx2Keyer(" DE " + txtcall.Text + " ")
    End Sub

    Private Sub btnKeyStrt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyStrt.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyTnx)
        Else
            mnuKeyTnx_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' With a sent report in TxtLogEditRSTS, the report is sent twice after the stored prefix:
    ''' prefix "UR" and report "599" give "UR 599  599 ". Without one, only the prefix goes.
    ''' </summary>
    Private Sub btnKeyRST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyRST.Click
        If Not chkKeyEdit.Checked Then
            If Trim(TxtLogEditRSTS.Text) <> "" Then
                Tx2Keyer(stKeyRST & " " & TxtLogEditRSTS.Text & "  " & TxtLogEditRSTS.Text & " ")
            Else
                Tx2Keyer(stKeyRST)
            End If
        Else
            mnuKeyRST_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyQTH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyQTH.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyQTH)
        Else
            mnuKeyQTH_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyName.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyName)
        Else
            mnuKeyName_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyBrag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyBrag.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyBrag)
        Else
            mnuKeyBrag_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyBk2U_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyBk2U.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyBk2U)
        Else
            mnuKeyBk2U_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyCT1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyCT1.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyCT1)
        Else
            mnuKeyCT1_Click(sender, e)
        End If
    End Sub

    Private Sub btnKeyCT2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyCT2.Click
        If Not chkKeyEdit.Checked Then
            Tx2Keyer(stKeyCT2)
        Else
            mnuKeyCT2_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Sends the exchange text from the log editor with a space on each side.
    ''' </summary>
    Private Sub btnKeySTX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeySTX.Click
        Tx2Keyer(" " & txtLogEditSTX.Text & " ")
    End Sub

    ''' <summary>
    ''' blnbtnKeyerOnline stops a second toggle from starting while one is in progress.
    ''' boKeyerOnline is flipped first, so it is already true when ConfigWinKey's Set* helpers check
    ''' it.
    ''' </summary>
    Private Sub btnKeyerOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyerOnline.Click
        If blnbtnKeyerOnline Then Exit Sub
        blnbtnKeyerOnline = True

        boKeyerOnline = Not boKeyerOnline
        ' Also reached by GoTo when the port fails to open; boKeyerOnline is already false by
        ' then.
        If Not boKeyerOnline Then
goOFFline:
            mnuKeySettings.Enabled = False
            mnuKeyTxFile.Enabled = False
            cboKeyerComPort.Enabled = True
            With btnKeyerOnline
                .Text = "Keyer Off-line"
                .BackColor = Color.SpringGreen
                .ForeColor = color.Black
            End With
            txtKeyBuffer.BackColor = Color.White
            CloseKeyerComPort()
        Else
            'first make sure the mode is CW
            Dim mres As MsgBoxResult
            ' Asked only while blnCWMsg is unset. Answering Yes leaves the keyer off-line and
            ' skips straight to the end.
            If Not blnCWMsg And InStr(UCase(cboMode.Text), "CW") = 0 Then
                blnCWMsg = True
                mres = MsgBox("The radio may not be in CW mode. " & ControlChars.Cr & ControlChars.Cr & _
                       "Do you want to correct this before continuing?" & ControlChars.Cr & ControlChars.Cr & _
                       "(You will only get this message once.)", MsgBoxStyle.YesNo, "CW Mode")
                If mres = MsgBoxResult.Yes Then
                    boKeyerOnline = False
                    GoTo SkipKeyerOnlineStart
                End If
            End If

            txtKeyTx.Text = "Opening keyer control..."
            ' With boKeyerComMode set, the port is not opened here; either way, the port's Enabled
            ' state decides whether going on-line continues.
            If Not boKeyerComMode Then OpenKeyerComPort()
            If Not KeyerSerialPort.Enabled Then
                boKeyerOnline = False
                txtKeyTx.Text = "Port failed to open"
                GoTo goOFFline
            End If
            ' Only reached with the port open; the reset and all panel settings go out before the
            ' on-line look is shown.
            Call ConfigWinKey()

            txtKeyTx.Text = ""
            mnuKeySettings.Enabled = True
            mnuKeyTxFile.Enabled = True
            cboKeyerComPort.Enabled = False
            With btnKeyerOnline
                .Text = "Keyer On-line"
                .BackColor = Color.Red
                .ForeColor = Color.White
            End With
            cboKeyWPM.Focus()
        End If
SkipKeyerOnlineStart:
        ' Cleared on every exit path, including the CW-mode skip and the failed-port jump, so the
        ' button works again.
        blnbtnKeyerOnline = False
    End Sub

    ''' <summary>
    ''' Sends the start-up sequence in a fixed order with 50 ms between commands: {0, 3}, mode,
    ''' output pins, sidetone, WPM, Farnsworth, the four-byte CmdSpeedPot, then {0, 2}. inExpectedRx
    ''' and the triggers are cleared first, and boKeyOpen stays false until the last command has
    ''' gone out.
    ''' </summary>
    Private Sub ConfigWinKey()
        Const nul As Byte = 0
        Dim Cmd() As Byte = {nul, nul}
        Dim CmdSpeedPot() As Byte = {&H5, &H5, &H2D, &HFF}
        boKeyOpen = False
        inExpectedRx = nul   'reset wait for character input var

        SerialPort.StartTrigger = ""             'clear any flags/triggers
        stEndTrigger = ""

        Cmd(0) = nul    'this resets current WinKey commands in the keyer and does a hardware reset to clear errors
        Cmd(1) = 3
        TxKeyerMsg(Cmd)
        DelayTime(50)
        txtKeyTx.Text = "Setting keyer mode..."
        SetKeyMode()
        DelayTime(50)
        txtKeyTx.Text = "Setting keyer output..."
        SetKeyOutput()
        DelayTime(50)
        txtKeyTx.Text = "Setting keyer sidetone..."
        SetKeySideTone()
        DelayTime(50)
        txtKeyTx.Text = "Setting keyer WPM..."
        Cmd(0) = 2
        ' Convert.ToInt32 throws on non-numeric text and CByte throws OverflowException above 255,
        ' so the WPM list must hold whole numbers in byte range.
        Cmd(1) = CByte(Convert.ToInt32(cboKeyWPM.Text))
        TxKeyerMsg(Cmd)
        DelayTime(50)
        SetKeyFarnsSp()
        DelayTime(50)
        TxKeyerMsg(CmdSpeedPot)
        DelayTime(50)
        Cmd(0) = 0
        Cmd(1) = 2
        TxKeyerMsg(Cmd)
        boKeyOpen = True 'ready for real data to be sent/rcvd
    End Sub

    ''' <summary>
    ''' Sends the Farnsworth speed as {13, n}, with the same whole-number, byte-range rule as the
    ''' WPM.
    ''' </summary>
    Private Sub SetKeyFarnsSp()
        Const cmdFarnsworth As Byte = 13
        Dim Cmd() As Byte = {cmdFarnsworth, 0}
        Dim n As Integer
        If boKeyerOnline Then
            n = Convert.ToInt32(cboKeyFarnsSpd.Text)
            Cmd(1) = CByte(n)
            TxKeyerMsg(Cmd)
        End If
    End Sub


    ''' <summary>
    ''' Builds the mode byte from &amp;H44 plus bits for the paddle mode and the three checkboxes.
    ''' Iambic B leaves &amp;H44; Iambic A ORs in 16 (&amp;H54), Ultimatic 32 (&amp;H64) and Bug 48
    ''' (&amp;H74). The checkboxes add 8, 2 and 1, so Iambic A with autospace gives &amp;H56, sent
    ''' as {14, &amp;H56}.
    ''' </summary>
    Private Sub SetKeyMode()
        Const cmdSetMode As Byte = 14
        Dim Cmd() As Byte = {cmdSetMode, 0}
        Dim mode As Integer
        If boKeyerOnline Then
            mode = &H44
            Select Case cboKeyMode.SelectedIndex
                Case 0      'Iambic A
                    mode = mode Or (2 ^ 4)
                Case 1      'Iambic B
                Case 2      'Ultimatic
                    mode = mode Or (2 ^ 5)
                Case 3      'Bug
                    mode = mode Or (3 * 16)
            End Select
            'Extended Sequencing
            If chkKeySwap.Checked Then mode = mode Or 8
            'AutoSpace
            If chkKeyAutoSpace.Checked Then mode = mode Or 2
            'CT Spacing
            If chkKeyCTSpacing.Checked Then mode = mode Or 1

            Cmd(1) = CByte(mode)
            TxKeyerMsg(Cmd)
        End If
    End Sub

    ''' <summary>
    ''' Sends {9, mode}; Paddle A, for example, gives {9, 5}, and every listed value fits the byte.
    ''' </summary>
    Private Sub SetKeyOutput()
        Const cmdPinConfig As Byte = 9
        Dim Cmd() As Byte = {cmdPinConfig, 0}
        Dim mode As Integer
        If boKeyerOnline Then
            ' The pins follow the keyer output list (cboKeyOutput). With no selection, mode stays 0.
            Select Case cboKeyOutput.SelectedIndex
                Case 0      'Paddle A
                    mode = 5
                Case 1      'Paddle B'
                    mode = 6
                Case 2      'Pot'
                    mode = 4
                Case 3      'Bug
                    mode = 8
            End Select
            Cmd(1) = CByte(mode)
            TxKeyerMsg(Cmd)
        End If
    End Sub

    ''' <summary>
    ''' The sidetone value is the list index plus one: the first entry sends {1, 1} and the fifth
    ''' {1, 5}. With no selection (index -1) it sends 0.
    ''' </summary>
    Private Sub SetKeySideTone()
        Const cmdSidetone As Byte = 1
        Dim Cmd() As Byte = {cmdSidetone, 0}
        Dim freq As Integer
        If boKeyerOnline Then
            freq = (cboKeySideTone.SelectedIndex + 1)
            Cmd(1) = CByte(freq)
            TxKeyerMsg(Cmd)
        End If
    End Sub

    ''' <summary>
    ''' Reads the port number from characters 4 and 5 of the list text, so "COM12" gives 12 and
    ''' "COM3" gives 3. A failed open shows a message and leaves boKeyerOnline false. Success sets
    ''' it true and, for a Bluetooth port, calls SetKeyerBlueBaud. A port that is already enabled is
    ''' kept as it is.
    ''' </summary>
    Private Sub OpenKeyerComPort()
        With KeyerSerialPort
            If Not .Enabled Then
                Try
                    .ComPort = Convert.ToInt32(Mid(cboKeyerComPort.Text, 4, 2))
                    .Enabled = True
                Catch ex As Exception
                    MessageBox.Show("Unable to open COM" + CStr(.ComPort) + ControlChars.Cr + ControlChars.Cr + "If this is a Bluetooth port, make sure the port is enabled and connected to the Bluetooth device.")
                End Try
                If Not .Enabled Then
                    GoTo SkipKeyPortStart
                End If
            End If
        End With
        boKeyerOnline = True
        If chkKeyerBTPort.Checked Then SetKeyerBlueBaud()
        Exit Sub
SkipKeyPortStart:
        boKeyerOnline = False
    End Sub

    ''' <summary>
    ''' Purges and disables the port only if it is enabled. boKeyerOnline is cleared either way,
    ''' which stops Tx2Keyer's send loop and makes the Set* helpers do nothing.
    ''' </summary>
    Private Sub CloseKeyerComPort()
        With KeyerSerialPort
            If .Enabled Then
                .Purge(True, True)
                .Enabled = False
            End If
        End With
        boKeyerOnline = False
    End Sub


End Class
