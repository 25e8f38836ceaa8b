Imports System.IO.Ports
Imports System.globalization
Imports System.Math
Imports System.Device.Location
Imports System.Security
Imports System.Security.AccessControl
Imports Microsoft.Win32

Partial Public Class CTR
    Inherits System.Windows.Forms.Form
    Private Sub InitializeComponentPart2()
        lblListModified.Text = "Modified"
        lblListModified.Visible = False

        ' DX clstr controls inside gbxDx to group visually
        gbxDx.Controls.Add(pnlDXFilter)
        gbxDx.Controls.Add(btnDXLookupCall)
        gbxDx.Controls.Add(btnDXFilter)
        gbxDx.Controls.Add(btnGbxDxClose)
        gbxDx.Controls.Add(txtDXClstrTxData)
        gbxDx.Controls.Add(btnDXClstrClr)
        gbxDx.Controls.Add(chkDXClstrScan4DX)
        gbxDx.Controls.Add(btnDXClstrConn)
        gbxDx.Controls.Add(btnDXClstrTx)
        gbxDx.Controls.Add(txtcall)
        gbxDx.Controls.Add(cboDXClstrAdrs)
        gbxDx.Controls.Add(Label5)
        gbxDx.Controls.Add(Label6)
        gbxDx.Controls.Add(cboDXClstrTxData)
        gbxDx.Controls.Add(lstLog)
        gbxDx.Controls.Add(Label2)
        gbxDx.Controls.Add(chkDXAutoCallLookup)

        gbxDx.Location = New System.Drawing.Point(0, 171)
        gbxDx.Name = "gbxDx"
        gbxDx.Size = New System.Drawing.Size(506, 121)
        gbxDx.TabIndex = 34
        gbxDx.TabStop = False
        gbxDx.Text = "DX Cluster"
        '
        'pnlDXFilter
        '
        pnlDXFilter.BackColor = System.Drawing.Color.LightBlue
        pnlDXFilter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        pnlDXFilter.Controls.Add(btnDXClearAll)
        pnlDXFilter.Controls.Add(btnDXSelectAll)
        pnlDXFilter.Controls.Add(btnDXFilterExit)
        pnlDXFilter.Controls.Add(chkDX440)
        pnlDXFilter.Controls.Add(chkDX220)
        pnlDXFilter.Controls.Add(chkDX2)
        pnlDXFilter.Controls.Add(chkDX6)
        pnlDXFilter.Controls.Add(chkDX10)
        pnlDXFilter.Controls.Add(chkDX12)
        pnlDXFilter.Controls.Add(chkDX15)
        pnlDXFilter.Controls.Add(chkDX17)
        pnlDXFilter.Controls.Add(chkDX20)
        pnlDXFilter.Controls.Add(chkDX30)
        pnlDXFilter.Controls.Add(chkDX40)
        pnlDXFilter.Controls.Add(chkDX60)
        pnlDXFilter.Controls.Add(chkDX80)
        pnlDXFilter.Controls.Add(Label49)
        pnlDXFilter.Controls.Add(chkDX160)
        pnlDXFilter.Location = New System.Drawing.Point(106, 15)
        pnlDXFilter.Name = "pnlDXFilter"
        pnlDXFilter.Size = New System.Drawing.Size(257, 118)
        pnlDXFilter.TabIndex = 327
        pnlDXFilter.Visible = False
        '
        'btnDXClearAll
        '
        btnDXClearAll.BackColor = System.Drawing.Color.LightGray
        btnDXClearAll.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnDXClearAll.Location = New System.Drawing.Point(187, 48)
        btnDXClearAll.Name = "btnDXClearAll"
        btnDXClearAll.Size = New System.Drawing.Size(63, 19)
        btnDXClearAll.TabIndex = 0
        btnDXClearAll.Text = "Clear All"
        '
        'btnDXSelectAll
        '
        btnDXSelectAll.BackColor = System.Drawing.Color.LightGray
        btnDXSelectAll.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnDXSelectAll.Location = New System.Drawing.Point(187, 24)
        btnDXSelectAll.Name = "btnDXSelectAll"
        btnDXSelectAll.Size = New System.Drawing.Size(63, 19)
        btnDXSelectAll.TabIndex = 1
        btnDXSelectAll.Text = "Select All"
        '
        'btnDXFilterExit
        '
        btnDXFilterExit.BackColor = System.Drawing.Color.LightGray
        btnDXFilterExit.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnDXFilterExit.Location = New System.Drawing.Point(187, 0)
        btnDXFilterExit.Name = "btnDXFilterExit"
        btnDXFilterExit.Size = New System.Drawing.Size(63, 19)
        btnDXFilterExit.TabIndex = 2
        btnDXFilterExit.Text = "Close"
        '
        'chkDX440
        '
        chkDX440.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX440.Location = New System.Drawing.Point(144, 75)
        chkDX440.Name = "chkDX440"
        chkDX440.Size = New System.Drawing.Size(48, 17)
        chkDX440.TabIndex = 3
        chkDX440.Text = "440"
        '
        'chkDX220
        '
        chkDX220.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX220.Location = New System.Drawing.Point(144, 58)
        chkDX220.Name = "chkDX220"
        chkDX220.Size = New System.Drawing.Size(48, 17)
        chkDX220.TabIndex = 4
        chkDX220.Text = "220"
        '
        'chkDX2
        '
        chkDX2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX2.Location = New System.Drawing.Point(144, 41)
        chkDX2.Name = "chkDX2"
        chkDX2.Size = New System.Drawing.Size(48, 17)
        chkDX2.TabIndex = 5
        chkDX2.Text = "2m"
        '
        'chkDX6
        '
        chkDX6.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX6.Location = New System.Drawing.Point(144, 24)
        chkDX6.Name = "chkDX6"
        chkDX6.Size = New System.Drawing.Size(48, 17)
        chkDX6.TabIndex = 6
        chkDX6.Text = "6m"
        '
        'chkDX10
        '
        chkDX10.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX10.Location = New System.Drawing.Point(88, 92)
        chkDX10.Name = "chkDX10"
        chkDX10.Size = New System.Drawing.Size(48, 17)
        chkDX10.TabIndex = 7
        chkDX10.Text = "10m"
        '
        'chkDX12
        '
        chkDX12.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX12.Location = New System.Drawing.Point(88, 75)
        chkDX12.Name = "chkDX12"
        chkDX12.Size = New System.Drawing.Size(48, 17)
        chkDX12.TabIndex = 8
        chkDX12.Text = "12m"
        '
        'chkDX15
        '
        chkDX15.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX15.Location = New System.Drawing.Point(88, 58)
        chkDX15.Name = "chkDX15"
        chkDX15.Size = New System.Drawing.Size(48, 17)
        chkDX15.TabIndex = 9
        chkDX15.Text = "15m"
        '
        'chkDX17
        '
        chkDX17.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX17.Location = New System.Drawing.Point(88, 41)
        chkDX17.Name = "chkDX17"
        chkDX17.Size = New System.Drawing.Size(48, 17)
        chkDX17.TabIndex = 10
        chkDX17.Text = "17m"
        '
        'chkDX20
        '
        chkDX20.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX20.Location = New System.Drawing.Point(88, 24)
        chkDX20.Name = "chkDX20"
        chkDX20.Size = New System.Drawing.Size(48, 17)
        chkDX20.TabIndex = 11
        chkDX20.Text = "20m"
        '
        'chkDX30
        '
        chkDX30.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX30.Location = New System.Drawing.Point(16, 92)
        chkDX30.Name = "chkDX30"
        chkDX30.Size = New System.Drawing.Size(48, 17)
        chkDX30.TabIndex = 12
        chkDX30.Text = "30m"
        '
        'chkDX40
        '
        chkDX40.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX40.Location = New System.Drawing.Point(16, 75)
        chkDX40.Name = "chkDX40"
        chkDX40.Size = New System.Drawing.Size(48, 17)
        chkDX40.TabIndex = 13
        chkDX40.Text = "40m"
        '
        'chkDX60
        '
        chkDX60.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX60.Location = New System.Drawing.Point(16, 58)
        chkDX60.Name = "chkDX60"
        chkDX60.Size = New System.Drawing.Size(48, 17)
        chkDX60.TabIndex = 14
        chkDX60.Text = "60m"
        '
        'chkDX80
        '
        chkDX80.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX80.Location = New System.Drawing.Point(16, 41)
        chkDX80.Name = "chkDX80"
        chkDX80.Size = New System.Drawing.Size(48, 17)
        chkDX80.TabIndex = 15
        chkDX80.Text = "80m"
        '
        'Label49
        '
        Label49.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label49.Location = New System.Drawing.Point(7, 5)
        Label49.Name = "Label49"
        Label49.Size = New System.Drawing.Size(213, 14)
        Label49.TabIndex = 16
        Label49.Text = "Select the bands to capture"
        '
        'chkDX160
        '
        chkDX160.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDX160.Location = New System.Drawing.Point(16, 24)
        chkDX160.Name = "chkDX160"
        chkDX160.Size = New System.Drawing.Size(48, 17)
        chkDX160.TabIndex = 17
        chkDX160.Text = "160m"
        '
        'btnDXLookupCall
        '
        btnDXLookupCall.BackColor = System.Drawing.Color.LightGreen
        btnDXLookupCall.Enabled = False
        btnDXLookupCall.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnDXLookupCall.Location = New System.Drawing.Point(375, 14)
        btnDXLookupCall.Name = "btnDXLookupCall"
        btnDXLookupCall.Size = New System.Drawing.Size(58, 21)
        btnDXLookupCall.TabIndex = 326
        btnDXLookupCall.Text = "Lookup"
        '
        'btnDXFilter
        '
        btnDXFilter.BackColor = System.Drawing.Color.LightBlue
        btnDXFilter.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnDXFilter.Location = New System.Drawing.Point(297, 14)
        btnDXFilter.Name = "btnDXFilter"
        btnDXFilter.Size = New System.Drawing.Size(58, 21)
        btnDXFilter.TabIndex = 324
        btnDXFilter.Text = "Filter"
        '
        'btnGbxDxClose
        '
        btnGbxDxClose.BackColor = System.Drawing.SystemColors.Control
        btnGbxDxClose.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnGbxDxClose.Location = New System.Drawing.Point(487, 11)
        btnGbxDxClose.Name = "btnGbxDxClose"
        btnGbxDxClose.Size = New System.Drawing.Size(14, 14)
        btnGbxDxClose.TabIndex = 322
        btnGbxDxClose.Text = "X"
        '
        'txtDXClstrTxData
        '
        txtDXClstrTxData.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtDXClstrTxData.Location = New System.Drawing.Point(38, 35)
        txtDXClstrTxData.MaxLength = 256
        txtDXClstrTxData.Multiline = True
        txtDXClstrTxData.Name = "txtDXClstrTxData"
        txtDXClstrTxData.Size = New System.Drawing.Size(101, 21)
        txtDXClstrTxData.TabIndex = 316
        txtDXClstrTxData.Text = ""
        txtDXClstrTxData.WordWrap = False
        '
        'btnDXClstrClr
        '
        btnDXClstrClr.BackColor = System.Drawing.SystemColors.Control
        btnDXClstrClr.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnDXClstrClr.Location = New System.Drawing.Point(217, 35)
        btnDXClstrClr.Name = "btnDXClstrClr"
        btnDXClstrClr.Size = New System.Drawing.Size(44, 21)
        btnDXClstrClr.TabIndex = 321
        btnDXClstrClr.Text = "Clr"
        '
        'chkDXClstrScan4DX
        '
        chkDXClstrScan4DX.Enabled = False
        chkDXClstrScan4DX.Font = New System.Drawing.Font("Tahoma", 8.25!)
        chkDXClstrScan4DX.Location = New System.Drawing.Point(217, 16)
        chkDXClstrScan4DX.Name = "chkDXClstrScan4DX"
        chkDXClstrScan4DX.Size = New System.Drawing.Size(72, 16)
        chkDXClstrScan4DX.TabIndex = 319
        chkDXClstrScan4DX.Text = "Track DX"
        '
        'btnDXClstrConn
        '
        btnDXClstrConn.Enabled = False
        btnDXClstrConn.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnDXClstrConn.Location = New System.Drawing.Point(434, 35)
        btnDXClstrConn.Name = "btnDXClstrConn"
        btnDXClstrConn.Size = New System.Drawing.Size(68, 21)
        btnDXClstrConn.TabIndex = 314
        btnDXClstrConn.Text = "Connect"
        '
        'btnDXClstrTx
        '
        btnDXClstrTx.Enabled = False
        btnDXClstrTx.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnDXClstrTx.Location = New System.Drawing.Point(157, 35)
        btnDXClstrTx.Name = "btnDXClstrTx"
        btnDXClstrTx.Size = New System.Drawing.Size(44, 21)
        btnDXClstrTx.TabIndex = 318
        btnDXClstrTx.Text = "Send"
        '
        'txtcall
        '
        txtcall.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtcall.Location = New System.Drawing.Point(38, 14)
        txtcall.Name = "txtcall"
        txtcall.Size = New System.Drawing.Size(119, 21)
        txtcall.TabIndex = 315
        txtcall.Text = ""
        '
        'cboDXClstrAdrs
        '
        cboDXClstrAdrs.ContextMenu = mnuDXClstrAdrs
        cboDXClstrAdrs.Font = New System.Drawing.Font("Tahoma", 8.25!)
        cboDXClstrAdrs.Items.AddRange(New Object() {"dxnode1.example", "cluster.redirectme.net", "dxc.dx.or.kr", "dxnode2.example:7300", "eadx.net ", "dxnode3.example", "dxnode4.example", "dxnode5.example"})
        cboDXClstrAdrs.Location = New System.Drawing.Point(297, 35)
        cboDXClstrAdrs.Name = "cboDXClstrAdrs"
        cboDXClstrAdrs.Size = New System.Drawing.Size(137, 21)
        cboDXClstrAdrs.TabIndex = 313
        '
        'Label5
        '
        Label5.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label5.Location = New System.Drawing.Point(263, 38)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(32, 14)
        Label5.TabIndex = 310
        Label5.Text = "Adrs"
        Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Label6.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label6.Location = New System.Drawing.Point(15, 37)
        Label6.Name = "Label6"
        Label6.Size = New System.Drawing.Size(21, 16)
        Label6.TabIndex = 312
        Label6.Text = "Tx"
        Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboDXClstrTxData
        '
        cboDXClstrTxData.ContextMenu = mnuTxData
        cboDXClstrTxData.Font = New System.Drawing.Font("Tahoma", 8.25!)
        cboDXClstrTxData.Items.AddRange(New Object() {"YES", "NO", "DX", "SET/", "SHOW/", "FILTERS", "HELP", "BYE", "QUIT", "ANNOUNCE", "WX"})
        cboDXClstrTxData.Location = New System.Drawing.Point(38, 35)
        cboDXClstrTxData.Name = "cboDXClstrTxData"
        cboDXClstrTxData.Size = New System.Drawing.Size(119, 21)
        cboDXClstrTxData.TabIndex = 317
        cboDXClstrTxData.TabStop = False
        '
        'lstLog
        '
        lstLog.Font = New System.Drawing.Font("Courier New", 8.25!)
        lstLog.ItemHeight = 14
        lstLog.Location = New System.Drawing.Point(5, 58)
        lstLog.Name = "lstLog"
        lstLog.Size = New System.Drawing.Size(498, 32)
        lstLog.TabIndex = 311
        '
        'Label2
        '
        Label2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label2.Location = New System.Drawing.Point(9, 18)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(27, 13)
        Label2.TabIndex = 309
        Label2.Text = "Call"
        Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkDXAutoCallLookup
        '
        chkDXAutoCallLookup.Location = New System.Drawing.Point(436, 19)
        chkDXAutoCallLookup.Name = "chkDXAutoCallLookup"
        chkDXAutoCallLookup.Size = New System.Drawing.Size(55, 12)
        chkDXAutoCallLookup.TabIndex = 328
        chkDXAutoCallLookup.Text = "Auto"
        '
        'pnlEditLog
        '
        pnlEditLog.BackColor = System.Drawing.Color.SpringGreen
        pnlEditLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        pnlEditLog.Controls.Add(btnLogEditHold)
        pnlEditLog.Controls.Add(hscLogEditSelect)
        pnlEditLog.Controls.Add(lblLogEditEntryNum)
        pnlEditLog.Controls.Add(tabLogEdit)
        pnlEditLog.Controls.Add(btnLogEditDelete)
        pnlEditLog.Controls.Add(btnLogEditOK)
        pnlEditLog.Controls.Add(btnLogEditCancel)
        pnlEditLog.Controls.Add(txtLogEditReturn)
        pnlEditLog.Location = New System.Drawing.Point(516, 14)
        pnlEditLog.Name = "pnlEditLog"
        pnlEditLog.Size = New System.Drawing.Size(308, 159)
        pnlEditLog.TabIndex = 33
        pnlEditLog.Visible = False
        '
        'btnLogEditHold
        '
        btnLogEditHold.BackColor = System.Drawing.Color.LightGray
        btnLogEditHold.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnLogEditHold.Location = New System.Drawing.Point(256, 64)
        btnLogEditHold.Name = "btnLogEditHold"
        btnLogEditHold.Size = New System.Drawing.Size(46, 20)
        btnLogEditHold.TabIndex = 221
        btnLogEditHold.Text = "Hold"
        btnLogEditHold.Visible = False
        '
        'hscLogEditSelect
        '
        hscLogEditSelect.LargeChange = 1
        hscLogEditSelect.Location = New System.Drawing.Point(258, 0)
        hscLogEditSelect.Maximum = 1
        hscLogEditSelect.Minimum = -1
        hscLogEditSelect.Name = "hscLogEditSelect"
        hscLogEditSelect.Size = New System.Drawing.Size(40, 20)
        hscLogEditSelect.TabIndex = 218
        '
        'lblLogEditEntryNum
        '
        lblLogEditEntryNum.Font = New System.Drawing.Font("Tahoma", 8.25!)
        lblLogEditEntryNum.Location = New System.Drawing.Point(139, 1)
        lblLogEditEntryNum.Name = "lblLogEditEntryNum"
        lblLogEditEntryNum.Size = New System.Drawing.Size(112, 18)
        lblLogEditEntryNum.TabIndex = 0
        lblLogEditEntryNum.Text = "Entry #"
        lblLogEditEntryNum.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabLogEdit
        '
        tabLogEdit.Controls.Add(tabLogEditContest)
        tabLogEdit.Controls.Add(tabLogEditQTH)
        tabLogEdit.Controls.Add(tabLogEditQSO)
        tabLogEdit.Location = New System.Drawing.Point(0, 0)
        tabLogEdit.Name = "tabLogEdit"
        tabLogEdit.SelectedIndex = 0
        tabLogEdit.Size = New System.Drawing.Size(251, 157)
        tabLogEdit.TabIndex = 31
        '
        'tabLogEditContest
        '
        tabLogEditContest.Controls.Add(Label35)
        tabLogEditContest.Controls.Add(Label34)
        tabLogEditContest.Controls.Add(Label33)
        tabLogEditContest.Controls.Add(Label17)
        tabLogEditContest.Controls.Add(Label32)
        tabLogEditContest.Controls.Add(Label31)
        tabLogEditContest.Controls.Add(Label30)
        tabLogEditContest.Controls.Add(txtLogEditResult4)
        tabLogEditContest.Controls.Add(txtLogEditResult3)
        tabLogEditContest.Controls.Add(txtLogEditResult2)
        tabLogEditContest.Controls.Add(txtLogEditResult1)
        tabLogEditContest.Controls.Add(Label29)
        tabLogEditContest.Controls.Add(txtLogEditTag4)
        tabLogEditContest.Controls.Add(txtLogEditTag3)
        tabLogEditContest.Controls.Add(txtLogEditTag2)
        tabLogEditContest.Controls.Add(txtLogEditCntstID)
        tabLogEditContest.Controls.Add(Label28)
        tabLogEditContest.Controls.Add(txtLogEditTag1)
        tabLogEditContest.Controls.Add(txtLogEditSRX)
        tabLogEditContest.Controls.Add(Label27)
        tabLogEditContest.Controls.Add(txtLogEditSTX)
        tabLogEditContest.Controls.Add(Label26)
        tabLogEditContest.Controls.Add(Label36)
        tabLogEditContest.Location = New System.Drawing.Point(4, 22)
        tabLogEditContest.Name = "tabLogEditContest"
        tabLogEditContest.Size = New System.Drawing.Size(243, 131)
        tabLogEditContest.TabIndex = 2
        tabLogEditContest.Text = "Contest"
        tabLogEditContest.Visible = False
        '
        'Label35
        '
        Label35.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label35.Location = New System.Drawing.Point(14, 105)
        Label35.Name = "Label35"
        Label35.Size = New System.Drawing.Size(12, 14)
        Label35.TabIndex = 23
        Label35.Text = "4"
        Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label34
        '
        Label34.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label34.Location = New System.Drawing.Point(14, 88)
        Label34.Name = "Label34"
        Label34.Size = New System.Drawing.Size(12, 14)
        Label34.TabIndex = 24
        Label34.Text = "3"
        Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label33
        '
        Label33.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label33.Location = New System.Drawing.Point(14, 71)
        Label33.Name = "Label33"
        Label33.Size = New System.Drawing.Size(12, 14)
        Label33.TabIndex = 25
        Label33.Text = "2"
        Label33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Label17.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label17.Location = New System.Drawing.Point(14, 54)
        Label17.Name = "Label17"
        Label17.Size = New System.Drawing.Size(12, 14)
        Label17.TabIndex = 26
        Label17.Text = "1"
        Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label32
        '
        Label32.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label32.Location = New System.Drawing.Point(124, 101)
        Label32.Name = "Label32"
        Label32.Size = New System.Drawing.Size(12, 17)
        Label32.TabIndex = 27
        Label32.Text = "="
        Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label31
        '
        Label31.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label31.Location = New System.Drawing.Point(124, 84)
        Label31.Name = "Label31"
        Label31.Size = New System.Drawing.Size(12, 17)
        Label31.TabIndex = 28
        Label31.Text = "="
        Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label30
        '
        Label30.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label30.Location = New System.Drawing.Point(124, 67)
        Label30.Name = "Label30"
        Label30.Size = New System.Drawing.Size(12, 17)
        Label30.TabIndex = 29
        Label30.Text = "="
        Label30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditResult4
        '
        txtLogEditResult4.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditResult4.Location = New System.Drawing.Point(139, 101)
        txtLogEditResult4.MaxLength = 0
        txtLogEditResult4.Multiline = True
        txtLogEditResult4.Name = "txtLogEditResult4"
        txtLogEditResult4.Size = New System.Drawing.Size(96, 17)
        txtLogEditResult4.TabIndex = 245
        txtLogEditResult4.Text = ""
        txtLogEditResult4.WordWrap = False
        '
        'txtLogEditResult3
        '
        txtLogEditResult3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditResult3.Location = New System.Drawing.Point(139, 84)
        txtLogEditResult3.MaxLength = 0
        txtLogEditResult3.Multiline = True
        txtLogEditResult3.Name = "txtLogEditResult3"
        txtLogEditResult3.Size = New System.Drawing.Size(96, 17)
        txtLogEditResult3.TabIndex = 244
        txtLogEditResult3.Text = ""
        txtLogEditResult3.WordWrap = False
        '
        'txtLogEditResult2
        '
        txtLogEditResult2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditResult2.Location = New System.Drawing.Point(139, 67)
        txtLogEditResult2.MaxLength = 0
        txtLogEditResult2.Multiline = True
        txtLogEditResult2.Name = "txtLogEditResult2"
        txtLogEditResult2.Size = New System.Drawing.Size(96, 17)
        txtLogEditResult2.TabIndex = 243
        txtLogEditResult2.Text = ""
        txtLogEditResult2.WordWrap = False
        '
        'txtLogEditResult1
        '
        txtLogEditResult1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditResult1.Location = New System.Drawing.Point(139, 50)
        txtLogEditResult1.MaxLength = 0
        txtLogEditResult1.Multiline = True
        txtLogEditResult1.Name = "txtLogEditResult1"
        txtLogEditResult1.Size = New System.Drawing.Size(96, 17)
        txtLogEditResult1.TabIndex = 242
        txtLogEditResult1.Text = ""
        txtLogEditResult1.WordWrap = False
        '
        'Label29
        '
        Label29.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label29.Location = New System.Drawing.Point(124, 50)
        Label29.Name = "Label29"
        Label29.Size = New System.Drawing.Size(12, 17)
        Label29.TabIndex = 34
        Label29.Text = "="
        Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditTag4
        '
        txtLogEditTag4.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditTag4.Location = New System.Drawing.Point(26, 101)
        txtLogEditTag4.MaxLength = 0
        txtLogEditTag4.Multiline = True
        txtLogEditTag4.Name = "txtLogEditTag4"
        txtLogEditTag4.Size = New System.Drawing.Size(96, 17)
        txtLogEditTag4.TabIndex = 35
        txtLogEditTag4.TabStop = False
        txtLogEditTag4.Text = ""
        txtLogEditTag4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        txtLogEditTag4.WordWrap = False
        '
        'txtLogEditTag3
        '
        txtLogEditTag3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditTag3.Location = New System.Drawing.Point(26, 84)
        txtLogEditTag3.MaxLength = 0
        txtLogEditTag3.Multiline = True
        txtLogEditTag3.Name = "txtLogEditTag3"
        txtLogEditTag3.Size = New System.Drawing.Size(96, 17)
        txtLogEditTag3.TabIndex = 36
        txtLogEditTag3.TabStop = False
        txtLogEditTag3.Text = ""
        txtLogEditTag3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        txtLogEditTag3.WordWrap = False
        '
        'txtLogEditTag2
        '
        txtLogEditTag2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditTag2.Location = New System.Drawing.Point(26, 67)
        txtLogEditTag2.MaxLength = 0
        txtLogEditTag2.Multiline = True
        txtLogEditTag2.Name = "txtLogEditTag2"
        txtLogEditTag2.Size = New System.Drawing.Size(96, 17)
        txtLogEditTag2.TabIndex = 37
        txtLogEditTag2.TabStop = False
        txtLogEditTag2.Text = ""
        txtLogEditTag2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        txtLogEditTag2.WordWrap = False
        '
        'txtLogEditCntstID
        '
        txtLogEditCntstID.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditCntstID.Location = New System.Drawing.Point(65, 12)
        txtLogEditCntstID.MaxLength = 0
        txtLogEditCntstID.Multiline = True
        txtLogEditCntstID.Name = "txtLogEditCntstID"
        txtLogEditCntstID.Size = New System.Drawing.Size(57, 17)
        txtLogEditCntstID.TabIndex = 240
        txtLogEditCntstID.TabStop = False
        txtLogEditCntstID.Text = ""
        txtLogEditCntstID.WordWrap = False
        '
        'Label28
        '
        Label28.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label28.Location = New System.Drawing.Point(4, 12)
        Label28.Name = "Label28"
        Label28.Size = New System.Drawing.Size(60, 17)
        Label28.TabIndex = 39
        Label28.Text = "Contest ID"
        Label28.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditTag1
        '
        txtLogEditTag1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditTag1.Location = New System.Drawing.Point(26, 50)
        txtLogEditTag1.MaxLength = 0
        txtLogEditTag1.Multiline = True
        txtLogEditTag1.Name = "txtLogEditTag1"
        txtLogEditTag1.Size = New System.Drawing.Size(96, 17)
        txtLogEditTag1.TabIndex = 40
        txtLogEditTag1.TabStop = False
        txtLogEditTag1.Text = ""
        txtLogEditTag1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        txtLogEditTag1.WordWrap = False
        '
        'txtLogEditSRX
        '
        txtLogEditSRX.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditSRX.Location = New System.Drawing.Point(178, 29)
        txtLogEditSRX.MaxLength = 0
        txtLogEditSRX.Multiline = True
        txtLogEditSRX.Name = "txtLogEditSRX"
        txtLogEditSRX.Size = New System.Drawing.Size(57, 17)
        txtLogEditSRX.TabIndex = 241
        txtLogEditSRX.Text = ""
        txtLogEditSRX.WordWrap = False
        '
        'Label27
        '
        Label27.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label27.Location = New System.Drawing.Point(139, 29)
        Label27.Name = "Label27"
        Label27.Size = New System.Drawing.Size(39, 17)
        Label27.TabIndex = 42
        Label27.Text = "Rx SN"
        Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditSTX
        '
        txtLogEditSTX.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditSTX.Location = New System.Drawing.Point(65, 29)
        txtLogEditSTX.MaxLength = 0
        txtLogEditSTX.Multiline = True
        txtLogEditSTX.Name = "txtLogEditSTX"
        txtLogEditSTX.Size = New System.Drawing.Size(57, 17)
        txtLogEditSTX.TabIndex = 240
        txtLogEditSTX.Text = ""
        txtLogEditSTX.WordWrap = False
        '
        'Label26
        '
        Label26.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label26.Location = New System.Drawing.Point(25, 29)
        Label26.Name = "Label26"
        Label26.Size = New System.Drawing.Size(38, 17)
        Label26.TabIndex = 44
        Label26.Text = "Tx SN"
        Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label36
        '
        Label36.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label36.Location = New System.Drawing.Point(135, 13)
        Label36.Name = "Label36"
        Label36.Size = New System.Drawing.Size(99, 15)
        Label36.TabIndex = 45
        Label36.Text = "1 to 4 = User tags"
        Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabLogEditQTH
        '
        tabLogEditQTH.Controls.Add(txtLogEditName)
        tabLogEditQTH.Controls.Add(Label20)
        tabLogEditQTH.Controls.Add(txtLogEditQTH)
        tabLogEditQTH.Controls.Add(Label12)
        tabLogEditQTH.Controls.Add(txtLogEditNotes)
        tabLogEditQTH.Controls.Add(Label7)
        tabLogEditQTH.Controls.Add(Label21)
        tabLogEditQTH.Location = New System.Drawing.Point(4, 22)
        tabLogEditQTH.Name = "tabLogEditQTH"
        tabLogEditQTH.Size = New System.Drawing.Size(243, 131)
        tabLogEditQTH.TabIndex = 1
        tabLogEditQTH.Text = "QTH"
        tabLogEditQTH.Visible = False
        '
        'txtLogEditName
        '
        txtLogEditName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditName.Location = New System.Drawing.Point(33, 11)
        txtLogEditName.MaxLength = 0
        txtLogEditName.Multiline = True
        txtLogEditName.Name = "txtLogEditName"
        txtLogEditName.Size = New System.Drawing.Size(201, 17)
        txtLogEditName.TabIndex = 230
        txtLogEditName.Text = ""
        txtLogEditName.WordWrap = False
        '
        'Label20
        '
        Label20.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Label20.Location = New System.Drawing.Point(-9, 11)
        Label20.Name = "Label20"
        Label20.Size = New System.Drawing.Size(40, 17)
        Label20.TabIndex = 8
        Label20.Text = "Name"
        Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditQTH
        '
        txtLogEditQTH.AcceptsReturn = True
        txtLogEditQTH.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditQTH.Location = New System.Drawing.Point(33, 28)
        txtLogEditQTH.MaxLength = 0
        txtLogEditQTH.Multiline = True
        txtLogEditQTH.Name = "txtLogEditQTH"
        txtLogEditQTH.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        txtLogEditQTH.Size = New System.Drawing.Size(201, 33)
        txtLogEditQTH.TabIndex = 231
        txtLogEditQTH.Text = ""
        '
        'Label12
        '
        Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Label12.Location = New System.Drawing.Point(-12, 28)
        Label12.Name = "Label12"
        Label12.Size = New System.Drawing.Size(43, 16)
        Label12.TabIndex = 10
        Label12.Text = "QTH"
        Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditNotes
        '
        txtLogEditNotes.AcceptsReturn = True
        txtLogEditNotes.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtLogEditNotes.Location = New System.Drawing.Point(33, 61)
        txtLogEditNotes.MaxLength = 0
        txtLogEditNotes.Multiline = True
        txtLogEditNotes.Name = "txtLogEditNotes"
        txtLogEditNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    End Sub
End Class
