' The form's layout, log-row stepping, frequency button bar, DX band filter, Bluetooth adapter
' settings and keyer file sending all live here. The check states of mnuShowList, mnuShowLog and
' mnuShowDX decide which panes show; every show or close button only changes those checks and then
' calls SetDisplayWindows, which Resize also calls. The button bar keeps two banks of six
' memories, and the VFO-A/VFO-B text on btnVFO picks the bank for each lookup. Saving Bluetooth
' settings runs in a fixed order: hide the panel, confirm, open the port, send one command set,
' close the port, report.
Option Strict Off
Option Explicit On
Imports System
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.IO
Imports System.Drawing
Imports System.Data.OleDb
Imports System.Xml.XPath
Imports SerialNET

Partial Public Class CTR
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Re-entry guard for SetDisplayWindows. That method assigns Me.Height, which raises Resize and
    ''' calls it again; while this flag is True the nested call returns at once.
    ''' </summary>
    Private m_bSizing As Boolean
    ''' <summary>
    ''' Stacks the visible group boxes under the tab control in the order DX, List, Log, giving each
    ''' an equal share of the remaining height. For example, with two panes shown, a form height of
    ''' 600 and startTop of 200, each pane gets (600 - 200 - 50) \ 2 = 175 pixels.
    ''' </summary>
    Private Sub SetDisplayWindows()
        Dim winHeight As Integer
        Dim winCnt As Integer
        Dim startTop As Integer

        ' startTop is read before tabCtrl.Height is recomputed below, so it uses the height the
        ' tab control had when the method was entered.
        startTop = tabCtrl.Top + tabCtrl.Height

        ' A minimized form is left alone, and a nested call raised by this method's own height
        ' changes leaves here.
        If m_bSizing = True Or Me.WindowState = FormWindowState.Minimized Then Exit Sub
        ' Set before any size is assigned, so the Resize events raised below do not run the layout
        ' again.
        m_bSizing = True

        ' If btnOnLine's left edge is past the form's right edge minus its width, or its right
        ' edge is left of the tab control's width, it is pinned 10 pixels in from the right.
        If btnOnLine.Left > (Me.Width - btnOnLine.Width) Or btnOnLine.Left + btnOnLine.Width < tabCtrl.Width Then
            btnOnLine.Left = Me.Width - btnOnLine.Width - 10
        End If
        tabCtrl.Width = Me.Width - 10
        ' The tab control's height follows the bottom of the button bar plus 15, so moving
        ' btnBtnBar inside the tab changes where the panes start.
        tabCtrl.Height = (btnBtnBar.Top + btnBtnBar.Height) + 15
        ' The menu check states are the only source of pane visibility; the buttons below only
        ' flip these checks.
        gbxList.Visible = mnuShowList.Checked
        gbxLog.Visible = mnuShowLog.Checked
        gbxDx.Visible = mnuShowDX.Checked

        'Adjust all group boxes to be visible
        winCnt = 0
        If gbxList.Visible Then winCnt += 1
        If gbxLog.Visible Then winCnt += 1
        If gbxDx.Visible Then winCnt += 1
        ' Each pane count has a minimum height below the tabs, and the form grows when it is
        ' short. With two panes and 250 pixels below the tabs, 250 < 302, so Me.Height becomes
        ' tabCtrl.Height + 356. That assignment raises Resize, which returns through m_bSizing.
        Select Case winCnt
            Case 1
                If Me.Height - tabCtrl.Height < 176 Then
                    Me.Height = tabCtrl.Height + 250
                End If
            Case 2
                If Me.Height - tabCtrl.Height < 302 Then
                    Me.Height = tabCtrl.Height + 230 + 126
                End If
            Case 3
                If Me.Height - tabCtrl.Height < 428 Then
                    Me.Height = tabCtrl.Height + 176 + 252
                End If
            ' With no pane shown, the form shrinks to the tabs plus 58 and all three show buttons
            ' turn gray.
            Case Else
                'Minimize GRIDS
                Me.Height = tabCtrl.Height + 58
                Me.btnShowDX.BackColor = Color.LightGray
                Me.btnShowList.BackColor = Color.LightGray
                Me.btnShowLog.BackColor = Color.LightGray
                ' The guard must be cleared here because this path skips the reset at the end; if
                ' it stayed True, every later layout call would exit at once.
                m_bSizing = False
                Exit Sub
        End Select
        ' winCnt is 1 to 3 here, so the integer division never divides by zero. The 50 pixels are
        ' kept free below the last pane.
        winHeight = (Me.Height - startTop - 50) \ winCnt
        '-----------------------------------------------------------------------------
        'DxSpots LIST
        If gbxDx.Visible Then
            gbxDx.Top = startTop
            gbxDx.Height = winHeight
            ' The DX list is inset 61 pixels from its box, while the two grids below are inset 34.
            lstLog.Height = winHeight - 61
            ' startTop moves down by one share so the next visible box starts under this one. The
            ' Log box is last, so it does not move startTop.
            startTop = startTop + winHeight
            gbxDx.Width = Me.Width - 10
            lstLog.Width = gbxDx.Width - 10
            btnGbxDxClose.Left = gbxDx.Width - 20
            ' Linen marks a shown pane's button and LightGray a hidden one; all three colours are
            ' set again on every layout pass.
            Me.btnShowDX.BackColor = Color.Linen
        Else
            Me.btnShowDX.BackColor = Color.LightGray
        End If

        'VFO LIST
        If gbxList.Visible Then
            gbxList.Top = startTop
            gbxList.Height = winHeight
            grdList.Height = winHeight - 34
            startTop = startTop + winHeight
            gbxList.Width = Me.Width - 10
            grdList.Width = gbxList.Width - 10
            btnGbxListClose.Left = gbxList.Width - 20
            Me.btnShowList.BackColor = Color.Linen
        Else
            Me.btnShowList.BackColor = Color.LightGray
        End If

        'LOG LIST
        If gbxLog.Visible Then
            gbxLog.Top = startTop
            gbxLog.Height = winHeight
            grdLog.Height = winHeight - 34
            gbxLog.Width = Me.Width - 10
            grdLog.Width = gbxLog.Width - 10
            btnGbxLogClose.Left = gbxLog.Width - 20
            Me.btnShowLog.BackColor = Color.Linen
        Else
            Me.btnShowLog.BackColor = Color.LightGray
        End If

        m_bSizing = False
    End Sub


    ''' <summary>
    ''' Also fires when SetDisplayWindows sets Me.Height itself; the m_bSizing guard ends that
    ''' nested call.
    ''' </summary>
    Private Sub CTR_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        SetDisplayWindows()
    End Sub

    ''' <summary>
    ''' The close buttons only clear a check, while the show buttons below toggle it; both then redo
    ''' the layout.
    ''' </summary>
    Private Sub btnGbxDxClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGbxDxClose.Click
        mnuShowDX.Checked = False
        SetDisplayWindows()
    End Sub

    Private Sub btnGbxListClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGbxListClose.Click
        mnuShowList.Checked = False
        SetDisplayWindows()
    End Sub

    Private Sub btnGbxLogClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGbxLogClose.Click
        mnuShowLog.Checked = False
        SetDisplayWindows()
    End Sub

    Private Sub btnShowList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowList.Click
        mnuShowList.Checked = Not mnuShowList.Checked
        SetDisplayWindows()
    End Sub

    Private Sub btnShowLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowLog.Click
        mnuShowLog.Checked = Not mnuShowLog.Checked
        SetDisplayWindows()
    End Sub

    Private Sub btnShowDX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowDX.Click
        mnuShowDX.Checked = Not mnuShowDX.Checked
        SetDisplayWindows()
    End Sub

    ''' <summary>
    ''' Guard for hscLogEditSelect_ValueChanged. That handler resets the scroll value to 0, which
    ''' raises ValueChanged again, and this flag makes the nested call return.
    ''' </summary>
    Dim m_bHScrollBarSet As Boolean

    ''' <summary>
    ''' The scroll bar acts as a stepper. A value of 1 moves to the next log row and -1 to the
    ''' previous one, wrapping at both ends, and then the row is edited. With 5 rows, row 4 and +1
    ''' wraps to row 0; row 2 and -1 goes to row 1. Any other value only resets the controls.
    ''' </summary>
    Private Sub hscLogEditSelect_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hscLogEditSelect.ValueChanged
        If m_bHScrollBarSet Then Exit Sub
        m_bHScrollBarSet = True
        Select Case hscLogEditSelect.Value
            Case 1
                ' With an empty list, Count - 1 is -1, so the test passes, but the Count > 0 check
                ' keeps it from setting a row or editing.
                If grdLog.CurrentRowIndex >= logList.Rows.Count - 1 Then
                    If logList.Rows.Count > 0 Then
                        grdLog.CurrentRowIndex = 0
                        EditLog()
                    End If
                    GoTo Exit_hscLogEditSelect_ValueChanged
                End If
            Case -1
                ' At row 0 or above the first row, a step back wraps to the last row if the list
                ' has rows.
                If grdLog.CurrentRowIndex <= 0 Then
                    If logList.Rows.Count > 0 Then
                        grdLog.CurrentRowIndex = logList.Rows.Count - 1
                        EditLog()
                    End If
                    GoTo Exit_hscLogEditSelect_ValueChanged
                End If
            Case Else
                GoTo Exit_hscLogEditSelect_ValueChanged
        End Select

        grdLog.CurrentRowIndex = grdLog.CurrentRowIndex + hscLogEditSelect.Value
        EditLog()
' Every path ends here. The value returns to 0 so the next arrow click again gives +1 or -1, and
' the edit controls are set back to the EDIT state with Delete visible.
Exit_hscLogEditSelect_ValueChanged:
        hscLogEditSelect.Value = 0
        txtLogEditReturn.Text = "EDIT"
        btnLogEditDelete.Visible = True
        m_bHScrollBarSet = False
    End Sub

    '   Shows and hides the Button Bar Frequency Keypad
    Private Sub btnBtnBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBtnBar.Click
        ' The bar image matches the current bank: image 0 for VFO-A and image 1 otherwise. It is
        ' set on both show and hide.
        With picBtnBar
            If btnVFO.Text = "VFO-A" Then
                picBtnBar.Image = ImageList2.Images.Item(0)
            Else
                picBtnBar.Image = ImageList2.Images.Item(1)
            End If
            ' Opening the keypad turns scan mode off first, then puts the picture to the left of
            ' btnBtnBar, level with vsc100k. The button text shows ^ while open and V while
            ' closed.
            If Not .Visible Then
                SetScanMode(False)
                .Left = btnBtnBar.Left - .Width
                .Top = vsc100k.Top
                .Visible = True
                btnBtnBar.Text = "^"
                .BringToFront()
            Else
                ' Hiding also moves the picture to Left 700 and behind the other controls.
                .Left = 700
                .Visible = False
                btnBtnBar.Text = "V"
                .SendToBack()
            End If
        End With
    End Sub

    '   Get the current settings for the Button Bar button that was clicked or held
    Private Sub picBtnBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBtnBar.MouseUp
        ' The click's X picks one of six columns, each about 37 pixels wide (0-36, 37-73 and so
        ' on, with 185 and up as the sixth). In each column, a top-left corner click (Y < 10, X
        ' under that column's limit) gives setBtn 1. A bottom-right corner click (Y > 22, X over
        ' the limit) gives setBtn 2. Anything else stays 0, a plain click. For example, X 40 and Y
        ' 5 give button 2 with setBtn 1, while X 50 and Y 5 give button 2 with setBtn 0.
        Dim btnNum As Integer = 0
        Dim setBtn As Integer = 0

        If e.X < 37 Then
            btnNum = 1
            If e.Y < 10 And e.X < 10 Then
                setBtn = 1
            ElseIf e.Y > 22 And e.X > 25 Then
                setBtn = 2
            End If
        ElseIf e.X < 74 Then
            btnNum = 2
            If e.Y < 10 And e.X < 47 Then
                setBtn = 1
            ElseIf e.Y > 22 And e.X > 63 Then
                setBtn = 2
            End If
        ElseIf e.X < 111 Then
            btnNum = 3
            If e.Y < 10 And e.X < 84 Then
                setBtn = 1
            ElseIf e.Y > 22 And e.X > 99 Then
                setBtn = 2
            End If
        ElseIf e.X < 148 Then
            btnNum = 4
            If e.Y < 10 And e.X < 121 Then
                setBtn = 1
            ElseIf e.Y > 22 And e.X > 136 Then
                setBtn = 2
            End If
        ElseIf e.X < 185 Then
            btnNum = 5
            If e.Y < 10 And e.X < 158 Then
                setBtn = 1
            ElseIf e.Y > 22 And e.X > 173 Then
                setBtn = 2
            End If
        Else
            btnNum = 6
            If e.Y < 10 And e.X < 195 Then
                setBtn = 1
            ElseIf e.Y > 22 And e.X > 209 Then
                setBtn = 2
            End If
        End If
        ' Every branch above sets btnNum to a value from 1 to 6, so SetBtnFreq is always reached.
        If btnNum > 0 Then SetBtnFreq(btnNum, setBtn)
    End Sub

    '   Sets the Btn Frequecny in one of three ways
    '   @param btn = freq Btn
    ' @param = 0 if click, 1 = set from Current Display, 2=set by Keypad
    Private Sub SetBtnFreq(ByVal btn As Integer, ByVal setBtn As Integer)
        ' The memory arrays are read at index btn + vfoOffset - 1, so bank A uses 0-5 and bank B
        ' uses 6-11; button 3 on VFO-B reads index 8. The empty Catch ends the method quietly on
        ' any exception, and steps already done stay applied.
        Try
            Dim tmp As String
            Dim vfoOffset As Integer
            Dim temp As String

            '   Set range for A or B side
            If btnVFO.Text = "VFO-B" Then
                vfoOffset = 6
            Else
                vfoOffset = 0
            End If
            Select Case setBtn
                Case 0
                    '   Tune Radio to this frequency if the band is different
                    tmp = Convert.ToString(btnBarFreq(btn + vfoOffset - 1))
                    FormatFreq(tmp)
                    If tmp = txtFreq.Text Then
                        Select Case btnVFO.Text
                            Case "VFO-A"
                                vfoOffset = 6
                                btnVFO.Text = "VFO-B"
                                btnAB.Text = "A=B"
                                picBtnBar.Image = ImageList2.Images.Item(1)
                            Case "VFO-B"
                                vfoOffset = 0
                                btnVFO.Text = "VFO-A"
                                btnAB.Text = "B=A"
                                picBtnBar.Image = ImageList2.Images.Item(0)
                        End Select
                        tmp = Convert.ToString(btnBarFreq(btn + vfoOffset - 1))
                        FormatFreq(tmp)
                        picBtnBar.Refresh()
                    End If
                    ' The band is selected from the frequency string before the frequency is sent,
                    ' and the scroll display is updated with the same value.
                    SelectBand(tmp)

                    txtFreqScroll.Text = tmp
                    txtFreqScroll.Visible = True
                    TxFreq(tmp)

                    temp = Convert.ToString(btnBarMode(btn + vfoOffset - 1))

                    ' The mode is written only when it differs from the current one. A
                    ' DelayTime(200) pause separates it from the frequency change.
                    If temp <> cboMode.Text Then
                        DelayTime(200)
                        cboMode.Text = temp
                    End If

                    ' Tone settings apply only in FM. The stored tone type index is selected
                    ' first. If it is above 0, the stored tone goes into whichever of cboTone or
                    ' cboDCS is visible after that selection; a type of 0 clears both. The stored
                    ' offset is then applied through TxOffset(False).
                    If cboMode.Text = "FM" Then
                        Dim m As Integer = Convert.ToInt32(btnBarToneType(btn + vfoOffset - 1))
                        cboToneType.SelectedIndex = m
                        If m > 0 Then
                            DelayTime(200)
                            If cboTone.Visible Then
                                cboTone.Text = Convert.ToString(btnBarTone(btn + vfoOffset - 1))
                            ElseIf cboDCS.Visible Then
                                cboDCS.Text = Convert.ToString(btnBarTone(btn + vfoOffset - 1))
                            End If
                        Else
                            cboDCS.Text = ""
                            cboTone.Text = ""
                        End If
                        DelayTime(200)
                        txtTxOffset.Text = Convert.ToString(btnBarTxOffset(btn + vfoOffset - 1))
                        TxOffset(False)
                        DelayTime(200)
                    End If


                ' Corner clicks open the keypad instead of tuning. setBtn 1 preloads it with the
                ' displayed frequency and setBtn 2 with the stored one. The tag in
                ' txtKeyPadReturnType is the 1-based slot and the mode, so corner 2 of button 3 on
                ' VFO-B gives "9-2".
                Case 1, 2
                    '   Set the button freqency from the main frequency
                    If setBtn = 1 Then
                        txtFreqInput.Text = txtFreq.Text
                    Else
                        txtFreqInput.Text = Convert.ToString(btnBarFreq(btn + vfoOffset - 1))
                    End If
                    txtKeyPadReturnType.Text = CStr(btn + vfoOffset) & "-" & CStr(setBtn)
                    lblKeyPad.Text = "SET " & btnVFO.Text & " BUTTON " & CStr(btn)
                    EnableKeyPad()
            End Select
        Catch
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    '   DX SPOTS FILTER

    Private Sub btnDXFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXFilter.Click
        ' Toggles the filter panel at a fixed spot. Hiding it, here or through btnDXFilterExit,
        ' writes the settings with SaveIniFile.
        With pnlDXFilter
            If Not .Visible Then
                .Left = 104
                .Top = 14
                .Visible = True
                .BringToFront()
            Else
                .Visible = False
                SaveIniFile()
            End If
        End With
    End Sub


    Private Sub btnDXLookupCall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXLookupCall.Click
        LookupDXCall()
    End Sub

    Private Sub btnDXFilterExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXFilterExit.Click
        pnlDXFilter.Visible = False
        SaveIniFile()
    End Sub

    Private Sub btnDXSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXSelectAll.Click
        DXFilterSelect(True)
    End Sub

    Private Sub btnDXClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXClearAll.Click
        DXFilterSelect(False)
    End Sub
    ''' <summary>
    ''' Sets all fourteen band check boxes to the same state; used by Select All and Clear All.
    ''' </summary>
    Private Sub DXFilterSelect(ByVal flag As Boolean)
        chkDX160.Checked = flag
        chkDX80.Checked = flag
        chkDX60.Checked = flag
        chkDX40.Checked = flag
        chkDX30.Checked = flag
        chkDX20.Checked = flag
        chkDX17.Checked = flag
        chkDX15.Checked = flag
        chkDX12.Checked = flag
        chkDX10.Checked = flag
        chkDX6.Checked = flag
        chkDX2.Checked = flag
        chkDX220.Checked = flag
        chkDX440.Checked = flag
    End Sub

    '-----------------------------------------------------------------------------
    '   BLUETOOTH SIP Functions
    Private Sub btnBlueSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBlueSave.Click
        ' Sends the chosen settings to the Bluetooth adapter through SerialPort. Replies are never
        ' read, and each command is followed by Purge of both buffers and a pause. Every combo's
        ' index 0 means "leave unchanged".
        Dim baudRate As String = ""
        Dim MB As MsgBoxResult
        Dim txPwr As String = ""
        Dim A As Integer
        Dim tmpMsg As String
        Dim ex As Exception

        With pnlBluetooth
            .Visible = False
            .SendToBack()
        End With

        ' With an empty name and every combo at index 0, nothing is sent and the port is never
        ' opened.
        If Trim(txtBlueName.Text) = "" And cboBlueBaud.SelectedIndex = 0 And cboBlueTxPwr.SelectedIndex = 0 And cboBluePower.SelectedIndex = 0 Then
            MsgBox("Nothing to change", MsgBoxStyle.OKOnly, "No change")
            Exit Sub
        End If

        MB = MsgBox("Save to Flash Memory" & vbCr & vbCr & _
        "The selected properties will be saved to flash memory on the Bluetooth radio and will be used at power-up." & vbCr & vbCr & _
        "It will take about 6 seconds to complete this process.", MsgBoxStyle.OKCancel, "Change Properties")
        If MB = MsgBoxResult.Cancel Then Exit Sub

        '   Open COM port
        With SerialPort
            ' Setting Enabled to True is what opens the port here. If that throws, the user is
            ' told which COM number failed and the method ends before the progress panel is shown.
            Try
                .Enabled = True
            Catch ex
                MessageBox.Show("Unable to open COM" & CStr(.ComPort) & vbCr & vbCr & "If this is a Bluetooth port, make sure the port is enabled and connected to the Bluetooth device.")
                Exit Sub
            End Try

            If .Enabled Then
                Try
                    '   DISPLAY PROGESS PANEL
                    lblBlueAirProgress.Text = "Opening Bluetooth port..."
                    With pnlBlueProgress
                        .Top = 82
                        .Left = 29
                        .Visible = True
                        .BringToFront()
                    End With

                    ' cboBTType index 1 and index 2 choose two different command sets. Any other
                    ' index sends nothing.
                    Select Case cboBTType.SelectedIndex
                        Case 1
                            ' "+++" is sent before any setting command in this set, and its output
                            ' is cleared with a 300 pause.
                            .Write("+++" & vbCr)
                            .Purge(True, True)
                            DelayTime(300)

                            '   Set the friendly name
                            tmpMsg = Trim(txtBlueName.Text)
                            If tmpMsg.Length > 0 Then
                                lblBlueAirProgress.Text = "Saving unit name = " & tmpMsg
                                .Write("ATSN," & tmpMsg & vbCr)
                                .Purge(True, True)
                                DelayTime(300)
                            End If

                            '   SET TRANSMIT POWER
                            Select Case cboBlueTxPwr.SelectedIndex
                                Case 1
                                    txPwr = ",15,+"
                                Case 2
                                    txPwr = ",12,+"
                                Case 3
                                    txPwr = ",4,+"
                                Case 4
                                    txPwr = ",0,+"
                            End Select
                            If Trim(txPwr) <> "" Then
                                lblBlueAirProgress.Text = "Saving Tx Pwr..."
                                .Write("ATSPF" & txPwr & vbCr)
                                .Purge(True, True)
                                DelayTime(300)
                            End If

                            '   Set Baud Rate
                            Select Case cboBlueBaud.SelectedIndex
                                Case 1
                                    baudRate = "236"
                                Case 2
                                    baudRate = "157"
                                Case 3
                                    baudRate = "79"
                                Case 4
                                    baudRate = "39"
                                Case 5
                                    baudRate = "20"
                                Case 6
                                    baudRate = "10"
                                Case 7
                                    baudRate = "5"
                                Case Else
                                    baudRate = ""
                            End Select
                            If baudRate <> "" Then
                                lblBlueAirProgress.Text = "Saving Baud Rate =" & cboBlueBaud.Text
                                .Write("ATSW20," & baudRate & ",0,1,1" & vbCr)
                                .Purge(True, True)
                                DelayTime(300)
                            End If

                            '   SET rts/rtr/cts
                            .Write("ATSW24,2,0,0,0" & vbCr)
                            .Purge(True, True)
                            DelayTime(300)

                            '   SET POWER
                            If cboBluePower.SelectedIndex = 1 Then
                                .Write("ATSW21,1024,512,1024,512" & vbCr)
                            ElseIf cboBluePower.SelectedIndex = 2 Then
                                .Write("ATSW21,4096,18,4096,18" & vbCr)
                            End If
                            .Purge(True, True)
                            DelayTime(300)

                            '   RESET
                            .Write("ATURST" & vbCr)
                            .Purge(True, True)
                            DelayTime(300)

                            '   CLOSE
                            .Enabled = False

                            '   display writing to flash
                            tmpMsg = "Writing to flash."
                            For A = 1 To 5
                                DelayTime(1000)
                                tmpMsg = tmpMsg & "."
                                lblBlueAirProgress.Text = tmpMsg
                            Next A
                            tmpMsg = ""

                        ' The second command set starts with "$$$" and no carriage return. It uses
                        ' its own baud index table, and "ST,255" is always sent.
                        Case 2
                            SerialPort.Write("$$$")
                            SerialPort.Purge(True, True)
                            DelayTime(300)

                            Select Case cboBlueBaud.SelectedIndex
                                Case 1
                                    baudRate = "57"
                                Case 2
                                    baudRate = "38"
                                Case 3
                                    baudRate = "19"
                                Case 4
                                    baudRate = "96"
                                Case 5
                                    baudRate = "48"
                                Case 6
                                    baudRate = "24"
                                Case 7
                                    baudRate = "12"
                                Case Else
                                    baudRate = ""
                            End Select

                            SerialPort.Write("ST,255" & vbCr)
                            SerialPort.Purge(True, True)
                            DelayTime(300)

                            tmpMsg = Trim(txtBlueName.Text)
                            If tmpMsg.Length > 0 Then
                                lblBlueAirProgress.Text = "Saving unit name = " & tmpMsg
                                SerialPort.Write("SN," & txtBlueName.Text & vbCr)
                                SerialPort.Purge(True, True)
                                DelayTime(300)
                            End If

                            ' After a baud change, the menu text and check mark follow the new
                            ' rate. Convert.ToInt32 needs the combo text to be a plain number;
                            ' otherwise it throws, and the outer Catch closes the port without
                            ' showing a summary.
                            If baudRate <> "" Then
                                lblBlueAirProgress.Text = "Saving Baud Rate =" & cboBlueBaud.Text
                                SerialPort.Write("SU," & baudRate & vbCr)
                                SerialPort.Purge(True, True)
                                DelayTime(600)
                                mnuBaud.Text = "Baud=" & cboBlueBaud.Text
                                A = Convert.ToInt32(cboBlueBaud.Text)
                                SetMnuBaudCheck(A)
                            End If

                            ' "R,1" is the last command sent before the port is closed.
                            SerialPort.Write("R,1" & vbCr)
                            SerialPort.Purge(True, True)
                            DelayTime(500)

                            '   CLOSE
                            .Enabled = False

                        Case Else
                            '   No command set for this adapter type: nothing is sent, so CLOSE
                            '   and report nothing.
                            .Enabled = False
                            Exit Try

                    End Select

                    ' tmpMsg is empty or replaced here on both command-set paths, so the summary
                    ' holds only lines for the settings that were chosen.
                    If Trim(txtBlueName.Text) <> "" Then
                        tmpMsg = "- The name change may not show up in the PPC's Bluetooth list until after the next connect/disconnect cycle." & vbCr & vbCr
                    End If
                    If cboBlueBaud.SelectedIndex > 0 Then
                        tmpMsg = tmpMsg & "- The unit will operate at " & CStr(cboBlueBaud.SelectedItem) & " baud when used with non-CTR programs." & vbCr & vbCr
                    End If
                    If cboBlueTxPwr.SelectedIndex > 0 Then
                        tmpMsg = tmpMsg & "- The unit's power has been set to " & CStr(cboBlueTxPwr.SelectedItem) & "." & vbCr & vbCr
                    End If
                    If cboBluePower.SelectedIndex = 1 Then
                        tmpMsg = tmpMsg & "- The unit will operate at normal current drain for AC operation (approx 48 mA idle)."
                    ElseIf cboBluePower.SelectedIndex = 2 Then
                        tmpMsg = tmpMsg & "- The unit will operate at low current drain for battery operation (approx 2 mA idle)."
                    End If

                    '   display results
                    MessageBox.Show(tmpMsg, "Property Update Complete")

                Catch
                    '   CLOSE
                    .Enabled = False
                End Try
            End If
        End With

        '   CLOSE PROGRESS PANEL
        With pnlBlueProgress
            ' The progress panel is hidden on every path that showed it, including the inner Catch
            ' and the Exit Try path.
            .Visible = False
            .SendToBack()
        End With

    End Sub

    ''' <summary>
    ''' Closes both the settings panel and the progress panel in case either was left showing.
    ''' </summary>
    Private Sub btnBluetoothExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBluetoothExit.Click
        With pnlBluetooth
            .Visible = False
            .SendToBack()
        End With
        With pnlBlueProgress
            .Visible = False
            .SendToBack()
        End With
    End Sub

    '-----------------------------------------------------------------------------
    '   VOICE OPTIONS SIP

    Private Sub mnuBluetooth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBluetooth.Click
        ' Every field is reset when the panel opens, so Save reports "Nothing to change" unless
        ' the user picks something.
        txtBlueName.Text = ""
        cboBlueBaud.SelectedIndex = 0
        cboBlueTxPwr.SelectedIndex = 0
        cboBluePower.SelectedIndex = 0
        With pnlBluetooth
            .Top = 8
            .Left = 25
            .Visible = True
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Only flips the check; whatever reads mnuAnnounceCall.Checked decides what it means.
    ''' </summary>
    Private Sub mnuAnnounceCall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnnounceCall.Click
        mnuAnnounceCall.Checked = Not mnuAnnounceCall.Checked
    End Sub

    '-----------------------------------------------------------------------------
    '   KEY OPTIONS SIP

    Private Sub mnuKeySettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeySettings.Click
        ' Shows the key options panel at a fixed position above the other controls.
        With pnlKeyOptions
            .Left = 248
            .Top = 8
            .Visible = True
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Reads a whole text file and sends it to the keyer as one string. CR characters are removed,
    ''' LF becomes a space and the ends are trimmed, so "CQ CQ" CR LF "DE" becomes "CQ CQ DE". A
    ''' blank file sends nothing, and a read or send failure shows an error box.
    ''' </summary>
    Private Sub mnuKeyTxFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKeyTxFile.Click
        Dim MyStream As StreamReader = Nothing
        Dim tmp As String = ""
        With openFileDialog
            .FileName = ""
            .InitialDirectory = "\My Documents\CTR\"
            .Filter = "Text Files (*.txt)|*.txt"
            If Not .ShowDialog() = DialogResult.Cancel Then

                ' Guards against a confirmed dialog that returned no file name.
                If .FileName.Length > 0 Then
                    '------------------------------------------------------------------------------------
                    Try
                        MyStream = File.OpenText(.FileName)
                        tmp = MyStream.ReadToEnd()
                        If Trim(tmp) <> "" Then
                            ' Line breaks go as spaces: CR and LF bytes are keyer commands, not text.
                            Tx2Keyer(Trim(Replace(Replace(tmp, vbCr, ""), vbLf, " ")))
                        End If
                    Catch
                        MsgBox("Error transmitting " & .FileName & " to WinKey.", MsgBoxStyle.OKOnly, "Error")
                    End Try
                    '------------------------------------------------------------------------------------
                End If
                ' The stream is closed outside the Try, so it is released whether or not sending
                ' failed, as long as the file was opened.
                If Not MyStream Is Nothing Then MyStream.Close()
            End If
        End With
    End Sub

    '------------------------------------------------------------------------------------


End Class
