' Collects bytes from two serial ports, a keyer port and a radio port, and hands them to decoders
' that run on the form's UI thread. Keyer bytes build up in stKeyRxBuff, and DecodeWinKey drains
' that buffer to update the keyer controls. Radio bytes build up in stRxBuff in a form chosen by
' the selected radio. When the length (and end character, if one is set) matches the expected
' reply, DecodeRxData is invoked. inExpectedRx, stEndTrigger and stRxType must be set before a
' reply arrives, since they decide what is kept and when decoding fires.
Imports System.IO.Ports
Imports SerialNET


Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    Public stRxBuff As String
    Public stKeyRxBuff As String
    Public boTimeout As Boolean
    Public stRxType As String
    ''' <summary>
    ''' Length of the radio reply being waited for, counted in buffered characters. Zero makes
    ''' SerialPort_OnRead ignore all input, and a length one shorter is also accepted.
    ''' </summary>
    Public inExpectedRx As Integer
    ''' <summary>
    ''' Character that ends a framed reply. When it is empty, the length check alone starts
    ''' decoding.
    ''' </summary>
    Public stEndTrigger As String


    ''' <summary>
    ''' Compared with cboRadio.SelectedIndex to choose how radio bytes are gathered.
    ''' </summary>
    Public inElecraft As Integer
    Public inIcom As Integer
    Public inKen As Integer
    Public inYaesu As Integer
    Public boKeyerOnline As Boolean
    Public boKeyOpen As Boolean
    ''' <summary>
    ''' Follows bit &amp;H1 of the last keyer status byte, and is cleared when the keyer is offline.
    ''' </summary>
    Public boKeyXOff As Boolean

#Region "SerialRead"
    Private Sub keyerSerialPort_OnRead(ByVal Data As String) Handles KeyerSerialPort.OnRead
        ' This event is triggered when the serial input buffer contains at least one byte.
        Dim btRxByte() As Byte

        btRxByte = SerialNET.Port.StringToByteArray(Data)
        If Data.Length > 0 And boKeyerOnline Then
            For i As Integer = 0 To btRxByte.Length - 1
                ' Each byte becomes one character, so DecodeWinKey can read the raw values back
                ' with Asc.
                stKeyRxBuff = stKeyRxBuff & Chr(btRxByte(i))
            Next

            ' Invoke runs the decoder on the UI thread, because it changes controls.
            Me.Invoke(New System.EventHandler(AddressOf DecodeWinKey))


        End If
    End Sub


    Private Sub DecodeWinKey(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim c As Integer
        Dim stKeyRx As String

        ' The buffer is taken and cleared first, so bytes that arrive during decoding start a new
        ' batch.
        stKeyRx = stKeyRxBuff
        stKeyRxBuff = ""
        If Len(stKeyRx) = 0 Then Exit Sub

        If boKeyerOnline = False Then
            boKeyXOff = False
            Exit Sub
        End If

        ' Before the keyer is opened, only a reply that starts with Chr(0) followed by 7 is read,
        ' and its fourth character sets the speed. A reply that came in split goes back to the
        ' buffer until its fourth character is there too.
        If boKeyOpen = False Then
            If Mid(stKeyRx, 1, 1) = Chr(0) And Len(stKeyRx) > 1 Then
                c = Asc(Mid(stKeyRx, 2, 1))
                If c = 7 And Len(stKeyRx) < 4 Then
                    stKeyRxBuff = stKeyRx & stKeyRxBuff
                ElseIf c = 7 Then
                    cboKeyWPM.Text = Convert.ToString(Asc(Mid(stKeyRx, 4, 1)))
                End If
            End If
            Exit Sub
        End If

        ' Characters above &H7F are status or speed bytes, &H20 to &H7F are echoed text, and lower
        ' values are ignored.
        For i As Integer = 1 To stKeyRx.Length
            c = Asc(Mid(stKeyRx, i, 1))
            Select Case c
                Case Is > &H7F
                    ' With bit &H40 set, the byte is status: &H8 means tune, &H14 busy, &H2
                    ' paddle, &H1 XOff. Without it, the low six bits plus 5 give the speed; for
                    ' example, &H8F gives 15 + 5 = 20.
                    If (c And &H40) > 0 Then
                        With btnKeyTune
                            If (c And &H8) > 0 Then
                                .Text = "TUNE"
                                .BackColor = Color.Red
                                .ForeColor = Color.White
                            Else
                                .Text = "Tune"
                                .BackColor = Color.LightGreen
                                .ForeColor = Color.Black
                            End If
                        End With
                        With lblKeyBusy
                            If (c And &H14) > 0 Then
                                .Visible = True
                            Else
                                .Visible = False
                            End If
                        End With
                        With lblKeyPdl
                            If (c And &H2) > 0 Then
                                .Visible = True
                            Else
                                .Visible = False
                            End If
                        End With
                        If (c And &H1) > 0 Then
                            boKeyXOff = True
                        Else
                            boKeyXOff = False
                        End If
                    Else
                        cboKeyWPM.Text = Convert.ToString((c And &H3F) + 5)
                    End If

                Case Is > &H1F
                    txtKeyTx.Text = txtKeyTx.Text & Chr(c)
                    ' Only the last 32 echoed characters are kept.
                    While txtKeyTx.Text.Length > 32
                        txtKeyTx.Text = Mid(txtKeyTx.Text, 2, Len(txtKeyTx.Text) - 1)
                    End While
                    txtKeyTx.SelectionStart = txtKeyTx.TextLength
            End Select
        Next

    End Sub
#End Region 'serial interactions

#Region "DataHandling"

    Private Sub SerialPort_OnRead(ByVal Data As String) Handles SerialPort.OnRead
        ' This event is triggered when the serial input buffer contains at least one byte.
        Dim btRxByte() As Byte
        Dim hexOut As String

        btRxByte = SerialNET.Port.StringToByteArray(Data)
        ' Input is dropped unless a reply is expected.
        If Data.Length > 0 And inExpectedRx > 0 Then
            Select Case cboRadio.SelectedIndex

                Case inYaesu
                    For i As Integer = 0 To btRxByte.Length - 1
                        ' Each byte is stored as two hex digits, so byte 5 becomes "05" and the
                        ' buffer grows two characters per byte.
                        hexOut = Hex(btRxByte(i))
                        If Len(hexOut) < 2 Then hexOut = "0" & hexOut
                        stRxBuff = stRxBuff & hexOut
                    Next


                Case inKen, inIcom, inElecraft
                    For i As Integer = 0 To btRxByte.Length - 1
                        hexOut = Chr(btRxByte(i))
                        ' Bytes are discarded until the first two characters match StartTrigger,
                        ' which keeps the frame aligned.
                        If stRxBuff.Length = 0 Then
                            If hexOut = Mid(SerialPort.StartTrigger, 1, 1) Then
                                stRxBuff = stRxBuff & hexOut
                            End If
                        ElseIf stRxBuff.Length = 1 Then
                            If hexOut = Mid(SerialPort.StartTrigger, 2, 1) Then
                                stRxBuff = stRxBuff & hexOut
                            End If
                        Else
                            stRxBuff = stRxBuff & hexOut
                            ' A frame ending at the trigger with the expected length, or one less,
                            ' goes straight to decoding; any other frame is discarded. A "?" from
                            ' a Kenwood or Elecraft also clears it.
                            If hexOut = stEndTrigger Then
                                If stRxBuff.Length = inExpectedRx Or stRxBuff.Length = inExpectedRx - 1 Then
                                    GoTo ProcessRxData
                                End If
                                stRxBuff = ""
                            ElseIf hexOut = "?" And (cboRadio.SelectedIndex = inKen Or cboRadio.SelectedIndex = inElecraft) Then
                                stRxBuff = ""
                            End If
                        End If
                    Next
            End Select
            If (stRxBuff.Length = inExpectedRx Or stRxBuff.Length = inExpectedRx - 1) And inExpectedRx > 0 Then
                ' If an end character is set but the buffer does not end with it, decoding and the
                ' reset below are both skipped.
                If Not stEndTrigger = "" And Not Mid(stRxBuff, stRxBuff.Length, 1) = stEndTrigger Then GoTo skip
ProcessRxData:
                Me.Invoke(New EventHandler(AddressOf DecodeRxData))
            End If
            ' With no reply type recorded, the buffer and expected length are reset and boTimeout
            ' is set, even after a decode.
            If stRxType = "" Then
                stRxBuff = ""
                inExpectedRx = 0
                boTimeout = True
            End If

        End If
skip:

    End Sub

    ''' <summary>
    ''' Matches the EventHandler signature, so Invoke can reach DecodeRxData1.
    ''' </summary>
    Private Sub DecodeRxData(ByVal sender As Object, ByVal e As System.EventArgs)
        DecodeRxData1()
    End Sub

#End Region 'handle incoming information

End Class
