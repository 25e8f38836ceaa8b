Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Private Sub InitializeComponentPart4()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CTR))
        Me.cboScanType.Items.AddRange(New Object() {"Band", "Range", "  Edit", "History", "List", "  Priority", "DX Clstr", "Beacon", "Scope"})
        Me.cboScanType.Location = New System.Drawing.Point(345, 25)
        Me.cboScanType.Name = "cboScanType"
        Me.cboScanType.Size = New System.Drawing.Size(91, 21)
        Me.cboScanType.TabIndex = 14
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(255, 1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(3, 157)
        Me.GroupBox1.TabIndex = 54
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "gbxDividerLine1"
        '
        'chkUseCBOMode
        '
        Me.chkUseCBOMode.BackColor = System.Drawing.Color.White
        Me.chkUseCBOMode.Checked = True
        Me.chkUseCBOMode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseCBOMode.Location = New System.Drawing.Point(313, 50)
        Me.chkUseCBOMode.Name = "chkUseCBOMode"
        Me.chkUseCBOMode.Size = New System.Drawing.Size(14, 13)
        Me.chkUseCBOMode.TabIndex = 12
        '
        'lblMem
        '
        Me.lblMem.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblMem.Location = New System.Drawing.Point(214, 13)
        Me.lblMem.Name = "lblMem"
        Me.lblMem.Size = New System.Drawing.Size(40, 13)
        Me.lblMem.TabIndex = 24
        Me.lblMem.Text = "M#"
        Me.lblMem.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblMem.Visible = False
        '
        'vsc1m
        '
        Me.vsc1m.BackColor = System.Drawing.Color.White
        Me.vsc1m.LargeChange = 1
        Me.vsc1m.Location = New System.Drawing.Point(96, 132)
        Me.vsc1m.Maximum = 1
        Me.vsc1m.Minimum = -1
        Me.vsc1m.Name = "vsc1m"
        Me.vsc1m.Size = New System.Drawing.Size(16, 30)
        Me.vsc1m.TabIndex = 14
        '
        'cboRadio
        '
        Me.cboRadio.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboRadio.Items.AddRange(New Object() {"Elecraft", "Icom", "Kenwood", "Yaesu"})
        Me.cboRadio.Location = New System.Drawing.Point(441, 135)
        Me.cboRadio.Name = "cboRadio"
        Me.cboRadio.Size = New System.Drawing.Size(70, 21)
        Me.cboRadio.TabIndex = 23
        '
        'cboModel
        '
        Me.cboModel.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboModel.Items.AddRange(New Object() {"FT-100", "FT-8oo", "FT-1000"})
        Me.cboModel.Location = New System.Drawing.Point(441, 114)
        Me.cboModel.Name = "cboModel"
        Me.cboModel.Size = New System.Drawing.Size(70, 21)
        Me.cboModel.TabIndex = 22
        '
        'cboMode
        '
        Me.cboMode.Items.AddRange(New Object() {"LSB", "USB", "CW", "CWr", "AM", "FM", "Dig", "Pkt"})
        Me.cboMode.Location = New System.Drawing.Point(261, 46)
        Me.cboMode.Name = "cboMode"
        Me.cboMode.Size = New System.Drawing.Size(86, 21)
        Me.cboMode.TabIndex = 11
        '
        'cboBand
        '
        Me.cboBand.Items.AddRange(New Object() {"Gen1", "Gen2", "Gen3", "AM", "160 m", "80 m", "60 m", "40 m", "30 m", "20 m", "17 m", "15 m", "12 m", "10 m", "6 m", "2 m", "1.2 m", "70 cm", "33 cm", "WBFM", "VHF1", "VHF2", "VHF3", "200", "300", "400", "500", "600", "700", "800", "900", "1000", "1100", "1200"})
        Me.cboBand.Location = New System.Drawing.Point(261, 25)
        Me.cboBand.Name = "cboBand"
        Me.cboBand.Size = New System.Drawing.Size(86, 21)
        Me.cboBand.TabIndex = 9
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Tahoma", 14.25!)
        Me.lblName.Location = New System.Drawing.Point(15, 16)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(201, 23)
        Me.lblName.TabIndex = 8
        Me.lblName.Text = "CTR-PC"
        '
        'txtFreq
        '
        Me.txtFreq.AutoSize = False
        Me.txtFreq.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtFreq.Font = New System.Drawing.Font("Tahoma", 20.25!)
        Me.txtFreq.ForeColor = System.Drawing.Color.Black
        Me.txtFreq.Location = New System.Drawing.Point(35, 75)
        Me.txtFreq.MaxLength = 12
        Me.txtFreq.Multiline = True
        Me.txtFreq.Name = "txtFreq"
        Me.txtFreq.ReadOnly = True
        Me.txtFreq.Size = New System.Drawing.Size(200, 37)
        Me.txtFreq.TabIndex = 6
        Me.txtFreq.TabStop = False
        Me.txtFreq.Text = "5.000.000"
        Me.txtFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'vsc100k
        '
        Me.vsc100k.BackColor = System.Drawing.Color.White
        Me.vsc100k.LargeChange = 1
        Me.vsc100k.Location = New System.Drawing.Point(118, 132)
        Me.vsc100k.Maximum = 1
        Me.vsc100k.Minimum = -1
        Me.vsc100k.Name = "vsc100k"
        Me.vsc100k.Size = New System.Drawing.Size(16, 30)
        Me.vsc100k.TabIndex = 15
        '
        'vsc10k
        '
        Me.vsc10k.BackColor = System.Drawing.Color.White
        Me.vsc10k.LargeChange = 1
        Me.vsc10k.Location = New System.Drawing.Point(134, 132)
        Me.vsc10k.Maximum = 1
        Me.vsc10k.Minimum = -1
        Me.vsc10k.Name = "vsc10k"
        Me.vsc10k.Size = New System.Drawing.Size(16, 30)
        Me.vsc10k.TabIndex = 16
        '
        'vsc1000
        '
        Me.vsc1000.BackColor = System.Drawing.Color.White
        Me.vsc1000.LargeChange = 1
        Me.vsc1000.Location = New System.Drawing.Point(150, 132)
        Me.vsc1000.Maximum = 1
        Me.vsc1000.Minimum = -1
        Me.vsc1000.Name = "vsc1000"
        Me.vsc1000.Size = New System.Drawing.Size(16, 30)
        Me.vsc1000.TabIndex = 17
        '
        'vsc100
        '
        Me.vsc100.BackColor = System.Drawing.Color.White
        Me.vsc100.LargeChange = 1
        Me.vsc100.Location = New System.Drawing.Point(174, 132)
        Me.vsc100.Maximum = 1
        Me.vsc100.Minimum = -1
        Me.vsc100.Name = "vsc100"
        Me.vsc100.Size = New System.Drawing.Size(16, 30)
        Me.vsc100.TabIndex = 18
        '
        'vsc10
        '
        Me.vsc10.BackColor = System.Drawing.Color.White
        Me.vsc10.LargeChange = 1
        Me.vsc10.Location = New System.Drawing.Point(191, 132)
        Me.vsc10.Maximum = 1
        Me.vsc10.Minimum = -1
        Me.vsc10.Name = "vsc10"
        Me.vsc10.Size = New System.Drawing.Size(16, 30)
        Me.vsc10.TabIndex = 19
        '
        'vscMem
        '
        Me.vscMem.BackColor = System.Drawing.Color.White
        Me.vscMem.LargeChange = 1
        Me.vscMem.Location = New System.Drawing.Point(235, 75)
        Me.vscMem.Maximum = 1
        Me.vscMem.Name = "vscMem"
        Me.vscMem.Size = New System.Drawing.Size(16, 37)
        Me.vscMem.TabIndex = 7
        '
        'vscBand
        '
        Me.vscBand.BackColor = System.Drawing.Color.White
        Me.vscBand.LargeChange = 1
        Me.vscBand.Location = New System.Drawing.Point(21, 75)
        Me.vscBand.Maximum = 1
        Me.vscBand.Minimum = -1
        Me.vscBand.Name = "vscBand"
        Me.vscBand.Size = New System.Drawing.Size(16, 37)
        Me.vscBand.TabIndex = 6
        '
        'btnLock
        '
        Me.btnLock.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnLock.Location = New System.Drawing.Point(261, 113)
        Me.btnLock.Name = "btnLock"
        Me.btnLock.Size = New System.Drawing.Size(46, 21)
        Me.btnLock.TabIndex = 20
        Me.btnLock.Text = "Lock"
        '
        'btnCtrlEdit
        '
        Me.btnCtrlEdit.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnCtrlEdit.Location = New System.Drawing.Point(175, 44)
        Me.btnCtrlEdit.Name = "btnCtrlEdit"
        Me.btnCtrlEdit.Size = New System.Drawing.Size(39, 23)
        Me.btnCtrlEdit.TabIndex = 3
        Me.btnCtrlEdit.Text = "Edit"
        '
        'chkBandSpread
        '
        Me.chkBandSpread.Location = New System.Drawing.Point(238, 116)
        Me.chkBandSpread.Name = "chkBandSpread"
        Me.chkBandSpread.Size = New System.Drawing.Size(13, 14)
        Me.chkBandSpread.TabIndex = 8
        Me.chkBandSpread.TabStop = False
        '
        'btnCtrlLog
        '
        Me.btnCtrlLog.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnCtrlLog.Location = New System.Drawing.Point(213, 44)
        Me.btnCtrlLog.Name = "btnCtrlLog"
        Me.btnCtrlLog.Size = New System.Drawing.Size(39, 23)
        Me.btnCtrlLog.TabIndex = 5
        Me.btnCtrlLog.Text = "Log"
        '
        'btnPlayWav
        '
        Me.btnPlayWav.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnPlayWav.Location = New System.Drawing.Point(261, 93)
        Me.btnPlayWav.Name = "btnPlayWav"
        Me.btnPlayWav.Size = New System.Drawing.Size(46, 21)
        Me.btnPlayWav.TabIndex = 19
        Me.btnPlayWav.Text = "Play"
        '
        'btnCtrlSave
        '
        Me.btnCtrlSave.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnCtrlSave.Location = New System.Drawing.Point(175, 44)
        Me.btnCtrlSave.Name = "btnCtrlSave"
        Me.btnCtrlSave.Size = New System.Drawing.Size(39, 23)
        Me.btnCtrlSave.TabIndex = 4
        Me.btnCtrlSave.Text = "Save"
        '
        'btnSplit
        '
        Me.btnSplit.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnSplit.Location = New System.Drawing.Point(524, 157)
        Me.btnSplit.Name = "btnSplit"
        Me.btnSplit.Size = New System.Drawing.Size(42, 23)
        Me.btnSplit.TabIndex = 30
        Me.btnSplit.Text = "Split"
        Me.btnSplit.Visible = False
        '
        'btnAB
        '
        Me.btnAB.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnAB.Location = New System.Drawing.Point(67, 44)
        Me.btnAB.Name = "btnAB"
        Me.btnAB.Size = New System.Drawing.Size(34, 23)
        Me.btnAB.TabIndex = 2
        Me.btnAB.Text = "B=A"
        '
        'btnVFO
        '
        Me.btnVFO.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnVFO.Location = New System.Drawing.Point(21, 44)
        Me.btnVFO.Name = "btnVFO"
        Me.btnVFO.Size = New System.Drawing.Size(46, 23)
        Me.btnVFO.TabIndex = 1
        Me.btnVFO.Text = "VFO-A"
        '
        'hscCoarse
        '
        Me.hscCoarse.BackColor = System.Drawing.Color.White
        Me.hscCoarse.Location = New System.Drawing.Point(21, 112)
        Me.hscCoarse.Maximum = 91
        Me.hscCoarse.Name = "hscCoarse"
        Me.hscCoarse.Size = New System.Drawing.Size(214, 20)
        Me.hscCoarse.TabIndex = 7
        '
        'prgSMtr
        '
        Me.prgSMtr.BackColor = System.Drawing.Color.White
        Me.prgSMtr.Location = New System.Drawing.Point(21, 66)
        Me.prgSMtr.Maximum = 15
        Me.prgSMtr.Name = "prgSMtr"
        Me.prgSMtr.Size = New System.Drawing.Size(232, 9)
        Me.prgSMtr.TabIndex = 37
        '
        'lblSMtr
        '
        Me.lblSMtr.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblSMtr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSMtr.Location = New System.Drawing.Point(217, 28)
        Me.lblSMtr.Name = "lblSMtr"
        Me.lblSMtr.Size = New System.Drawing.Size(37, 13)
        Me.lblSMtr.TabIndex = 38
        Me.lblSMtr.Text = "S9+60"
        Me.lblSMtr.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSMtr.Visible = False
        '
        'cboTone
        '
        Me.cboTone.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboTone.Items.AddRange(New Object() {"", "67.0", "69.3", "71.9", "74.4", "77.0", "79.7", "82.5", "85.4", "88.5", "91.5", "94.8", "97.4", "100.0", "103.5", "107.2", "110.9", "114.8", "118.8", "123.0", "127.3", "131.8", "136.5", "141.3", "146.2", "151.4", "156.7", "159.8", "162.2", "165.5", "167.9", "171.3", "173.8", "177.3", "179.9", "183.5", "186.2", "189.9", "192.8", "196.6", "199.5", "203.5", "206.5", "210.7", "218.1", "225.7", "229.1", "233.6", "241.8", "250.3", "254.1"})
        Me.cboTone.Location = New System.Drawing.Point(453, 94)
        Me.cboTone.Name = "cboTone"
        Me.cboTone.Size = New System.Drawing.Size(58, 21)
        Me.cboTone.TabIndex = 18
        Me.cboTone.Visible = False
        '
        'cboDCS
        '
        Me.cboDCS.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboDCS.Items.AddRange(New Object() {"", "023", "025", "026", "031", "032", "036", "043", "047", "051", "053", "054", "065", "071", "072", "073", "074", "114", "115", "116", "122", "125", "131", "132", "134", "143", "145", "152", "155", "156", "162", "165", "172", "174", "205", "212", "223", "225", "226", "243", "244", "245", "246", "251", "252", "255", "261", "263", "265", "266", "271", "274", "306", "311", "315", "325", "331", "332", "343", "346", "351", "356", "364", "365", "371", "411", "412", "413", "423", "431", "432", "445", "446", "452", "454", "455", "462", "464", "465", "466", "503", "506", "516", "523", "526", "532", "546", "565", "606", "612", "624", "627", "631", "632", "654", "662", "664", "703", "712", "723", "731", "732", "734", "743", "754"})
        Me.cboDCS.Location = New System.Drawing.Point(453, 94)
        Me.cboDCS.Name = "cboDCS"
        Me.cboDCS.Size = New System.Drawing.Size(58, 21)
        Me.cboDCS.TabIndex = 43
        Me.cboDCS.Visible = False
        '
        'cboToneType
        '
        Me.cboToneType.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboToneType.Items.AddRange(New Object() {"No Tone", "T-Encode", "T-Enc/Dec", "DCS"})
        Me.cboToneType.Location = New System.Drawing.Point(389, 94)
        Me.cboToneType.Name = "cboToneType"
        Me.cboToneType.Size = New System.Drawing.Size(68, 21)
        Me.cboToneType.TabIndex = 17
        Me.cboToneType.Visible = False
        '
        'lblNotes
        '
        Me.lblNotes.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblNotes.Location = New System.Drawing.Point(262, 73)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(228, 13)
        Me.lblNotes.TabIndex = 53
        Me.lblNotes.Text = "Notes"
        '
        'ComboBox3
        '
        Me.ComboBox3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ComboBox3.Items.AddRange(New Object() {"No Tone", "T-Encode", "T-Enc/Dec", "DCS"})
        Me.ComboBox3.Location = New System.Drawing.Point(405, 94)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(70, 21)
        Me.ComboBox3.TabIndex = 17
        Me.ComboBox3.Visible = False
        '
        'btnShowDX
        '
        Me.btnShowDX.Location = New System.Drawing.Point(331, 134)
        Me.btnShowDX.Name = "btnShowDX"
        Me.btnShowDX.Size = New System.Drawing.Size(35, 21)
        Me.btnShowDX.TabIndex = 57
        Me.btnShowDX.Text = "DX"
        '
        'btnShowList
        '
        Me.btnShowList.Location = New System.Drawing.Point(261, 134)
        Me.btnShowList.Name = "btnShowList"
        Me.btnShowList.Size = New System.Drawing.Size(35, 21)
        Me.btnShowList.TabIndex = 56
        Me.btnShowList.Text = "List"
        '
        'btnShowLog
        '
        Me.btnShowLog.Location = New System.Drawing.Point(296, 134)
        Me.btnShowLog.Name = "btnShowLog"
        Me.btnShowLog.Size = New System.Drawing.Size(35, 21)
        Me.btnShowLog.TabIndex = 55
        Me.btnShowLog.Text = "Log"
        '
        'picBtnBar
        '
        Me.picBtnBar.Image = CType(resources.GetObject("picBtnBar.Image"), System.Drawing.Image)
        Me.picBtnBar.Location = New System.Drawing.Point(17, 132)
        Me.picBtnBar.Name = "picBtnBar"
        Me.picBtnBar.Size = New System.Drawing.Size(221, 30)
        Me.picBtnBar.TabIndex = 72
        Me.picBtnBar.TabStop = False
        Me.picBtnBar.Visible = False
        '
        'pnlScanRange
        '
        Me.pnlScanRange.BackColor = System.Drawing.Color.Yellow
        Me.pnlScanRange.Controls.Add(Me.txtScanOldEnd)
        Me.pnlScanRange.Controls.Add(Me.txtScanOldStart)
        Me.pnlScanRange.Controls.Add(Me.txtScanEnd)
        Me.pnlScanRange.Controls.Add(Me.txtScanStart)
        Me.pnlScanRange.Controls.Add(Me.Label25)
        Me.pnlScanRange.Controls.Add(Me.Label24)
        Me.pnlScanRange.Controls.Add(Me.Label23)
        Me.pnlScanRange.Controls.Add(Me.btnScanRangeCancel)
        Me.pnlScanRange.Controls.Add(Me.btnScanRangeOK)
        Me.pnlScanRange.Location = New System.Drawing.Point(630, 4)
        Me.pnlScanRange.Name = "pnlScanRange"
        Me.pnlScanRange.Size = New System.Drawing.Size(200, 86)
        Me.pnlScanRange.TabIndex = 20
        Me.pnlScanRange.Visible = False
        '
        'txtScanOldEnd
        '
        Me.txtScanOldEnd.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtScanOldEnd.Location = New System.Drawing.Point(-84, 77)
        Me.txtScanOldEnd.Name = "txtScanOldEnd"
        Me.txtScanOldEnd.TabIndex = 0
        Me.txtScanOldEnd.Text = "oldend"
        Me.txtScanOldEnd.Visible = False
        '
        'txtScanOldStart
        '
        Me.txtScanOldStart.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtScanOldStart.Location = New System.Drawing.Point(-77, 87)
        Me.txtScanOldStart.Name = "txtScanOldStart"
        Me.txtScanOldStart.TabIndex = 1
        Me.txtScanOldStart.Text = "oldstart"
        Me.txtScanOldStart.Visible = False
        '
        'txtScanEnd
        '
        Me.txtScanEnd.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtScanEnd.Location = New System.Drawing.Point(50, 47)
        Me.txtScanEnd.MaxLength = 11
        Me.txtScanEnd.Name = "txtScanEnd"
        Me.txtScanEnd.Size = New System.Drawing.Size(92, 21)
        Me.txtScanEnd.TabIndex = 2
        Me.txtScanEnd.Text = ""
        '
        'txtScanStart
        '
        Me.txtScanStart.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtScanStart.Location = New System.Drawing.Point(50, 26)
        Me.txtScanStart.MaxLength = 11
        Me.txtScanStart.Name = "txtScanStart"
        Me.txtScanStart.Size = New System.Drawing.Size(92, 21)
        Me.txtScanStart.TabIndex = 3
        Me.txtScanStart.Text = ""
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label25.Location = New System.Drawing.Point(17, 50)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(33, 14)
        Me.Label25.TabIndex = 4
        Me.Label25.Text = "End:"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label24.Location = New System.Drawing.Point(10, 28)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(40, 17)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "Start:"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Label23.Location = New System.Drawing.Point(50, 3)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(100, 19)
        Me.Label23.TabIndex = 6
        Me.Label23.Text = "Scan Range"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnScanRangeCancel
        '
        Me.btnScanRangeCancel.BackColor = System.Drawing.Color.LightGray
        Me.btnScanRangeCancel.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnScanRangeCancel.Location = New System.Drawing.Point(146, 47)
        Me.btnScanRangeCancel.Name = "btnScanRangeCancel"
        Me.btnScanRangeCancel.Size = New System.Drawing.Size(47, 21)
        Me.btnScanRangeCancel.TabIndex = 7
        Me.btnScanRangeCancel.Text = "Cancel"
        '
        'btnScanRangeOK
        '
        Me.btnScanRangeOK.BackColor = System.Drawing.Color.LightGray
        Me.btnScanRangeOK.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnScanRangeOK.Location = New System.Drawing.Point(146, 26)
        Me.btnScanRangeOK.Name = "btnScanRangeOK"
        Me.btnScanRangeOK.Size = New System.Drawing.Size(47, 21)
        Me.btnScanRangeOK.TabIndex = 8
        Me.btnScanRangeOK.Text = "OK"
        '
        'tabKey
        '
        Me.tabKey.Controls.Add(Me.pnlKeyOptions)
        Me.tabKey.Controls.Add(Me.PictureBox1)
        Me.tabKey.Controls.Add(Me.TextBox1)
        Me.tabKey.Controls.Add(Me.Label52)
        Me.tabKey.Controls.Add(Me.Label50)
        Me.tabKey.Controls.Add(Me.chkKeyerBTPort)
        Me.tabKey.Controls.Add(Me.cboKeyerComPort)
        Me.tabKey.Controls.Add(Me.btnKeyerOnline)
        Me.tabKey.Controls.Add(Me.chkKeyEdit)
        Me.tabKey.Controls.Add(Me.btnKeyRpt)
        Me.tabKey.Controls.Add(Me.btnKey2Log)
        Me.tabKey.Controls.Add(Me.lblKeyBusy)
        Me.tabKey.Controls.Add(Me.txtKeyBuffer)
        Me.tabKey.Controls.Add(Me.btnKeyClear)
        Me.tabKey.Controls.Add(Me.txtKeyTx)
        Me.tabKey.Controls.Add(Me.btnKeyPause)
        Me.tabKey.Controls.Add(Me.btnKeyTune)
        Me.tabKey.Controls.Add(Me.cboKeyWPM)
        Me.tabKey.Controls.Add(Me.Label41)
        Me.tabKey.Controls.Add(Me.btnKeyM6)
        Me.tabKey.Controls.Add(Me.btnKeyM5)
        Me.tabKey.Controls.Add(Me.btnKeyM3)
        Me.tabKey.Controls.Add(Me.btnKeyM2)
        Me.tabKey.Controls.Add(Me.btnKeyCT1)
        Me.tabKey.Controls.Add(Me.btnKeyCT2)
        Me.tabKey.Controls.Add(Me.btnKeyBrag)
        Me.tabKey.Controls.Add(Me.btnKeyStrt)
        Me.tabKey.Controls.Add(Me.btnKeySTX)
        Me.tabKey.Controls.Add(Me.btnKeyCQ1)
        Me.tabKey.Controls.Add(Me.btnKeyCQ2)
        Me.tabKey.Controls.Add(Me.btnKeyBk2U)
        Me.tabKey.Controls.Add(Me.btnKeyName)
        Me.tabKey.Controls.Add(Me.btnKeyQTH)
        Me.tabKey.Controls.Add(Me.btnKeyRST)
        Me.tabKey.Controls.Add(Me.btnKeyCall)
        Me.tabKey.Controls.Add(Me.btnKeyMe)
        Me.tabKey.Controls.Add(Me.btnKeyM1)
        Me.tabKey.Controls.Add(Me.btnKeyM4)
        Me.tabKey.Controls.Add(Me.lblKeyPdl)
        Me.tabKey.Controls.Add(Me.Label51)
        Me.tabKey.Location = New System.Drawing.Point(4, 22)
        Me.tabKey.Name = "tabKey"
        Me.tabKey.Size = New System.Drawing.Size(502, 151)
        Me.tabKey.TabIndex = 1
        Me.tabKey.Text = "Keyer"
        '
        'pnlKeyOptions
        '
        Me.pnlKeyOptions.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlKeyOptions.Controls.Add(Me.btnKeyOptionsExit)
        Me.pnlKeyOptions.Controls.Add(Me.Label47)
        Me.pnlKeyOptions.Controls.Add(Me.chkKeyCTSpacing)
        Me.pnlKeyOptions.Controls.Add(Me.btnKeyOptionsOK)
        Me.pnlKeyOptions.Controls.Add(Me.Label46)
        Me.pnlKeyOptions.Controls.Add(Me.Label45)
        Me.pnlKeyOptions.Controls.Add(Me.cboKeyFarnsSpd)
        Me.pnlKeyOptions.Controls.Add(Me.chkKeyAutoSpace)
        Me.pnlKeyOptions.Controls.Add(Me.Label44)
        Me.pnlKeyOptions.Controls.Add(Me.cboKeySideTone)
        Me.pnlKeyOptions.Controls.Add(Me.Label43)
        Me.pnlKeyOptions.Controls.Add(Me.cboKeyOutput)
        Me.pnlKeyOptions.Controls.Add(Me.chkKeySwap)
        Me.pnlKeyOptions.Controls.Add(Me.Label42)
        Me.pnlKeyOptions.Controls.Add(Me.cboKeyMode)
        Me.pnlKeyOptions.Location = New System.Drawing.Point(248, 104)
        Me.pnlKeyOptions.Name = "pnlKeyOptions"
        Me.pnlKeyOptions.Size = New System.Drawing.Size(240, 136)
        Me.pnlKeyOptions.TabIndex = 67
        Me.pnlKeyOptions.Visible = False
        '
        'btnKeyOptionsExit
        '
        Me.btnKeyOptionsExit.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnKeyOptionsExit.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyOptionsExit.Location = New System.Drawing.Point(136, 110)
        Me.btnKeyOptionsExit.Name = "btnKeyOptionsExit"
        Me.btnKeyOptionsExit.Size = New System.Drawing.Size(46, 21)
        Me.btnKeyOptionsExit.TabIndex = 14
        Me.btnKeyOptionsExit.Text = "Exit"
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label47.Location = New System.Drawing.Point(106, 97)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(35, 16)
        Me.Label47.TabIndex = 0
        Me.Label47.Text = "wpm"
        '
        'chkKeyCTSpacing
        '
        Me.chkKeyCTSpacing.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkKeyCTSpacing.Location = New System.Drawing.Point(155, 75)
        Me.chkKeyCTSpacing.Name = "chkKeyCTSpacing"
        Me.chkKeyCTSpacing.Size = New System.Drawing.Size(86, 18)
        Me.chkKeyCTSpacing.TabIndex = 1
        Me.chkKeyCTSpacing.Text = "CT Spacing"
        '
        'btnKeyOptionsOK
        '
        Me.btnKeyOptionsOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnKeyOptionsOK.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyOptionsOK.Location = New System.Drawing.Point(184, 110)
        Me.btnKeyOptionsOK.Name = "btnKeyOptionsOK"
        Me.btnKeyOptionsOK.Size = New System.Drawing.Size(46, 21)
        Me.btnKeyOptionsOK.TabIndex = 2
        Me.btnKeyOptionsOK.Text = "Set"
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label46.Location = New System.Drawing.Point(40, 9)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(163, 17)
        Me.Label46.TabIndex = 3
        Me.Label46.Text = "Winkey Settings"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label45.Location = New System.Drawing.Point(3, 97)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(51, 16)
        Me.Label45.TabIndex = 4
        Me.Label45.Text = "FarnsSpd"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKeyFarnsSpd
        '
        Me.cboKeyFarnsSpd.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboKeyFarnsSpd.Items.AddRange(New Object() {"50", "49", "48", "47", "46", "45", "44", "43", "42", "41", "40", "39", "38", "37", "36", "35", "34", "33", "32", "31", "30", "29", "28", "27", "26", "25", "24", "23", "22", "21", "20", "19", "18", "17", "16", "15", "14", "13", "12", "11", "10", "9", "8", "7", "6", "5"})
        Me.cboKeyFarnsSpd.Location = New System.Drawing.Point(56, 95)
        Me.cboKeyFarnsSpd.Name = "cboKeyFarnsSpd"
        Me.cboKeyFarnsSpd.Size = New System.Drawing.Size(49, 21)
        Me.cboKeyFarnsSpd.TabIndex = 5
        '
        'chkKeyAutoSpace
        '
        Me.chkKeyAutoSpace.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkKeyAutoSpace.Location = New System.Drawing.Point(155, 54)
        Me.chkKeyAutoSpace.Name = "chkKeyAutoSpace"
        Me.chkKeyAutoSpace.Size = New System.Drawing.Size(86, 18)
        Me.chkKeyAutoSpace.TabIndex = 6
        Me.chkKeyAutoSpace.Text = "AutoSpace"
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label44.Location = New System.Drawing.Point(6, 76)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(48, 16)
        Me.Label44.TabIndex = 7
        Me.Label44.Text = "Sidetone"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKeySideTone
        '
        Me.cboKeySideTone.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboKeySideTone.Items.AddRange(New Object() {"4000 Hz", "2000 Hz", "1333 Hz", "1000 Hz", "800 Hz", "666 Hz", "571 Hz", "500 Hz", "444 Hz", "400 Hz"})
        Me.cboKeySideTone.Location = New System.Drawing.Point(56, 74)
        Me.cboKeySideTone.Name = "cboKeySideTone"
        Me.cboKeySideTone.Size = New System.Drawing.Size(91, 21)
        Me.cboKeySideTone.TabIndex = 8
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label43.Location = New System.Drawing.Point(6, 55)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(48, 16)
        Me.Label43.TabIndex = 9
        Me.Label43.Text = "Output"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKeyOutput
        '
        Me.cboKeyOutput.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboKeyOutput.Items.AddRange(New Object() {"P3=Key, P5=PTT", "P3=Key, P5=Tone", "P3=Key, P5=Off", "P3=Off, P5=Key"})
        Me.cboKeyOutput.Location = New System.Drawing.Point(56, 53)
        Me.cboKeyOutput.Name = "cboKeyOutput"
        Me.cboKeyOutput.Size = New System.Drawing.Size(91, 21)
        Me.cboKeyOutput.TabIndex = 10
        '
        'chkKeySwap
        '
        Me.chkKeySwap.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkKeySwap.Location = New System.Drawing.Point(155, 33)
        Me.chkKeySwap.Name = "chkKeySwap"
        Me.chkKeySwap.Size = New System.Drawing.Size(86, 18)
        Me.chkKeySwap.TabIndex = 11
        Me.chkKeySwap.Text = "Swap Paddle"
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label42.Location = New System.Drawing.Point(19, 34)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(35, 16)
        Me.Label42.TabIndex = 12
        Me.Label42.Text = "Mode"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKeyMode
        '
        Me.cboKeyMode.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboKeyMode.Items.AddRange(New Object() {"Iambic A", "Iambic B", "Ultimatic", "VirboBug"})
        Me.cboKeyMode.Location = New System.Drawing.Point(56, 32)
        Me.cboKeyMode.Name = "cboKeyMode"
        Me.cboKeyMode.Size = New System.Drawing.Size(91, 21)
        Me.cboKeyMode.TabIndex = 13
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(304, 72)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(176, 72)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 76
        Me.PictureBox1.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(248, 72)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
    End Sub
#End Region
End Class
