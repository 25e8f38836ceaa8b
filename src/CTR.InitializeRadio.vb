Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    Private boInitRadioBusy As Boolean

    Private Sub InitializeRadio()
        Dim inIndex1 As Integer
        Dim inIndex2 As Integer

        'command to set control number for CAT control 
        Dim stControlNumber() As Byte = {&H0, &H0, &H0, &H0, &H0}
        'command to read Kenwood or Elecraft state  
        Dim stgetstate() As Byte = {Asc("A"), Asc("F"), Asc("0"), Asc(";")}
        'command to read Elecraft model
        Dim stgetmodel() As Byte = {Asc("I"), Asc("D"), Asc(";")}
        'command to read icom model
        Dim stCmd(5) As Byte
        stCmd(0) = &HFE
        stCmd(1) = &HFE
        stCmd(2) = inIcomAdrs
        stCmd(3) = &HE0
        stCmd(4) = &H19
        stCmd(5) = &HFD

        ' Guards against re-entry, because the DoEvents loops below let other UI events run and
        ' could call this again mid-exchange. boInitRadioBusy is cleared only at the end.
        If boInitRadioBusy Then Exit Sub
        boInitRadioBusy = True

        inIndex1 = cboRadio.SelectedIndex
        If inIndex1 = inYaesu Then
            inIndex2 = cboModel.SelectedIndex
            If inIndex2 = inYaesu757 Or inIndex2 = inYaesu890 Then
                inExpectedRx = 0
                SerialPort.StartTrigger = ""
                stEndTrigger = ""
                stControlNumber(4) = 5
                TxMsg(stControlNumber)
                ' Pauses 50 ms between commands to the radio.
                DelayTime(50)
                ' The array is reused, and all five bytes are overwritten here, so the second
                ' command carries none of the first one's values.
                stControlNumber(0) = 5
                stControlNumber(1) = 5
                stControlNumber(2) = 5
                stControlNumber(3) = 5
                stControlNumber(4) = &HE
                TxMsg(stControlNumber)
                DelayTime(50)
            ElseIf inIndex2 = inYaesu847 Then
                inExpectedRx = 0
                SerialPort.StartTrigger = ""
                stEndTrigger = ""
                stControlNumber(4) = 0
                TxMsg(stControlNumber)
                DelayTime(50)
            End If
        ElseIf inIndex1 = inKen Or inIndex1 = inElecraft Then
            inExpectedRx = 38
            SerialPort.StartTrigger = "IF"
            stEndTrigger = ";"
            TxMsg(stgetstate)
            stRxType = "FREQ"
            Wait4Rx()
            ' Pumps messages while tmrTimeout stays enabled, so the form stays responsive until
            ' the wait started by Wait4Rx ends.
            Do While tmrTimeout.Enabled
                Application.DoEvents()
            Loop
            ' The model query goes out only after the state wait ends, so the "IF" and "ID"
            ' replies are framed one at a time, each with its own trigger and length.
            inExpectedRx = 6
            SerialPort.StartTrigger = "ID"
            stEndTrigger = ";"
            TxMsg(stgetmodel)
        ElseIf inIndex1 = inIcom Then
            inExpectedRx = 7
            ' Icom replies are framed from FE FE to FD.
            SerialPort.StartTrigger = Chr(&HFE) & Chr(&HFE)
            stEndTrigger = Chr(&HFD)
            TxMsg(stCmd)
        End If
        ' Yaesu sends no model request, so only the others await a model reply here.
        If inIndex1 = inIcom Or inIndex1 = inKen Or inIndex1 = inElecraft Then
            stRxType = "MODEL"
            Wait4Rx()
            Do While tmrTimeout.Enabled
                Application.DoEvents()
            Loop
        End If
        boInitRadioBusy = False
    End Sub

    Private Sub mnuOpenList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpenList.Click
        OpenListFile(True)
    End Sub

End Class
