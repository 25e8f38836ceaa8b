Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    Private Sub InitializeComponentPart3()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CTR))
        Me.txtLogEditNotes.Size = New System.Drawing.Size(201, 33)
        Me.txtLogEditNotes.TabIndex = 232
        Me.txtLogEditNotes.Text = ""
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label7.Location = New System.Drawing.Point(-12, 61)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(43, 16)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Notes"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label21.Location = New System.Drawing.Point(-12, 27)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(43, 16)
        Me.Label21.TabIndex = 13
        Me.Label21.Text = "QTH:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.tabLogEditQSO.Controls.Add(Me.txtLogEditFreq)
        Me.tabLogEditQSO.Controls.Add(Me.txtLogEditPwr)
        Me.tabLogEditQSO.Controls.Add(Me.chkQSLR)
        Me.tabLogEditQSO.Controls.Add(Me.chkQSLS)
        Me.tabLogEditQSO.Controls.Add(Me.txtLogEditOper)
        Me.tabLogEditQSO.Controls.Add(Me.Label13)
        Me.tabLogEditQSO.Controls.Add(Me.txtLogEditRSTR)
        Me.tabLogEditQSO.Controls.Add(Me.TxtLogEditRSTS)
        Me.tabLogEditQSO.Controls.Add(Me.Label9)
        Me.tabLogEditQSO.Controls.Add(Me.Label16)
        Me.tabLogEditQSO.Controls.Add(Me.btnLogEditNow)
        Me.tabLogEditQSO.Controls.Add(Me.txtLogEditDate)
        Me.tabLogEditQSO.Controls.Add(Me.Label19)
        Me.tabLogEditQSO.Controls.Add(Me.cboLogEditMode)
        Me.tabLogEditQSO.Controls.Add(Me.txtLogEditCall)
        Me.tabLogEditQSO.Controls.Add(Me.Label8)
        Me.tabLogEditQSO.Controls.Add(Me.Label11)
        Me.tabLogEditQSO.Controls.Add(Me.Label14)
        Me.tabLogEditQSO.Controls.Add(Me.Label15)
        Me.tabLogEditQSO.Controls.Add(Me.Label22)
        Me.tabLogEditQSO.Controls.Add(Me.btnLogCallLookup)
        Me.tabLogEditQSO.Controls.Add(Me.btnLogEditUpdate)
        Me.tabLogEditQSO.Controls.Add(Me.Label18)
        Me.tabLogEditQSO.Controls.Add(Me.cboLogEditBand)
        Me.tabLogEditQSO.Location = New System.Drawing.Point(4, 22)
        Me.tabLogEditQSO.Name = "tabLogEditQSO"
        Me.tabLogEditQSO.Size = New System.Drawing.Size(243, 131)
        Me.tabLogEditQSO.TabIndex = 0
        Me.tabLogEditQSO.Text = "QSO"
        Me.txtLogEditFreq.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtLogEditFreq.Location = New System.Drawing.Point(35, 47)
        Me.txtLogEditFreq.MaxLength = 12
        Me.txtLogEditFreq.Multiline = True
        Me.txtLogEditFreq.Name = "txtLogEditFreq"
        Me.txtLogEditFreq.Size = New System.Drawing.Size(79, 17)
        Me.txtLogEditFreq.TabIndex = 204
        Me.txtLogEditFreq.Text = ""
        Me.txtLogEditPwr.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtLogEditPwr.Location = New System.Drawing.Point(35, 81)
        Me.txtLogEditPwr.MaxLength = 0
        Me.txtLogEditPwr.Multiline = True
        Me.txtLogEditPwr.Name = "txtLogEditPwr"
        Me.txtLogEditPwr.Size = New System.Drawing.Size(79, 17)
        Me.txtLogEditPwr.TabIndex = 208
        Me.txtLogEditPwr.Text = ""
        Me.txtLogEditPwr.WordWrap = False
        Me.chkQSLR.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkQSLR.Location = New System.Drawing.Point(186, 109)
        Me.chkQSLR.Name = "chkQSLR"
        Me.chkQSLR.Size = New System.Drawing.Size(57, 16)
        Me.chkQSLR.TabIndex = 213
        Me.chkQSLR.Text = "QSL-R"
        Me.chkQSLS.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkQSLS.Location = New System.Drawing.Point(135, 109)
        Me.chkQSLS.Name = "chkQSLS"
        Me.chkQSLS.Size = New System.Drawing.Size(62, 16)
        Me.chkQSLS.TabIndex = 212
        Me.chkQSLS.Text = "QSL-S"
        Me.txtLogEditOper.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtLogEditOper.Location = New System.Drawing.Point(35, 98)
        Me.txtLogEditOper.MaxLength = 0
        Me.txtLogEditOper.Multiline = True
        Me.txtLogEditOper.Name = "txtLogEditOper"
        Me.txtLogEditOper.Size = New System.Drawing.Size(79, 17)
        Me.txtLogEditOper.TabIndex = 209
        Me.txtLogEditOper.Text = ""
        Me.txtLogEditOper.WordWrap = False
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label13.Location = New System.Drawing.Point(-7, 98)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(43, 17)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "Oper"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.txtLogEditRSTR.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtLogEditRSTR.Location = New System.Drawing.Point(179, 81)
        Me.txtLogEditRSTR.MaxLength = 0
        Me.txtLogEditRSTR.Multiline = True
        Me.txtLogEditRSTR.Name = "txtLogEditRSTR"
        Me.txtLogEditRSTR.Size = New System.Drawing.Size(57, 17)
        Me.txtLogEditRSTR.TabIndex = 211
        Me.txtLogEditRSTR.Text = ""
        Me.txtLogEditRSTR.WordWrap = False
        Me.TxtLogEditRSTS.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.TxtLogEditRSTS.Location = New System.Drawing.Point(179, 64)
        Me.TxtLogEditRSTS.MaxLength = 0
        Me.TxtLogEditRSTS.Multiline = True
        Me.TxtLogEditRSTS.Name = "TxtLogEditRSTS"
        Me.TxtLogEditRSTS.Size = New System.Drawing.Size(57, 17)
        Me.TxtLogEditRSTS.TabIndex = 210
        Me.TxtLogEditRSTS.Text = ""
        Me.TxtLogEditRSTS.WordWrap = False
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label9.Location = New System.Drawing.Point(-8, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(43, 17)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Band"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label16.Location = New System.Drawing.Point(-8, 13)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(43, 17)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "Dt/Tm"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.btnLogEditNow.BackColor = System.Drawing.Color.Yellow
        Me.btnLogEditNow.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLogEditNow.Location = New System.Drawing.Point(221, 12)
        Me.btnLogEditNow.Name = "btnLogEditNow"
        Me.btnLogEditNow.Size = New System.Drawing.Size(15, 20)
        Me.btnLogEditNow.TabIndex = 201
        Me.btnLogEditNow.Text = "*"
        Me.txtLogEditDate.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtLogEditDate.Location = New System.Drawing.Point(35, 13)
        Me.txtLogEditDate.MaxLength = 0
        Me.txtLogEditDate.Multiline = True
        Me.txtLogEditDate.Name = "txtLogEditDate"
        Me.txtLogEditDate.Size = New System.Drawing.Size(184, 17)
        Me.txtLogEditDate.TabIndex = 200
        Me.txtLogEditDate.Text = ""
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label19.Location = New System.Drawing.Point(141, 81)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(39, 17)
        Me.Label19.TabIndex = 34
        Me.Label19.Text = "RST-R"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cboLogEditMode.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboLogEditMode.Items.AddRange(New Object() {"SSB", "CW", "AM", "FM", "RTTY", "Tor", "Clo", "Pac", "Pkt", "ATV", "SSTV"})
        Me.cboLogEditMode.Location = New System.Drawing.Point(179, 45)
        Me.cboLogEditMode.Name = "cboLogEditMode"
        Me.cboLogEditMode.Size = New System.Drawing.Size(57, 21)
        Me.cboLogEditMode.TabIndex = 206
        Me.txtLogEditCall.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtLogEditCall.Location = New System.Drawing.Point(35, 30)
        Me.txtLogEditCall.MaxLength = 0
        Me.txtLogEditCall.Multiline = True
        Me.txtLogEditCall.Name = "txtLogEditCall"
        Me.txtLogEditCall.Size = New System.Drawing.Size(79, 17)
        Me.txtLogEditCall.TabIndex = 202
        Me.txtLogEditCall.Text = ""
        Me.txtLogEditCall.WordWrap = False
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label8.Location = New System.Drawing.Point(-7, 81)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 17)
        Me.Label8.TabIndex = 39
        Me.Label8.Text = "TxPwr"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label11.Location = New System.Drawing.Point(141, 64)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(39, 17)
        Me.Label11.TabIndex = 40
        Me.Label11.Text = "RST-S"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label14.Location = New System.Drawing.Point(-9, 47)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(44, 17)
        Me.Label14.TabIndex = 41
        Me.Label14.Text = "Freq"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label15.Location = New System.Drawing.Point(-8, 30)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(43, 17)
        Me.Label15.TabIndex = 42
        Me.Label15.Text = "Call"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label22.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label22.Location = New System.Drawing.Point(132, 30)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(88, 16)
        Me.Label22.TabIndex = 43
        Me.Label22.Text = "Click * to update"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.btnLogCallLookup.BackColor = System.Drawing.Color.Yellow
        Me.btnLogCallLookup.Enabled = False
        Me.btnLogCallLookup.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLogCallLookup.Location = New System.Drawing.Point(114, 28)
        Me.btnLogCallLookup.Name = "btnLogCallLookup"
        Me.btnLogCallLookup.Size = New System.Drawing.Size(15, 20)
        Me.btnLogCallLookup.TabIndex = 203
        Me.btnLogCallLookup.Text = "*"
        Me.btnLogEditUpdate.BackColor = System.Drawing.Color.Yellow
        Me.btnLogEditUpdate.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLogEditUpdate.Location = New System.Drawing.Point(114, 45)
        Me.btnLogEditUpdate.Name = "btnLogEditUpdate"
        Me.btnLogEditUpdate.Size = New System.Drawing.Size(15, 20)
        Me.btnLogEditUpdate.TabIndex = 205
        Me.btnLogEditUpdate.Text = "*"
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label18.Location = New System.Drawing.Point(141, 47)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(39, 17)
        Me.Label18.TabIndex = 46
        Me.Label18.Text = "Mode"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cboLogEditBand.Items.AddRange(New Object() {"Gen1", "Gen2", "Gen3", "AM", "160 m", "80 m", "60 m", "40 m", "30 m", "20 m", "17 m", "15 m", "12 m", "10 m", "6 m", "2 m", "1.2 m", "70 cm", "33 cm", "WBFM", "VHF1", "VHF2", "VHF3", "200", "300", "400", "500", "600", "700", "800", "900", "1000", "1100", "1200"})
        Me.cboLogEditBand.Location = New System.Drawing.Point(35, 62)
        Me.cboLogEditBand.Name = "cboLogEditBand"
        Me.cboLogEditBand.Size = New System.Drawing.Size(79, 20)
        Me.cboLogEditBand.TabIndex = 207
        Me.btnLogEditDelete.BackColor = System.Drawing.Color.LightGray
        Me.btnLogEditDelete.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLogEditDelete.Location = New System.Drawing.Point(256, 31)
        Me.btnLogEditDelete.Name = "btnLogEditDelete"
        Me.btnLogEditDelete.Size = New System.Drawing.Size(45, 22)
        Me.btnLogEditDelete.TabIndex = 214
        Me.btnLogEditDelete.Text = "Delete"
        Me.btnLogEditOK.BackColor = System.Drawing.Color.LightGray
        Me.btnLogEditOK.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLogEditOK.Location = New System.Drawing.Point(256, 95)
        Me.btnLogEditOK.Name = "btnLogEditOK"
        Me.btnLogEditOK.Size = New System.Drawing.Size(45, 22)
        Me.btnLogEditOK.TabIndex = 215
        Me.btnLogEditOK.Text = "OK"
        Me.btnLogEditCancel.BackColor = System.Drawing.Color.LightGray
        Me.btnLogEditCancel.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLogEditCancel.Location = New System.Drawing.Point(256, 128)
        Me.btnLogEditCancel.Name = "btnLogEditCancel"
        Me.btnLogEditCancel.Size = New System.Drawing.Size(45, 22)
        Me.btnLogEditCancel.TabIndex = 216
        Me.btnLogEditCancel.Text = "Cancel"
        Me.txtLogEditReturn.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtLogEditReturn.Location = New System.Drawing.Point(-28, 153)
        Me.txtLogEditReturn.Name = "txtLogEditReturn"
        Me.txtLogEditReturn.TabIndex = 30
        Me.txtLogEditReturn.Text = "return type"
        Me.txtLogEditReturn.Visible = False
        Me.pnlKeyPad.Controls.Add(Me.btn0)
        Me.pnlKeyPad.Controls.Add(Me.btn3)
        Me.pnlKeyPad.Controls.Add(Me.btn2)
        Me.pnlKeyPad.Controls.Add(Me.btnClr)
        Me.pnlKeyPad.Controls.Add(Me.btn6)
        Me.pnlKeyPad.Controls.Add(Me.btn5)
        Me.pnlKeyPad.Controls.Add(Me.btnBack)
        Me.pnlKeyPad.Controls.Add(Me.btn9)
        Me.pnlKeyPad.Controls.Add(Me.btn8)
        Me.pnlKeyPad.Controls.Add(Me.btnEsc)
        Me.pnlKeyPad.Controls.Add(Me.btn1)
        Me.pnlKeyPad.Controls.Add(Me.btn4)
        Me.pnlKeyPad.Controls.Add(Me.btn7)
        Me.pnlKeyPad.Controls.Add(Me.btnOK)
        Me.pnlKeyPad.Controls.Add(Me.btnMinus)
        Me.pnlKeyPad.Controls.Add(Me.btnPlus)
        Me.pnlKeyPad.Controls.Add(Me.txtFreqInput)
        Me.pnlKeyPad.Controls.Add(Me.btnDot)
        Me.pnlKeyPad.Controls.Add(Me.lblKeyPad)
        Me.pnlKeyPad.Controls.Add(Me.txtKeyPadReturnType)
        Me.pnlKeyPad.Location = New System.Drawing.Point(534, 352)
        Me.pnlKeyPad.Name = "pnlKeyPad"
        Me.pnlKeyPad.Size = New System.Drawing.Size(200, 164)
        Me.pnlKeyPad.TabIndex = 32
        Me.pnlKeyPad.Visible = False
        Me.btn0.BackColor = System.Drawing.Color.Khaki
        Me.btn0.Location = New System.Drawing.Point(50, 136)
        Me.btn0.Name = "btn0"
        Me.btn0.Size = New System.Drawing.Size(50, 27)
        Me.btn0.TabIndex = 3
        Me.btn0.Text = "0"
        Me.btn3.BackColor = System.Drawing.Color.Khaki
        Me.btn3.Location = New System.Drawing.Point(100, 109)
        Me.btn3.Name = "btn3"
        Me.btn3.Size = New System.Drawing.Size(50, 27)
        Me.btn3.TabIndex = 4
        Me.btn3.Text = "3"
        Me.btn2.BackColor = System.Drawing.Color.Khaki
        Me.btn2.Location = New System.Drawing.Point(50, 109)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(50, 27)
        Me.btn2.TabIndex = 5
        Me.btn2.Text = "2"
        Me.btnClr.BackColor = System.Drawing.Color.Khaki
        Me.btnClr.Location = New System.Drawing.Point(150, 82)
        Me.btnClr.Name = "btnClr"
        Me.btnClr.Size = New System.Drawing.Size(50, 27)
        Me.btnClr.TabIndex = 6
        Me.btnClr.Text = "Clr"
        Me.btn6.BackColor = System.Drawing.Color.Khaki
        Me.btn6.Location = New System.Drawing.Point(100, 82)
        Me.btn6.Name = "btn6"
        Me.btn6.Size = New System.Drawing.Size(50, 27)
        Me.btn6.TabIndex = 7
        Me.btn6.Text = "6"
        Me.btn5.BackColor = System.Drawing.Color.Khaki
        Me.btn5.Location = New System.Drawing.Point(50, 82)
        Me.btn5.Name = "btn5"
        Me.btn5.Size = New System.Drawing.Size(50, 27)
        Me.btn5.TabIndex = 8
        Me.btn5.Text = "5"
        Me.btnBack.BackColor = System.Drawing.Color.Khaki
        Me.btnBack.Location = New System.Drawing.Point(150, 55)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(50, 27)
        Me.btnBack.TabIndex = 9
        Me.btnBack.Text = "<-"
        Me.btn9.BackColor = System.Drawing.Color.Khaki
        Me.btn9.Location = New System.Drawing.Point(100, 55)
        Me.btn9.Name = "btn9"
        Me.btn9.Size = New System.Drawing.Size(50, 27)
        Me.btn9.TabIndex = 10
        Me.btn9.Text = "9"
        Me.btn8.BackColor = System.Drawing.Color.Khaki
        Me.btn8.Location = New System.Drawing.Point(50, 55)
        Me.btn8.Name = "btn8"
        Me.btn8.Size = New System.Drawing.Size(50, 27)
        Me.btn8.TabIndex = 11
        Me.btn8.Text = "8"
        Me.btnEsc.BackColor = System.Drawing.Color.Khaki
        Me.btnEsc.Location = New System.Drawing.Point(0, 136)
        Me.btnEsc.Name = "btnEsc"
        Me.btnEsc.Size = New System.Drawing.Size(50, 27)
        Me.btnEsc.TabIndex = 12
        Me.btnEsc.Text = "Esc"
        Me.btn1.BackColor = System.Drawing.Color.Khaki
        Me.btn1.Location = New System.Drawing.Point(0, 109)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(50, 27)
        Me.btn1.TabIndex = 13
        Me.btn1.Text = "1"
        Me.btn4.BackColor = System.Drawing.Color.Khaki
        Me.btn4.Location = New System.Drawing.Point(0, 82)
        Me.btn4.Name = "btn4"
        Me.btn4.Size = New System.Drawing.Size(50, 27)
        Me.btn4.TabIndex = 14
        Me.btn4.Text = "4"
        Me.btn7.BackColor = System.Drawing.Color.Khaki
        Me.btn7.Location = New System.Drawing.Point(0, 55)
        Me.btn7.Name = "btn7"
        Me.btn7.Size = New System.Drawing.Size(50, 27)
        Me.btn7.TabIndex = 15
        Me.btn7.Text = "7"
        Me.btnOK.BackColor = System.Drawing.Color.Khaki
        Me.btnOK.Location = New System.Drawing.Point(150, 109)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(50, 54)
        Me.btnOK.TabIndex = 16
        Me.btnOK.Text = "OK"
        Me.btnMinus.BackColor = System.Drawing.Color.Khaki
        Me.btnMinus.Location = New System.Drawing.Point(175, 109)
        Me.btnMinus.Name = "btnMinus"
        Me.btnMinus.Size = New System.Drawing.Size(25, 27)
        Me.btnMinus.TabIndex = 17
        Me.btnMinus.Text = "-"
        Me.btnPlus.BackColor = System.Drawing.Color.Khaki
        Me.btnPlus.Location = New System.Drawing.Point(150, 109)
        Me.btnPlus.Name = "btnPlus"
        Me.btnPlus.Size = New System.Drawing.Size(25, 27)
        Me.btnPlus.TabIndex = 18
        Me.btnPlus.Text = "+"
        Me.txtFreqInput.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtFreqInput.Font = New System.Drawing.Font("Tahoma", 20.25!)
        Me.txtFreqInput.ForeColor = System.Drawing.Color.Red
        Me.txtFreqInput.Location = New System.Drawing.Point(0, 18)
        Me.txtFreqInput.MaxLength = 0
        Me.txtFreqInput.Name = "txtFreqInput"
        Me.txtFreqInput.Size = New System.Drawing.Size(200, 40)
        Me.txtFreqInput.TabIndex = 19
        Me.txtFreqInput.Text = "0000.000.000"
        Me.txtFreqInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.btnDot.BackColor = System.Drawing.Color.Khaki
        Me.btnDot.Location = New System.Drawing.Point(100, 136)
        Me.btnDot.Name = "btnDot"
        Me.btnDot.Size = New System.Drawing.Size(50, 27)
        Me.btnDot.TabIndex = 2
        Me.btnDot.Text = "."
        Me.lblKeyPad.BackColor = System.Drawing.Color.LightBlue
        Me.lblKeyPad.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblKeyPad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKeyPad.Location = New System.Drawing.Point(0, 1)
        Me.lblKeyPad.Name = "lblKeyPad"
        Me.lblKeyPad.Size = New System.Drawing.Size(200, 23)
        Me.lblKeyPad.TabIndex = 0
        Me.lblKeyPad.Text = "Keypad Label"
        Me.lblKeyPad.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.txtKeyPadReturnType.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtKeyPadReturnType.Location = New System.Drawing.Point(5, 184)
        Me.txtKeyPadReturnType.Name = "txtKeyPadReturnType"
        Me.txtKeyPadReturnType.TabIndex = 1
        Me.txtKeyPadReturnType.Text = "return type"
        Me.txtKeyPadReturnType.Visible = False
        Me.tabCtrl.ContextMenu = Me.mnuListOp
        Me.tabCtrl.Controls.Add(Me.tabControl)
        Me.tabCtrl.Controls.Add(Me.tabKey)
        Me.tabCtrl.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.tabCtrl.Location = New System.Drawing.Point(0, 2)
        Me.tabCtrl.Name = "tabCtrl"
        Me.tabCtrl.SelectedIndex = 0
        Me.tabCtrl.Size = New System.Drawing.Size(510, 177)
        Me.tabCtrl.TabIndex = 31
        Me.tabCtrl.TabStop = False
        Me.tabControl.Controls.Add(Me.pnlScope)
        Me.tabControl.Controls.Add(Me.Panel1)
        Me.tabControl.Controls.Add(Me.pnlScanRange)
        Me.tabControl.Location = New System.Drawing.Point(4, 22)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.Size = New System.Drawing.Size(502, 151)
        Me.tabControl.TabIndex = 0
        Me.tabControl.Text = "Ctrl"
        Me.pnlScope.Controls.Add(Me.btnScopeHold)
        Me.pnlScope.Controls.Add(Me.btnZoom)
        Me.pnlScope.Controls.Add(Me.picScope)
        Me.pnlScope.Location = New System.Drawing.Point(517, 77)
        Me.pnlScope.Name = "pnlScope"
        Me.pnlScope.Size = New System.Drawing.Size(248, 64)
        Me.pnlScope.TabIndex = 42
        Me.btnScopeHold.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnScopeHold.Location = New System.Drawing.Point(228, 0)
        Me.btnScopeHold.Name = "btnScopeHold"
        Me.btnScopeHold.Size = New System.Drawing.Size(20, 32)
        Me.btnScopeHold.TabIndex = 0
        Me.btnScopeHold.Text = "-"
        Me.btnZoom.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnZoom.Location = New System.Drawing.Point(228, 32)
        Me.btnZoom.Name = "btnZoom"
        Me.btnZoom.Size = New System.Drawing.Size(20, 32)
        Me.btnZoom.TabIndex = 1
        Me.btnZoom.Text = "*"
        Me.picScope.Image = CType(resources.GetObject("picScope.Image"), System.Drawing.Image)
        Me.picScope.Location = New System.Drawing.Point(0, 0)
        Me.picScope.Name = "picScope"
        Me.picScope.Size = New System.Drawing.Size(240, 64)
        Me.picScope.TabIndex = 2
        Me.picScope.TabStop = False
        Me.Panel1.BackColor = System.Drawing.Color.LightGray
        Me.Panel1.Controls.Add(Me.txtFreqScroll)
        Me.Panel1.Controls.Add(Me.btnBtnBar)
        Me.Panel1.Controls.Add(Me.txtTxOffset)
        Me.Panel1.Controls.Add(Me.lblTxOffset)
        Me.Panel1.Controls.Add(Me.lblNarrow)
        Me.Panel1.Controls.Add(Me.chkVFOMode)
        Me.Panel1.Controls.Add(Me.cboVFOMode)
        Me.Panel1.Controls.Add(Me.btnPTT)
        Me.Panel1.Controls.Add(Me.btnCtrlScan)
        Me.Panel1.Controls.Add(Me.cboSliderRes)
        Me.Panel1.Controls.Add(Me.cboHistory)
        Me.Panel1.Controls.Add(Me.cboScanType)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.chkUseCBOMode)
        Me.Panel1.Controls.Add(Me.lblMem)
        Me.Panel1.Controls.Add(Me.vsc1m)
        Me.Panel1.Controls.Add(Me.cboRadio)
        Me.Panel1.Controls.Add(Me.cboModel)
        Me.Panel1.Controls.Add(Me.cboMode)
        Me.Panel1.Controls.Add(Me.cboBand)
        Me.Panel1.Controls.Add(Me.lblName)
        Me.Panel1.Controls.Add(Me.txtFreq)
        Me.Panel1.Controls.Add(Me.vsc100k)
        Me.Panel1.Controls.Add(Me.vsc10k)
        Me.Panel1.Controls.Add(Me.vsc1000)
        Me.Panel1.Controls.Add(Me.vsc100)
        Me.Panel1.Controls.Add(Me.vsc10)
        Me.Panel1.Controls.Add(Me.vscMem)
        Me.Panel1.Controls.Add(Me.vscBand)
        Me.Panel1.Controls.Add(Me.btnLock)
        Me.Panel1.Controls.Add(Me.btnCtrlEdit)
        Me.Panel1.Controls.Add(Me.chkBandSpread)
        Me.Panel1.Controls.Add(Me.btnCtrlLog)
        Me.Panel1.Controls.Add(Me.btnPlayWav)
        Me.Panel1.Controls.Add(Me.btnCtrlSave)
        Me.Panel1.Controls.Add(Me.btnSplit)
        Me.Panel1.Controls.Add(Me.btnAB)
        Me.Panel1.Controls.Add(Me.btnVFO)
        Me.Panel1.Controls.Add(Me.hscCoarse)
        Me.Panel1.Controls.Add(Me.prgSMtr)
        Me.Panel1.Controls.Add(Me.lblSMtr)
        Me.Panel1.Controls.Add(Me.cboTone)
        Me.Panel1.Controls.Add(Me.cboDCS)
        Me.Panel1.Controls.Add(Me.cboToneType)
        Me.Panel1.Controls.Add(Me.lblNotes)
        Me.Panel1.Controls.Add(Me.ComboBox3)
        Me.Panel1.Controls.Add(Me.btnShowDX)
        Me.Panel1.Controls.Add(Me.btnShowList)
        Me.Panel1.Controls.Add(Me.btnShowLog)
        Me.Panel1.Controls.Add(Me.picBtnBar)
        Me.Panel1.Location = New System.Drawing.Point(-16, -15)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(519, 266)
        Me.Panel1.TabIndex = 40
        Me.txtFreqScroll.AutoSize = False
        Me.txtFreqScroll.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtFreqScroll.Font = New System.Drawing.Font("Tahoma", 20.25!)
        Me.txtFreqScroll.ForeColor = System.Drawing.Color.Red
        Me.txtFreqScroll.Location = New System.Drawing.Point(316, 65)
        Me.txtFreqScroll.MaxLength = 12
        Me.txtFreqScroll.Multiline = True
        Me.txtFreqScroll.Name = "txtFreqScroll"
        Me.txtFreqScroll.Size = New System.Drawing.Size(200, 37)
        Me.txtFreqScroll.TabIndex = 9
        Me.txtFreqScroll.Text = ""
        Me.txtFreqScroll.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtFreqScroll.Visible = False
        Me.btnBtnBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnBtnBar.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnBtnBar.ForeColor = System.Drawing.Color.Blue
        Me.btnBtnBar.Location = New System.Drawing.Point(238, 134)
        Me.btnBtnBar.Name = "btnBtnBar"
        Me.btnBtnBar.Size = New System.Drawing.Size(13, 25)
        Me.btnBtnBar.TabIndex = 71
        Me.btnBtnBar.Text = "V"
        Me.btnBtnBar.Visible = False
        Me.txtTxOffset.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtTxOffset.Location = New System.Drawing.Point(307, 93)
        Me.txtTxOffset.Name = "txtTxOffset"
        Me.txtTxOffset.Size = New System.Drawing.Size(48, 21)
        Me.txtTxOffset.TabIndex = 68
        Me.txtTxOffset.Text = ""
        Me.txtTxOffset.Visible = False
        Me.lblTxOffset.Font = New System.Drawing.Font("Arial Narrow", 8.25!)
        Me.lblTxOffset.Location = New System.Drawing.Point(359, 98)
        Me.lblTxOffset.Name = "lblTxOffset"
        Me.lblTxOffset.Size = New System.Drawing.Size(25, 15)
        Me.lblTxOffset.TabIndex = 69
        Me.lblTxOffset.Text = "MHz"
        Me.lblTxOffset.Visible = False
        Me.lblNarrow.BackColor = System.Drawing.Color.White
        Me.lblNarrow.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblNarrow.Location = New System.Drawing.Point(303, 50)
        Me.lblNarrow.Name = "lblNarrow"
        Me.lblNarrow.Size = New System.Drawing.Size(9, 14)
        Me.lblNarrow.TabIndex = 65
        Me.lblNarrow.Text = "N"
        Me.lblNarrow.Visible = False
        Me.chkVFOMode.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkVFOMode.Location = New System.Drawing.Point(146, 49)
        Me.chkVFOMode.Name = "chkVFOMode"
        Me.chkVFOMode.Size = New System.Drawing.Size(12, 14)
        Me.chkVFOMode.TabIndex = 62
        Me.chkVFOMode.Visible = False
        Me.cboVFOMode.Items.AddRange(New Object() {"Main", "S-Rx", "S-Tx"})
        Me.cboVFOMode.Location = New System.Drawing.Point(100, 45)
        Me.cboVFOMode.Name = "cboVFOMode"
        Me.cboVFOMode.Size = New System.Drawing.Size(75, 21)
        Me.cboVFOMode.TabIndex = 63
        Me.cboVFOMode.Visible = False
        Me.btnPTT.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnPTT.Location = New System.Drawing.Point(307, 113)
        Me.btnPTT.Name = "btnPTT"
        Me.btnPTT.Size = New System.Drawing.Size(135, 21)
        Me.btnPTT.TabIndex = 59
        Me.btnPTT.Text = "PTT"
        Me.btnCtrlScan.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnCtrlScan.Location = New System.Drawing.Point(435, 24)
        Me.btnCtrlScan.Name = "btnCtrlScan"
        Me.btnCtrlScan.Size = New System.Drawing.Size(76, 23)
        Me.btnCtrlScan.TabIndex = 10
        Me.btnCtrlScan.Text = "Scan"
        Me.cboSliderRes.Items.AddRange(New Object() {"10 Hz", "100 Hz", "1 kHz", "2 kHz", "5 kHz", "6.25 kHz", "8.33 kHz", "9 kHz", "10 kHz", "12.5 kHz", "15 kHz", "20 kHz", "25 kHz", "30 kHz", "50 kHz", "100 kHz", "200 kHz", "500 kHz", "1 MHz"})
        Me.cboSliderRes.Location = New System.Drawing.Point(434, 46)
        Me.cboSliderRes.Name = "cboSliderRes"
        Me.cboSliderRes.Size = New System.Drawing.Size(77, 21)
        Me.cboSliderRes.TabIndex = 15
        Me.cboHistory.Items.AddRange(New Object() {""})
        Me.cboHistory.Location = New System.Drawing.Point(345, 46)
        Me.cboHistory.Name = "cboHistory"
        Me.cboHistory.Size = New System.Drawing.Size(91, 21)
        Me.cboHistory.TabIndex = 13
        Me.cboHistory.Visible = False
    End Sub

#End Region

End Class
