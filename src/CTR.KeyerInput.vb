' Keyer and tuning handlers for the main form. TxKeyerMsg is the single path that writes raw
' command bytes to the keyer serial port; it also adds to a connection-time counter and, when
' diagnostics are on, logs the bytes as hex. SetKeyerBlueBaud sends a fixed AT command sequence to
' the same port. The remaining handlers adjust controls on the form: enabling controls by type,
' moving scrollbar values and focus from keystrokes, and showing or hiding menus and panels. A
' small Helpers class declares PlaySound from coredll.dll with its flag values.
Option Explicit On

Imports SerialNET
Imports System.Runtime.InteropServices

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region "Radio stuff"
    ''' <summary>
    ''' Re-entry guard for TxKeyerMsg: set on entry and cleared on exit, so a call arriving during
    ''' Application.DoEvents returns without sending anything.
    ''' </summary>
    Private gettingName As Boolean
    ''' <summary>
    ''' Running total, in the units of tmrPoll.Interval, added on each send while regKey is blank;
    ''' TxKeyerMsg compares it with 150000.
    ''' </summary>
    Private demoKeyerCTR As Long
#End Region

#Region "Keyer stuff"

    ''' <summary>
    ''' When True, TxKeyerMsg writes nothing to the port but still counts time and logs the bytes.
    ''' </summary>
    Public boKeyerComMode As Boolean
    Public blnCWMsg As Boolean
    Public blnbtnKeyerOnline As Boolean
    Public stKeyM1 As String
    Public stKeyM2 As String
    Public stKeyM3 As String
    Public stKeyM4 As String
    Public stKeyM5 As String
    Public stKeyM6 As String
    Public stKeyCQ1 As String
    Public stKeyCQ2 As String
    Public stKeyCT1 As String
    Public stKeyCT2 As String
    Public stKeyTnx As String
    Public stKeyRST As String
    Public stKeyQTH As String
    Public stKeyName As String
    Public stKeyBrag As String
    Public stKeyBk2U As String
    Public stKeyRpt As String

#End Region

    ''' <summary>
    ''' Sends cmd as-is, with no encoding. The send happens in non-Com mode only when
    ''' KeyerSerialPort is enabled; Com mode sends nothing but continues to the counting and
    ''' logging. In any other case it exits before counting or logging. Exit Try and the Catch both
    ''' fall through to clearing gettingName, so the guard is always released.
    ''' </summary>
    Public Sub TxKeyerMsg(ByVal cmd() As Byte)
        'this is sent to the keyer
        'This encoding gives us a ByteArray
        Dim enc As System.Text.Encoding = System.Text.Encoding.ASCII

        Dim i As Integer
        Dim Temp As String

        If gettingName Then Exit Sub
        gettingName = True

        Try
            ' Once the counter reaches the threshold with a blank regKey, every later call shows
            ' the message and sets boKeyerOnline to False without sending.
            If Trim(regKey) = "" And demoKeyerCTR >= 150000 Then
                MsgBox("This program is not registered." & vbCr & _
                    "It is limited to 5 minutes of connection time per use." & vbCr & vbCr & _
                    "To register this program, visit" & vbCr & _
                    "www.registration.example", , "DEMO VERSION LIMIT")
                boKeyerOnline = False
                Exit Try
            End If

            ' DoEvents lets queued UI messages run, which can call back in; gettingName blocks
            ' that nested send.
            Application.DoEvents()
            stKeyRxBuff = ""    'Clear Rx Buff

            If Not boKeyerComMode And KeyerSerialPort.Enabled Then
                'write the command to the Keyer
                KeyerSerialPort.Write(SerialNET.Port.ByteArrayToString(cmd))
            ElseIf boKeyerComMode Then
                'no commands are sent to the Keyer in Com mode

            Else
                Exit Try
            End If

            ' Adds one poll interval per send, not the real elapsed time, so the total grows with
            ' the number of messages.
            If Trim(regKey) = "" Then demoKeyerCTR += tmrPoll.Interval 'track connection time

            'write it to log if checked
            If mnuRadioDiagnostics.Checked Then
                Temp = "Tx: "
                For i = 0 To cmd.Length - 1
                    Dim cmdHex As String
                    ' Formats each byte as two-digit hex, because Hex drops leading zeros. For
                    ' example, {&H1B, &H5} becomes "Tx: 1B 05 ", with a trailing space.
                    cmdHex = Hex(Convert.ToInt32(cmd(i)))
                    If cmdHex.Length = 1 Then cmdHex = "0" & cmdHex
                    Temp &= cmdHex & " "
                Next
                Save2DXLog(Temp, False)
            End If

        Catch
            Save2DXLog("Error in TxKeyerMsg routine", False)
        End Try

        gettingName = False

    End Sub

    Private Sub btnKeyOptionsExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyOptionsExit.Click
        'close the Key options form
        pnlKeyOptions.Visible = False

    End Sub

    ''' <summary>
    ''' Sends "+++" and then three AT lines, each ending with a carriage return. After each write it
    ''' purges both buffers and waits 300 so the device can respond before the next line. pw is
    ''' placed into the second field, giving "ATSW20,5,0,1,0". The Catch is empty, so any port error
    ''' stops the sequence silently.
    ''' </summary>
    Private Sub SetKeyerBlueBaud()
        'set up the Blue data settings in the Keyer
        Try
            If KeyerSerialPort.Enabled Then
                Dim cmd As String
                Dim pw As String = "5"
                Dim p As SerialNET.Port

                p = KeyerSerialPort
                p.Write("+++" & vbCr)
                p.Purge(True, True)
                DelayTime(300)
                cmd = ("ATSW20," & pw) & ",0,1,0" & vbCr
                p.Write(cmd)
                p.Purge(True, True)
                DelayTime(300)
                p.Write("ATSW24,2,0,0,0" & vbCr)
                p.Purge(True, True)
                DelayTime(300)
                p.Write("ATMD" & vbCr)
                p.Purge(True, True)
                DelayTime(300)
                p = Nothing
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' On Enter, appends a space to the buffer text and then calls Tx2Keyer with STX. Other keys
    ''' pass through unchanged.
    ''' </summary>
    Private Sub txtKeyBuffer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtKeyBuffer.KeyPress
        'when you press enter and the {KEY} button is on it sends to the keyer
        If e.KeyChar = ControlChars.Cr Then
            txtKeyBuffer.Text &= " "
            Call Tx2Keyer(ControlChars.STX) 'send it
        End If

    End Sub

    ''' <summary>
    ''' Highlights the buffer only while the keyer is online; LostFocus always resets it to white.
    ''' </summary>
    Private Sub txtKeyBuffer_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKeyBuffer.GotFocus
        'change the back color of the txtKeyer Buffer
        If boKeyerOnline Then
            txtKeyBuffer.BackColor = Color.MistyRose
        End If

    End Sub

    Private Sub txtKeyBuffer_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtKeyBuffer.LostFocus
        'change the back color of the txtKeyer Buffer
        txtKeyBuffer.BackColor = Color.White

    End Sub

    Private Sub cboBTType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBTType.SelectedIndexChanged
        'enable/disable baud and power boxes depending on selection
        With Me
            ' mnuBaud is re-enabled on every change, so only index 2 leaves it disabled. An index
            ' outside 0 to 2 re-enables mnuBaud and leaves the other controls as they were.
            .mnuBaud.Enabled = True
            Select Case .cboBTType.SelectedIndex
                Case 0 'C-H-4-x-3-x (no bt)
                    .txtBlueName.Enabled = False
                    .cboBlueBaud.Enabled = False
                    .cboBluePower.Enabled = False
                    .cboBlueTxPwr.Enabled = False
                    .btnBlueSave.Enabled = False
                Case 1 'T2-8
                    .txtBlueName.Enabled = True
                    .cboBlueBaud.Enabled = True
                    .cboBluePower.Enabled = True
                    .cboBlueTxPwr.Enabled = True
                    .btnBlueSave.Enabled = True
                Case 2 'MTTY/BLE
                    .txtBlueName.Enabled = True
                    .cboBlueBaud.Enabled = True
                    .cboBluePower.Enabled = False
                    .cboBlueTxPwr.Enabled = False
                    .btnBlueSave.Enabled = True
                    .mnuBaud.Enabled = False
            End Select
        End With

    End Sub

    Private Sub tabCtrl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabCtrl.SelectedIndexChanged
        'show the Keyer menu only when the second tab is selected
        If tabCtrl.SelectedIndex = 1 Then
            mnuKeyer.Visible = True
        Else
            mnuKeyer.Visible = False
        End If

    End Sub

    Private Sub hscCoarse_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles hscCoarse.KeyPress
        ProcessKey(1, e)

    End Sub

    Private Sub vsc1m_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles vsc1m.KeyPress
        ProcessKey(2, e)

    End Sub

    Private Sub vsc100k_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles vsc100k.KeyPress
        ProcessKey(3, e)

    End Sub

    Private Sub vsc10k_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles vsc10k.KeyPress
        ProcessKey(4, e)

    End Sub

    Private Sub vsc1000_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles vsc1000.KeyPress
        ProcessKey(5, e)

    End Sub

    Private Sub vsc100_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles vsc100.KeyPress
        ProcessKey(6, e)

    End Sub

    Private Sub vsc10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles vsc10.KeyPress
        ProcessKey(7, e)

    End Sub

    ''' <summary>
    ''' ctrl identifies the source control: 1 is hscCoarse and 2 to 7 are vsc1m down to vsc10.
    ''' Chr(1) and Chr(2) change the value of that control. Chr(3) and Chr(4) move focus through the
    ''' controls in a ring. Chr(5) and Chr(6) step vscBand whatever ctrl is. Any other character
    ''' does nothing.
    ''' </summary>
    Private Sub ProcessKey(ByVal ctrl As Integer, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'used to change vertical scrollbar, allows tuning
        Select Case e.KeyChar
            Case Chr(1)
                Select Case ctrl
                    Case 1
                        ' The coarse bar moves one step within 0 to Maximum.
                        If hscCoarse.Value < hscCoarse.Maximum Then hscCoarse.Value += 1
                    Case 2
                        ' The fine bars are not stepped. A value above -1 is set straight to -1,
                        ' so a bar already at -1 or below is left alone; for example, 0 or 1
                        ' becomes -1.
                        If vsc1m.Value > -1 Then vsc1m.Value = -1
                    Case 3
                        If vsc100k.Value > -1 Then vsc100k.Value = -1
                    Case 4
                        If vsc10k.Value > -1 Then vsc10k.Value = -1
                    Case 5
                        If vsc1000.Value > -1 Then vsc1000.Value = -1
                    Case 6
                        If vsc100.Value > -1 Then vsc100.Value = -1
                    Case 7
                        If vsc10.Value > -1 Then vsc10.Value = -1
                End Select
            Case Chr(2)
                Select Case ctrl
                    Case 1
                        If hscCoarse.Value > 0 Then hscCoarse.Value -= 1
                    Case 2
                        ' This mirrors Chr(1): a value below 1 is set to 1, so -1 becomes 1.
                        If vsc1m.Value < 1 Then vsc1m.Value = 1
                    Case 3
                        If vsc100k.Value < 1 Then vsc100k.Value = 1
                    Case 4
                        If vsc10k.Value < 1 Then vsc10k.Value = 1
                    Case 5
                        If vsc1000.Value < 1 Then vsc1000.Value = 1
                    Case 6
                        If vsc100.Value < 1 Then vsc100.Value = 1
                    Case 7
                        If vsc10.Value < 1 Then vsc10.Value = 1
                End Select
            ' Moves focus back one place: coarse goes to vsc10, vsc10 to vsc100 and so on up to
            ' vsc1m. The Case Else, reached here only by ctrl 2 (vsc1m), wraps round to hscCoarse.
            Case Chr(3)
                Select Case ctrl
                    Case 1
                        vsc10.Select()
                    Case 7
                        vsc100.Select()
                    Case 6
                        vsc1000.Select()
                    Case 5
                        vsc10k.Select()
                    Case 4
                        vsc100k.Select()
                    Case 3
                        vsc1m.Select()
                    Case Else
                        hscCoarse.Select() 'from 2 and up
                End Select
            ' Moves focus forward one place, the reverse of Chr(3): coarse goes to vsc1m, and
            ' vsc10 (ctrl 7) falls to Case Else and wraps to hscCoarse.
            Case Chr(4)
                Select Case ctrl
                    Case 1
                        vsc1m.Select()
                    Case 2
                        vsc100k.Select()
                    Case 3
                        vsc10k.Select()
                    Case 4
                        vsc1000.Select()
                    Case 5
                        vsc100.Select()
                    Case 6
                        vsc10.Select()
                    Case Else
                        hscCoarse.Select()
                End Select
            Case Chr(5)
                ' vscBand is kept within its Minimum and Maximum; Chr(5) lowers it and Chr(6)
                ' raises it.
                If vscBand.Value > vscBand.Minimum Then vscBand.Value -= 1
            Case Chr(6)
                If vscBand.Value < vscBand.Maximum Then vscBand.Value += 1
        End Select

    End Sub

    Private Sub chkDXAutoCallLookup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDXAutoCallLookup.CheckedChanged
        'show the pnlCallLookup if the auto call lookup is selected
        With pnlCallLookUp
            If chkDXAutoCallLookup.Checked Then
                ' While auto lookup is checked, the panel is shown at the fixed position 249, 95
                ' and placed in front of the other controls.
                .Left = 249
                .Top = 95
                .Visible = True
                .BringToFront()
            Else
                .SendToBack()
                .Visible = False
            End If
        End With

    End Sub

End Class

''' <summary>
''' Holds the PlaySound import. Sounds are chosen by name, resource or memory according to the flags
''' passed.
''' </summary>
Public Class Helpers
    ' http://msdn.microsoft.com/en-us/library/system.media.systemsounds.aspx
    ' HMODULE: NULL for system sounds, but can be a particular handle to a 
    '          loaded Windows module created with LoadLibrary
    Declare Function PlaySound Lib "coredll.dll" Alias "PlaySound" (ByVal szSound As String, ByVal hMod As IntPtr, ByVal flags As PlaySoundFlags) As Integer

    '-- PlaySound function, see http://msdn.microsoft.com/library/en-us/multimed/htm/_win32_playsound.asp
    <Flags()> _
    Public Enum PlaySoundFlags
        ''' <summary>
        ''' The Flags attribute lets these values be combined with Or, for example SND_ASYNC Or
        ''' SND_FILENAME gives &amp;H20001.
        ''' </summary>
        SND_SYNC = &H0
        SND_ASYNC = &H1
        SND_NODEFAULT = &H2
        SND_MEMORY = &H4
        SND_LOOP = &H8
        SND_NOSTOP = &H10
        SND_NOWAIT = &H2000
        SND_ALIAS = &H10000
        ''' <summary>
        ''' The value includes the SND_ALIAS bit &amp;H10000 plus &amp;H100000.
        ''' </summary>
        SND_ALIAS_ID = &H110000
        SND_FILENAME = &H20000
        ''' <summary>
        ''' The value includes the SND_MEMORY bit &amp;H4 plus &amp;H40000, so testing only for
        ''' SND_MEMORY also matches this value.
        ''' </summary>
        SND_RESOURCE = &H40004
    End Enum

End Class
