Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tmrPoll = New System.Windows.Forms.Timer(Me.components)
        Me.tmrTimeout = New System.Windows.Forms.Timer(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuNewLog = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuOpenLog = New System.Windows.Forms.MenuItem
        Me.mnuSaveLog = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuNewList = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuOpenList = New System.Windows.Forms.MenuItem
        Me.mnuSaveList = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuLoadDXLog = New System.Windows.Forms.MenuItem
        Me.mnuSaveDX2Log = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuMMDDYYYY = New System.Windows.Forms.MenuItem
        Me.mnuDDMMYYYY = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuYYYYMMDD = New System.Windows.Forms.MenuItem
        Me.mnuYYYYDDMM = New System.Windows.Forms.MenuItem
        Me.mnuDecimalEquals = New System.Windows.Forms.MenuItem
        Me.mnuDecimalPeriod = New System.Windows.Forms.MenuItem
        Me.mnuDecimalComma = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.mnuAutoAnnounce = New System.Windows.Forms.MenuItem
        Me.mnuAnnounceCall = New System.Windows.Forms.MenuItem
        Me.MenuItem26 = New System.Windows.Forms.MenuItem
        Me.mnuCallsignLookup = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuCtrlExit = New System.Windows.Forms.MenuItem
        Me.mainMnu1 = New System.Windows.Forms.MainMenu
        Me.mnuCom = New System.Windows.Forms.MenuItem
        Me.mnuComPort = New System.Windows.Forms.MenuItem
        Me.mnuHostAdrs = New System.Windows.Forms.MenuItem
        Me.mnuBluetooth = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuSetCOMPort = New System.Windows.Forms.MenuItem
        Me.mnuBaud = New System.Windows.Forms.MenuItem
        Me.mnuHostPort = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnu57600 = New System.Windows.Forms.MenuItem
        Me.mnu38400 = New System.Windows.Forms.MenuItem
        Me.mnu19200 = New System.Windows.Forms.MenuItem
        Me.mnu9600 = New System.Windows.Forms.MenuItem
        Me.mnu4800 = New System.Windows.Forms.MenuItem
        Me.mnu2400 = New System.Windows.Forms.MenuItem
        Me.mnu1200 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.mnuPollSpeed = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.mnuHardwarePTT = New System.Windows.Forms.MenuItem
        Me.mnuSoftwarePTT = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.mnuPTTTimeout = New System.Windows.Forms.MenuItem
        Me.mnuIcomAdrs = New System.Windows.Forms.MenuItem
        Me.mnuScanOptions = New System.Windows.Forms.MenuItem
        Me.mnuScanSpeed = New System.Windows.Forms.MenuItem
        Me.mnuScanPause = New System.Windows.Forms.MenuItem
        Me.mnuUnSq = New System.Windows.Forms.MenuItem
        Me.mnuUnSqPause = New System.Windows.Forms.MenuItem
        Me.mnuUnSqHold = New System.Windows.Forms.MenuItem
        Me.mnuUnSqStop = New System.Windows.Forms.MenuItem
        Me.mnuSMtr = New System.Windows.Forms.MenuItem
        Me.mnuSMtrSet = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.mnuSMtrPause = New System.Windows.Forms.MenuItem
        Me.mnuSMtrHold = New System.Windows.Forms.MenuItem
        Me.mnuSMtrStop = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuClearHistory = New System.Windows.Forms.MenuItem
        Me.MenuItem32 = New System.Windows.Forms.MenuItem
        Me.MenuItem37 = New System.Windows.Forms.MenuItem
        Me.mnuShowDX = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.mnuGetPrevSpots = New System.Windows.Forms.MenuItem
        Me.mnuRadioDiagnostics = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrAddWhiteSpace = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrSave2Log = New System.Windows.Forms.MenuItem
        Me.MenuItem34 = New System.Windows.Forms.MenuItem
        Me.mnuShowList = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.mnuListToggleSel = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.mnuListSelAll = New System.Windows.Forms.MenuItem
        Me.mnuListUnSel = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.mnuListSortName = New System.Windows.Forms.MenuItem
        Me.mnuListSortRxFreq = New System.Windows.Forms.MenuItem
        Me.mnuListSortRxMode = New System.Windows.Forms.MenuItem
        Me.MenuItem27 = New System.Windows.Forms.MenuItem
        Me.mnuListAdd = New System.Windows.Forms.MenuItem
        Me.mnuListEdit = New System.Windows.Forms.MenuItem
        Me.mnuListDel = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuTrackSelected = New System.Windows.Forms.MenuItem
        Me.mnuSaveScanActivity = New System.Windows.Forms.MenuItem
        Me.MenuItem36 = New System.Windows.Forms.MenuItem
        Me.mnuShowLog = New System.Windows.Forms.MenuItem
        Me.MenuItem28 = New System.Windows.Forms.MenuItem
        Me.mnuLogAdd = New System.Windows.Forms.MenuItem
        Me.mnuLogEdit = New System.Windows.Forms.MenuItem
        Me.mnuLogDelete = New System.Windows.Forms.MenuItem
        Me.mnuKeyer = New System.Windows.Forms.MenuItem
        Me.mnuKeySettings = New System.Windows.Forms.MenuItem
        Me.MenuItem31 = New System.Windows.Forms.MenuItem
        Me.mnuKeyTxFile = New System.Windows.Forms.MenuItem
        Me.MenuItem33 = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM1 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM2 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM3 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM4 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM5 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM6 = New System.Windows.Forms.MenuItem
        Me.mnuKeyCQ1 = New System.Windows.Forms.MenuItem
        Me.mnuKeyCQ2 = New System.Windows.Forms.MenuItem
        Me.MenuItem35 = New System.Windows.Forms.MenuItem
        Me.mnuKeyTnx = New System.Windows.Forms.MenuItem
        Me.mnuKeyRST = New System.Windows.Forms.MenuItem
        Me.mnuKeyQTH = New System.Windows.Forms.MenuItem
        Me.mnuKeyName = New System.Windows.Forms.MenuItem
        Me.mnuKeyBrag = New System.Windows.Forms.MenuItem
        Me.mnuKeyBk2U = New System.Windows.Forms.MenuItem
        Me.MenuItem42 = New System.Windows.Forms.MenuItem
        Me.mnuKeyCT1 = New System.Windows.Forms.MenuItem
        Me.mnuKeyCT2 = New System.Windows.Forms.MenuItem
        Me.mnuListOp = New System.Windows.Forms.ContextMenu
        Me.mnuListOpToggleSel = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.mnuListOpAdd = New System.Windows.Forms.MenuItem
        Me.mnuListOpEdit = New System.Windows.Forms.MenuItem
        Me.mnuListOpDel = New System.Windows.Forms.MenuItem
        Me.mnuLogOp = New System.Windows.Forms.ContextMenu
        Me.mnuLogOpAdd = New System.Windows.Forms.MenuItem
        Me.mnuLogOpEdit = New System.Windows.Forms.MenuItem
        Me.mnuLogOpDel = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrAdrs = New System.Windows.Forms.ContextMenu
        Me.mnuDXClstrAddAdrs = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrEditAdrs = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrDelAdrs = New System.Windows.Forms.MenuItem
        Me.mnuTxData = New System.Windows.Forms.ContextMenu
        Me.mnuDXClstrEditTxData = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrAddTxData = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrDelTxData = New System.Windows.Forms.MenuItem
        Me.grdMem = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdRxFreq = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdRxMode = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdShift = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdTxShift = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdTxMode = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCTCSS = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCode = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdDisplay = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCol1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCol2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCol3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCol4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.openFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.saveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.tmrSocDX = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDelay = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSocRadio = New System.Windows.Forms.Timer(Me.components)
        Me.btnOnLine = New System.Windows.Forms.Button
        Me.gbxList = New System.Windows.Forms.GroupBox
        Me.btnGbxListClose = New System.Windows.Forms.Button
        Me.grdList = New System.Windows.Forms.DataGrid
        Me.lblListName = New System.Windows.Forms.Label
        Me.lblListModified = New System.Windows.Forms.Label
        Me.gbxDx = New System.Windows.Forms.GroupBox
        Me.pnlDXFilter = New System.Windows.Forms.Panel
        Me.btnDXClearAll = New System.Windows.Forms.Button
        Me.btnDXSelectAll = New System.Windows.Forms.Button
        Me.btnDXFilterExit = New System.Windows.Forms.Button
        Me.chkDX440 = New System.Windows.Forms.CheckBox
        Me.chkDX220 = New System.Windows.Forms.CheckBox
        Me.chkDX2 = New System.Windows.Forms.CheckBox
        Me.chkDX6 = New System.Windows.Forms.CheckBox
        Me.chkDX10 = New System.Windows.Forms.CheckBox
        Me.chkDX12 = New System.Windows.Forms.CheckBox
        Me.chkDX15 = New System.Windows.Forms.CheckBox
        Me.chkDX17 = New System.Windows.Forms.CheckBox
        Me.chkDX20 = New System.Windows.Forms.CheckBox
        Me.chkDX30 = New System.Windows.Forms.CheckBox
        Me.chkDX40 = New System.Windows.Forms.CheckBox
        Me.chkDX60 = New System.Windows.Forms.CheckBox
        Me.chkDX80 = New System.Windows.Forms.CheckBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.chkDX160 = New System.Windows.Forms.CheckBox
        Me.btnDXLookupCall = New System.Windows.Forms.Button
        Me.btnDXFilter = New System.Windows.Forms.Button
        Me.btnGbxDxClose = New System.Windows.Forms.Button
        Me.txtDXClstrTxData = New System.Windows.Forms.TextBox
        Me.btnDXClstrClr = New System.Windows.Forms.Button
        Me.chkDXClstrScan4DX = New System.Windows.Forms.CheckBox
        Me.btnDXClstrConn = New System.Windows.Forms.Button
        Me.btnDXClstrTx = New System.Windows.Forms.Button
        Me.txtcall = New System.Windows.Forms.TextBox
        Me.cboDXClstrAdrs = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cboDXClstrTxData = New System.Windows.Forms.ComboBox
        Me.lstLog = New System.Windows.Forms.ListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkDXAutoCallLookup = New System.Windows.Forms.CheckBox
        Me.pnlEditLog = New System.Windows.Forms.Panel
        Me.btnLogEditHold = New System.Windows.Forms.Button
        Me.hscLogEditSelect = New System.Windows.Forms.HScrollBar
        Me.lblLogEditEntryNum = New System.Windows.Forms.Label
        Me.tabLogEdit = New System.Windows.Forms.TabControl
        Me.tabLogEditContest = New System.Windows.Forms.TabPage
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtLogEditResult4 = New System.Windows.Forms.TextBox
        Me.txtLogEditResult3 = New System.Windows.Forms.TextBox
        Me.txtLogEditResult2 = New System.Windows.Forms.TextBox
        Me.txtLogEditResult1 = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtLogEditTag4 = New System.Windows.Forms.TextBox
        Me.txtLogEditTag3 = New System.Windows.Forms.TextBox
        Me.txtLogEditTag2 = New System.Windows.Forms.TextBox
        Me.txtLogEditCntstID = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtLogEditTag1 = New System.Windows.Forms.TextBox
        Me.txtLogEditSRX = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtLogEditSTX = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.tabLogEditQTH = New System.Windows.Forms.TabPage
        Me.txtLogEditName = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtLogEditQTH = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtLogEditNotes = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.tabLogEditQSO = New System.Windows.Forms.TabPage
        Me.txtLogEditFreq = New System.Windows.Forms.TextBox
        Me.txtLogEditPwr = New System.Windows.Forms.TextBox
        Me.chkQSLR = New System.Windows.Forms.CheckBox
        Me.chkQSLS = New System.Windows.Forms.CheckBox
        Me.txtLogEditOper = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtLogEditRSTR = New System.Windows.Forms.TextBox
        Me.TxtLogEditRSTS = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.btnLogEditNow = New System.Windows.Forms.Button
        Me.txtLogEditDate = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.cboLogEditMode = New System.Windows.Forms.ComboBox
        Me.txtLogEditCall = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.btnLogCallLookup = New System.Windows.Forms.Button
        Me.btnLogEditUpdate = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboLogEditBand = New System.Windows.Forms.ComboBox
        Me.btnLogEditDelete = New System.Windows.Forms.Button
        Me.btnLogEditOK = New System.Windows.Forms.Button
        Me.btnLogEditCancel = New System.Windows.Forms.Button
        Me.txtLogEditReturn = New System.Windows.Forms.TextBox
        Me.pnlKeyPad = New System.Windows.Forms.Panel
        Me.btn0 = New System.Windows.Forms.Button
        Me.btn3 = New System.Windows.Forms.Button
        Me.btn2 = New System.Windows.Forms.Button
        Me.btnClr = New System.Windows.Forms.Button
        Me.btn6 = New System.Windows.Forms.Button
        Me.btn5 = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btn9 = New System.Windows.Forms.Button
        Me.btn8 = New System.Windows.Forms.Button
        Me.btnEsc = New System.Windows.Forms.Button
        Me.btn1 = New System.Windows.Forms.Button
        Me.btn4 = New System.Windows.Forms.Button
        Me.btn7 = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnMinus = New System.Windows.Forms.Button
        Me.btnPlus = New System.Windows.Forms.Button
        Me.txtFreqInput = New System.Windows.Forms.TextBox
        Me.btnDot = New System.Windows.Forms.Button
        Me.lblKeyPad = New System.Windows.Forms.Label
        Me.txtKeyPadReturnType = New System.Windows.Forms.TextBox
        Me.tabCtrl = New System.Windows.Forms.TabControl
        Me.tabControl = New System.Windows.Forms.TabPage
        Me.pnlScope = New System.Windows.Forms.Panel
        Me.btnScopeHold = New System.Windows.Forms.Button
        Me.btnZoom = New System.Windows.Forms.Button
        Me.picScope = New System.Windows.Forms.PictureBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.txtFreqScroll = New System.Windows.Forms.TextBox
        Me.btnBtnBar = New System.Windows.Forms.Button
        Me.txtTxOffset = New System.Windows.Forms.TextBox
        Me.lblTxOffset = New System.Windows.Forms.Label
        Me.lblNarrow = New System.Windows.Forms.Label
        Me.chkVFOMode = New System.Windows.Forms.CheckBox
        Me.cboVFOMode = New System.Windows.Forms.ComboBox
        Me.btnPTT = New System.Windows.Forms.Button
        Me.btnCtrlScan = New System.Windows.Forms.Button
        Me.cboSliderRes = New System.Windows.Forms.ComboBox
        Me.cboHistory = New System.Windows.Forms.ComboBox
        Me.cboScanType = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkUseCBOMode = New System.Windows.Forms.CheckBox
        Me.lblMem = New System.Windows.Forms.Label
        Me.vsc1m = New System.Windows.Forms.VScrollBar
        Me.cboRadio = New System.Windows.Forms.ComboBox
        Me.cboModel = New System.Windows.Forms.ComboBox
        Me.cboMode = New System.Windows.Forms.ComboBox
        Me.cboBand = New System.Windows.Forms.ComboBox
        Me.lblName = New System.Windows.Forms.Label
        Me.txtFreq = New System.Windows.Forms.TextBox
        Me.vsc100k = New System.Windows.Forms.VScrollBar
        Me.vsc10k = New System.Windows.Forms.VScrollBar
        Me.vsc1000 = New System.Windows.Forms.VScrollBar
        Me.vsc100 = New System.Windows.Forms.VScrollBar
        Me.vsc10 = New System.Windows.Forms.VScrollBar
        Me.vscMem = New System.Windows.Forms.VScrollBar
        Me.vscBand = New System.Windows.Forms.VScrollBar
        Me.btnLock = New System.Windows.Forms.Button
        Me.btnCtrlEdit = New System.Windows.Forms.Button
        Me.chkBandSpread = New System.Windows.Forms.CheckBox
        Me.btnCtrlLog = New System.Windows.Forms.Button
        Me.btnPlayWav = New System.Windows.Forms.Button
        Me.btnCtrlSave = New System.Windows.Forms.Button
        Me.btnSplit = New System.Windows.Forms.Button
        Me.btnAB = New System.Windows.Forms.Button
        Me.btnVFO = New System.Windows.Forms.Button
        Me.hscCoarse = New System.Windows.Forms.HScrollBar
        Me.prgSMtr = New System.Windows.Forms.ProgressBar
        Me.lblSMtr = New System.Windows.Forms.Label
        Me.cboTone = New System.Windows.Forms.ComboBox
        Me.cboDCS = New System.Windows.Forms.ComboBox
        Me.cboToneType = New System.Windows.Forms.ComboBox
        Me.lblNotes = New System.Windows.Forms.Label
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.btnShowDX = New System.Windows.Forms.Button
        Me.btnShowList = New System.Windows.Forms.Button
        Me.btnShowLog = New System.Windows.Forms.Button
        Me.picBtnBar = New System.Windows.Forms.PictureBox
        Me.pnlScanRange = New System.Windows.Forms.Panel
        Me.txtScanOldEnd = New System.Windows.Forms.TextBox
        Me.txtScanOldStart = New System.Windows.Forms.TextBox
        Me.txtScanEnd = New System.Windows.Forms.TextBox
        Me.txtScanStart = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.btnScanRangeCancel = New System.Windows.Forms.Button
        Me.btnScanRangeOK = New System.Windows.Forms.Button
        Me.tabKey = New System.Windows.Forms.TabPage
        Me.pnlKeyOptions = New System.Windows.Forms.Panel
        Me.btnKeyOptionsExit = New System.Windows.Forms.Button
        Me.Label47 = New System.Windows.Forms.Label
        Me.chkKeyCTSpacing = New System.Windows.Forms.CheckBox
        Me.btnKeyOptionsOK = New System.Windows.Forms.Button
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.cboKeyFarnsSpd = New System.Windows.Forms.ComboBox
        Me.chkKeyAutoSpace = New System.Windows.Forms.CheckBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.cboKeySideTone = New System.Windows.Forms.ComboBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.cboKeyOutput = New System.Windows.Forms.ComboBox
        Me.chkKeySwap = New System.Windows.Forms.CheckBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.cboKeyMode = New System.Windows.Forms.ComboBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.chkKeyerBTPort = New System.Windows.Forms.CheckBox
        Me.cboKeyerComPort = New System.Windows.Forms.ComboBox
        Me.btnKeyerOnline = New System.Windows.Forms.Button
        Me.chkKeyEdit = New System.Windows.Forms.CheckBox
        Me.btnKeyRpt = New System.Windows.Forms.Button
        Me.btnKey2Log = New System.Windows.Forms.Button
        Me.lblKeyBusy = New System.Windows.Forms.Label
        Me.txtKeyBuffer = New System.Windows.Forms.TextBox
        Me.btnKeyClear = New System.Windows.Forms.Button
        Me.txtKeyTx = New System.Windows.Forms.TextBox
        Me.btnKeyPause = New System.Windows.Forms.Button
        Me.btnKeyTune = New System.Windows.Forms.Button
        Me.cboKeyWPM = New System.Windows.Forms.ComboBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.btnKeyM6 = New System.Windows.Forms.Button
        Me.btnKeyM5 = New System.Windows.Forms.Button
        Me.btnKeyM3 = New System.Windows.Forms.Button
        Me.btnKeyM2 = New System.Windows.Forms.Button
        Me.btnKeyCT1 = New System.Windows.Forms.Button
        Me.btnKeyCT2 = New System.Windows.Forms.Button
        Me.btnKeyBrag = New System.Windows.Forms.Button
        Me.btnKeyStrt = New System.Windows.Forms.Button
        Me.btnKeySTX = New System.Windows.Forms.Button
        Me.btnKeyCQ1 = New System.Windows.Forms.Button
        Me.btnKeyCQ2 = New System.Windows.Forms.Button
        Me.btnKeyBk2U = New System.Windows.Forms.Button
        Me.btnKeyName = New System.Windows.Forms.Button
        Me.btnKeyQTH = New System.Windows.Forms.Button
        Me.btnKeyRST = New System.Windows.Forms.Button
        Me.btnKeyCall = New System.Windows.Forms.Button
        Me.btnKeyMe = New System.Windows.Forms.Button
        Me.btnKeyM1 = New System.Windows.Forms.Button
        Me.btnKeyM4 = New System.Windows.Forms.Button
        Me.lblKeyPdl = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.gbxLog = New System.Windows.Forms.GroupBox
        Me.btnGbxLogClose = New System.Windows.Forms.Button
        Me.lblLogName = New System.Windows.Forms.Label
        Me.grdLog = New System.Windows.Forms.DataGrid
        Me.lblLogModified = New System.Windows.Forms.Label
        Me.pnlEditList = New System.Windows.Forms.Panel
        Me.txtListOffset = New System.Windows.Forms.TextBox
        Me.lblListOffset = New System.Windows.Forms.Label
        Me.chkListPriority = New System.Windows.Forms.CheckBox
        Me.btnListEditOk = New System.Windows.Forms.Button
        Me.cboEditListHeader = New System.Windows.Forms.ComboBox
        Me.cboListRxMode = New System.Windows.Forms.ComboBox
        Me.txtListRxFreq = New System.Windows.Forms.TextBox
        Me.btnListEditApply = New System.Windows.Forms.Button
        Me.btnListEditCancel = New System.Windows.Forms.Button
        Me.cboListToneType = New System.Windows.Forms.ComboBox
        Me.txtListNotes = New System.Windows.Forms.TextBox
        Me.txtListName = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblListTnType = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblListEdit = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnEditSend2Radio = New System.Windows.Forms.Button
        Me.txtEditReturn = New System.Windows.Forms.TextBox
        Me.cboListTone = New System.Windows.Forms.ComboBox
        Me.lblListTnCode = New System.Windows.Forms.Label
        Me.cboListDCS = New System.Windows.Forms.ComboBox
        Me.pnlCallLookUp = New System.Windows.Forms.Panel
        Me.btnCallLookupExit = New System.Windows.Forms.Button
        Me.lblCallName = New System.Windows.Forms.Label
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlBluetooth = New System.Windows.Forms.Panel
        Me.Label53 = New System.Windows.Forms.Label
        Me.cboBTType = New System.Windows.Forms.ComboBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.cboBluePower = New System.Windows.Forms.ComboBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.cboBlueTxPwr = New System.Windows.Forms.ComboBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.cboBlueBaud = New System.Windows.Forms.ComboBox
        Me.txtBlueName = New System.Windows.Forms.TextBox
        Me.btnBluetoothExit = New System.Windows.Forms.Button
        Me.btnBlueSave = New System.Windows.Forms.Button
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.pnlBlueProgress = New System.Windows.Forms.Panel
        Me.lblBlueAirProgress = New System.Windows.Forms.Label
        Me.gbxList.SuspendLayout()
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxDx.SuspendLayout()
        Me.pnlDXFilter.SuspendLayout()
        Me.pnlEditLog.SuspendLayout()
        Me.tabLogEdit.SuspendLayout()
        Me.tabLogEditContest.SuspendLayout()
        Me.tabLogEditQTH.SuspendLayout()
        Me.tabLogEditQSO.SuspendLayout()
        Me.pnlKeyPad.SuspendLayout()
        Me.tabCtrl.SuspendLayout()
        Me.tabControl.SuspendLayout()
        Me.pnlScope.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlScanRange.SuspendLayout()
        Me.tabKey.SuspendLayout()
        Me.pnlKeyOptions.SuspendLayout()
        Me.gbxLog.SuspendLayout()
        CType(Me.grdLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEditList.SuspendLayout()
        Me.pnlCallLookUp.SuspendLayout()
        Me.pnlBluetooth.SuspendLayout()
        Me.pnlBlueProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrPoll
        '
        Me.tmrPoll.Interval = 1000
        '
        'tmrTimeout
        '
        Me.tmrTimeout.Interval = 900
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem7, Me.MenuItem5, Me.MenuItem2, Me.MenuItem25, Me.MenuItem26, Me.mnuCallsignLookup, Me.MenuItem21, Me.mnuAbout, Me.mnuCtrlExit})
        Me.mnuFile.Text = "File"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 0
        Me.MenuItem7.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewLog, Me.MenuItem4, Me.mnuOpenLog, Me.mnuSaveLog})
        Me.MenuItem7.Text = "Log"
        '
        'mnuNewLog
        '
        Me.mnuNewLog.Index = 0
        Me.mnuNewLog.Text = "New Log"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 1
        Me.MenuItem4.Text = "-"
        '
        'mnuOpenLog
        '
        Me.mnuOpenLog.Index = 2
        Me.mnuOpenLog.Text = "Open Log"
        '
        'mnuSaveLog
        '
        Me.mnuSaveLog.Index = 3
        Me.mnuSaveLog.Text = "Save Log"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewList, Me.MenuItem9, Me.mnuOpenList, Me.mnuSaveList})
        Me.MenuItem5.Text = "List"
        '
        'mnuNewList
        '
        Me.mnuNewList.Index = 0
        Me.mnuNewList.Text = "New List"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 1
        Me.MenuItem9.Text = "-"
        '
        'mnuOpenList
        '
        Me.mnuOpenList.Index = 2
        Me.mnuOpenList.Text = "Open List"
        '
        'mnuSaveList
        '
        Me.mnuSaveList.Index = 3
        Me.mnuSaveList.Text = "Save List"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLoadDXLog, Me.mnuSaveDX2Log})
        Me.MenuItem2.Text = "DX Clstr"
        '
        'mnuLoadDXLog
        '
        Me.mnuLoadDXLog.Index = 0
        Me.mnuLoadDXLog.Text = "Open DX Clstr File"
        '
        'mnuSaveDX2Log
        '
        Me.mnuSaveDX2Log.Index = 1
        Me.mnuSaveDX2Log.Text = "Save DX Clstr File"
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 3
        Me.MenuItem25.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.mnuDecimalEquals, Me.MenuItem18, Me.mnuAutoAnnounce, Me.mnuAnnounceCall})
        Me.MenuItem25.Text = "Options"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMMDDYYYY, Me.mnuDDMMYYYY, Me.MenuItem13, Me.mnuYYYYMMDD, Me.mnuYYYYDDMM})
        Me.MenuItem3.Text = "Local Date Format"
        '
        'mnuMMDDYYYY
        '
        Me.mnuMMDDYYYY.Checked = True
        Me.mnuMMDDYYYY.Index = 0
        Me.mnuMMDDYYYY.Text = "MM DD YYYY"
        '
        'mnuDDMMYYYY
        '
        Me.mnuDDMMYYYY.Index = 1
        Me.mnuDDMMYYYY.Text = "DD MM YYYY"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 2
        Me.MenuItem13.Text = "-"
        '
        'mnuYYYYMMDD
        '
        Me.mnuYYYYMMDD.Index = 3
        Me.mnuYYYYMMDD.Text = "YYYY MM DD"
        '
        'mnuYYYYDDMM
        '
        Me.mnuYYYYDDMM.Index = 4
        Me.mnuYYYYDDMM.Text = "YYYY DD MM"
        '
        'mnuDecimalEquals
        '
        Me.mnuDecimalEquals.Index = 1
        Me.mnuDecimalEquals.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDecimalPeriod, Me.mnuDecimalComma})
        Me.mnuDecimalEquals.Text = "Decimal = ."
        '
        'mnuDecimalPeriod
        '
        Me.mnuDecimalPeriod.Checked = True
        Me.mnuDecimalPeriod.Index = 0
        Me.mnuDecimalPeriod.Text = "Period"
        '
        'mnuDecimalComma
        '
        Me.mnuDecimalComma.Index = 1
        Me.mnuDecimalComma.Text = "Comma"
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 2
        Me.MenuItem18.Text = "-"
        '
        'mnuAutoAnnounce
        '
        Me.mnuAutoAnnounce.Index = 3
        Me.mnuAutoAnnounce.Text = "Auto - Announce Freq/Mode"
        '
        'mnuAnnounceCall
        '
        Me.mnuAnnounceCall.Index = 4
        Me.mnuAnnounceCall.Text = "Auto - Annouce Call"
        '
        'MenuItem26
        '
        Me.MenuItem26.Index = 4
        Me.MenuItem26.Text = "-"
        '
        'mnuCallsignLookup
        '
        Me.mnuCallsignLookup.Index = 5
        Me.mnuCallsignLookup.Text = "Callsign Lookup"
        '
        'MenuItem21
        '
        Me.MenuItem21.Index = 6
        Me.MenuItem21.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 7
        Me.mnuAbout.Text = "About"
        '
        'mnuCtrlExit
        '
        Me.mnuCtrlExit.Index = 8
        Me.mnuCtrlExit.Text = "Exit"
        '
        'mainMnu1
        '
        Me.mainMnu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuCom, Me.mnuScanOptions, Me.MenuItem32, Me.mnuKeyer})
        '
        'mnuCom
        '
        Me.mnuCom.Index = 1
        Me.mnuCom.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuComPort, Me.mnuBaud, Me.MenuItem15, Me.mnuPollSpeed, Me.MenuItem14, Me.mnuIcomAdrs})
        Me.mnuCom.Text = "  Comm"
        '
        'mnuComPort
        '
        Me.mnuComPort.Index = 0
        Me.mnuComPort.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHostAdrs, Me.mnuBluetooth, Me.MenuItem8, Me.mnuSetCOMPort})
        Me.mnuComPort.Text = "COM Port = 1"
        '
        'mnuHostAdrs
        '
        Me.mnuHostAdrs.Index = 0
        Me.mnuHostAdrs.Text = "TCP/IP Host Adrs/URL"
        '
        'mnuBluetooth
        '
        Me.mnuBluetooth.Index = 1
        Me.mnuBluetooth.Text = "Bluetooth Options"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.Text = "-"
        '
        'mnuSetCOMPort
        '
        Me.mnuSetCOMPort.Index = 3
        Me.mnuSetCOMPort.Text = "Set COM Port"
        '
        'mnuBaud
        '
        Me.mnuBaud.Index = 1
        Me.mnuBaud.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHostPort, Me.MenuItem10, Me.mnu57600, Me.mnu38400, Me.mnu19200, Me.mnu9600, Me.mnu4800, Me.mnu2400, Me.mnu1200})
        Me.mnuBaud.Text = "Baud = 9600"
        '
        'mnuHostPort
        '
        Me.mnuHostPort.Index = 0
        Me.mnuHostPort.Text = "TCP/IP Host Port"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 1
        Me.MenuItem10.Text = "-"
        '
        'mnu57600
        '
        Me.mnu57600.Index = 2
        Me.mnu57600.Text = "57600"
        '
        'mnu38400
        '
        Me.mnu38400.Index = 3
        Me.mnu38400.Text = "38400"
        '
        'mnu19200
        '
        Me.mnu19200.Index = 4
        Me.mnu19200.Text = "19200"
        '
        'mnu9600
        '
        Me.mnu9600.Index = 5
        Me.mnu9600.Text = "9600"
        '
        'mnu4800
        '
        Me.mnu4800.Index = 6
        Me.mnu4800.Text = "4800"
        '
        'mnu2400
        '
        Me.mnu2400.Index = 7
        Me.mnu2400.Text = "2400"
        '
        'mnu1200
        '
        Me.mnu1200.Index = 8
        Me.mnu1200.Text = "1200"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 2
        Me.MenuItem15.Text = "-"
        '
        'mnuPollSpeed
        '
        Me.mnuPollSpeed.Index = 3
        Me.mnuPollSpeed.Text = "Poll Speed=350 mS"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 4
        Me.MenuItem14.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHardwarePTT, Me.mnuSoftwarePTT, Me.MenuItem19, Me.mnuPTTTimeout})
        Me.MenuItem14.Text = "PTT Options"
        '
        'mnuHardwarePTT
        '
        Me.mnuHardwarePTT.Index = 0
        Me.mnuHardwarePTT.Text = "Hardware PTT"
        '
        'mnuSoftwarePTT
        '
        Me.mnuSoftwarePTT.Index = 1
        Me.mnuSoftwarePTT.Text = "Software PTT"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 2
        Me.MenuItem19.Text = "-"
        '
        'mnuPTTTimeout
        '
        Me.mnuPTTTimeout.Index = 3
        Me.mnuPTTTimeout.Text = "Timeout=120s"
        '
        'mnuIcomAdrs
        '
        Me.mnuIcomAdrs.Index = 5
        Me.mnuIcomAdrs.Text = "Icom Adrs=04 "
        '
        'mnuScanOptions
        '
        Me.mnuScanOptions.Index = 2
        Me.mnuScanOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuScanSpeed, Me.mnuScanPause, Me.mnuUnSq, Me.mnuSMtr, Me.MenuItem6, Me.mnuClearHistory})
        Me.mnuScanOptions.Text = "Scan"
        '
        'mnuScanSpeed
        '
        Me.mnuScanSpeed.Index = 0
        Me.mnuScanSpeed.Text = "Scan Speed (500 mS)"
        '
        'mnuScanPause
        '
        Me.mnuScanPause.Index = 1
        Me.mnuScanPause.Text = "Scan Pause (5000 ms)"
        '
        'mnuUnSq
        '
        Me.mnuUnSq.Index = 2
        Me.mnuUnSq.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuUnSqPause, Me.mnuUnSqHold, Me.mnuUnSqStop})
        Me.mnuUnSq.Text = "On Unsquelch"
        '
        'mnuUnSqPause
        '
        Me.mnuUnSqPause.Index = 0
        Me.mnuUnSqPause.Text = "Pause"
        '
        'mnuUnSqHold
        '
        Me.mnuUnSqHold.Index = 1
        Me.mnuUnSqHold.Text = "Hold"
        '
        'mnuUnSqStop
        '
        Me.mnuUnSqStop.Index = 2
        Me.mnuUnSqStop.Text = "Stop"
        '
        'mnuSMtr
        '
        Me.mnuSMtr.Index = 3
        Me.mnuSMtr.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSMtrSet, Me.MenuItem24, Me.mnuSMtrPause, Me.mnuSMtrHold, Me.mnuSMtrStop})
        Me.mnuSMtr.Text = "On S-Meter"
        '
        'mnuSMtrSet
        '
        Me.mnuSMtrSet.Index = 0
        Me.mnuSMtrSet.Text = "Set Threshold"
        '
        'MenuItem24
        '
        Me.MenuItem24.Index = 1
        Me.MenuItem24.Text = "-"
        '
        'mnuSMtrPause
        '
        Me.mnuSMtrPause.Index = 2
        Me.mnuSMtrPause.Text = "Pause"
        '
        'mnuSMtrHold
        '
        Me.mnuSMtrHold.Index = 3
        Me.mnuSMtrHold.Text = "Hold"
        '
        'mnuSMtrStop
        '
        Me.mnuSMtrStop.Index = 4
        Me.mnuSMtrStop.Text = "Stop"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 4
        Me.MenuItem6.Text = "-"
        '
        'mnuClearHistory
        '
        Me.mnuClearHistory.Index = 5
        Me.mnuClearHistory.Text = "Clear History"
        '
        'MenuItem32
        '
        Me.MenuItem32.Index = 3
        Me.MenuItem32.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem37, Me.MenuItem34, Me.MenuItem36})
        Me.MenuItem32.Text = "Window"
        '
        'MenuItem37
        '
        Me.MenuItem37.Index = 0
        Me.MenuItem37.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuShowDX, Me.MenuItem29, Me.mnuGetPrevSpots, Me.mnuRadioDiagnostics, Me.MenuItem11, Me.mnuDXClstrAddWhiteSpace, Me.MenuItem16, Me.mnuDXClstrSave2Log})
        Me.MenuItem37.Text = "DX Cluster"
        '
        'mnuShowDX
        '
        Me.mnuShowDX.Index = 0
        Me.mnuShowDX.Text = "Show DX Cluster"
        '
        'MenuItem29
        '
        Me.MenuItem29.Index = 1
        Me.MenuItem29.Text = "-"
        '
        'mnuGetPrevSpots
        '
        Me.mnuGetPrevSpots.Checked = True
        Me.mnuGetPrevSpots.Index = 2
        Me.mnuGetPrevSpots.Text = "Get Previous Spots"
        '
        'mnuRadioDiagnostics
        '
        Me.mnuRadioDiagnostics.Index = 3
        Me.mnuRadioDiagnostics.Text = "Radio Diagnostics"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 4
        Me.MenuItem11.Text = "-"
        '
        'mnuDXClstrAddWhiteSpace
        '
        Me.mnuDXClstrAddWhiteSpace.Checked = True
        Me.mnuDXClstrAddWhiteSpace.Index = 5
        Me.mnuDXClstrAddWhiteSpace.Text = "Add Whitespace"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 6
        Me.MenuItem16.Text = "-"
        '
        'mnuDXClstrSave2Log
        '
        Me.mnuDXClstrSave2Log.Enabled = False
        Me.mnuDXClstrSave2Log.Index = 7
        Me.mnuDXClstrSave2Log.Text = "Save to Log"
        '
        'MenuItem34
        '
        Me.MenuItem34.Index = 1
        Me.MenuItem34.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuShowList, Me.MenuItem23, Me.mnuListToggleSel, Me.MenuItem12, Me.MenuItem17, Me.MenuItem27, Me.mnuListAdd, Me.mnuListEdit, Me.mnuListDel, Me.MenuItem1, Me.mnuTrackSelected, Me.mnuSaveScanActivity})
        Me.MenuItem34.Text = "Freq List"
        '
        'mnuShowList
        '
        Me.mnuShowList.Index = 0
        Me.mnuShowList.Text = "Show Freq List"
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 1
        Me.MenuItem23.Text = "-"
        '
        'mnuListToggleSel
        '
        Me.mnuListToggleSel.Index = 2
        Me.mnuListToggleSel.Text = "Toggle Priority"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 3
        Me.MenuItem12.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuListSelAll, Me.mnuListUnSel})
        Me.MenuItem12.Text = "Priority"
        '
        'mnuListSelAll
        '
        Me.mnuListSelAll.Index = 0
        Me.mnuListSelAll.Text = "Select All"
        '
        'mnuListUnSel
        '
        Me.mnuListUnSel.Index = 1
        Me.mnuListUnSel.Text = "Unselect All"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 4
        Me.MenuItem17.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuListSortName, Me.mnuListSortRxFreq, Me.mnuListSortRxMode})
        Me.MenuItem17.Text = "Sort by"
        '
        'mnuListSortName
        '
        Me.mnuListSortName.Index = 0
        Me.mnuListSortName.Text = "Name"
        '
        'mnuListSortRxFreq
        '
        Me.mnuListSortRxFreq.Index = 1
        Me.mnuListSortRxFreq.Text = "RxFreq"
        '
        'mnuListSortRxMode
        '
        Me.mnuListSortRxMode.Index = 2
        Me.mnuListSortRxMode.Text = "RxMode"
        '
        'MenuItem27
        '
        Me.MenuItem27.Index = 5
        Me.MenuItem27.Text = "-"
        '
        'mnuListAdd
        '
        Me.mnuListAdd.Index = 6
        Me.mnuListAdd.Text = "Add"
        '
        'mnuListEdit
        '
        Me.mnuListEdit.Index = 7
        Me.mnuListEdit.Text = "Edit"
        '
        'mnuListDel
        '
        Me.mnuListDel.Index = 8
        Me.mnuListDel.Text = "Delete"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 9
        Me.MenuItem1.Text = "-"
        '
        'mnuTrackSelected
        '
        Me.mnuTrackSelected.Checked = True
        Me.mnuTrackSelected.Index = 10
        Me.mnuTrackSelected.Text = "Track Selected"
        '
        'mnuSaveScanActivity
        '
        Me.mnuSaveScanActivity.Index = 11
        Me.mnuSaveScanActivity.Text = "Save Scan Activity"
        '
        'MenuItem36
        '
        Me.MenuItem36.Index = 2
        Me.MenuItem36.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuShowLog, Me.MenuItem28, Me.mnuLogAdd, Me.mnuLogEdit, Me.mnuLogDelete})
        Me.MenuItem36.Text = "Log"
        '
        'mnuShowLog
        '
        Me.mnuShowLog.Index = 0
        Me.mnuShowLog.Text = "Show Log"
        '
        'MenuItem28
        '
        Me.MenuItem28.Index = 1
        Me.MenuItem28.Text = "-"
        '
        'mnuLogAdd
        '
        Me.mnuLogAdd.Index = 2
        Me.mnuLogAdd.Text = "Add"
        '
        'mnuLogEdit
        '
        Me.mnuLogEdit.Index = 3
        Me.mnuLogEdit.Text = "Edit"
        '
        'mnuLogDelete
        '
        Me.mnuLogDelete.Index = 4
        Me.mnuLogDelete.Text = "Delete"
        '
        'mnuKeyer
        '
        Me.mnuKeyer.Index = 4
        Me.mnuKeyer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuKeySettings, Me.MenuItem31, Me.mnuKeyTxFile, Me.MenuItem33})
        Me.mnuKeyer.Text = "Keyer"
        Me.mnuKeyer.Visible = False
        '
        'mnuKeySettings
        '
        Me.mnuKeySettings.Enabled = False
        Me.mnuKeySettings.Index = 0
        Me.mnuKeySettings.Text = "Settings"
        '
        'MenuItem31
        '
        Me.MenuItem31.Index = 1
        Me.MenuItem31.Text = "-"
        '
        'mnuKeyTxFile
        '
        Me.mnuKeyTxFile.Index = 2
        Me.mnuKeyTxFile.Text = "Tx File..."
        '
        'MenuItem33
        '
        Me.MenuItem33.Index = 3
        Me.MenuItem33.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem30, Me.mnuKeyCQ1, Me.mnuKeyCQ2, Me.MenuItem35, Me.mnuKeyTnx, Me.mnuKeyRST, Me.mnuKeyQTH, Me.mnuKeyName, Me.mnuKeyBrag, Me.mnuKeyBk2U, Me.MenuItem42, Me.mnuKeyCT1, Me.mnuKeyCT2})
        Me.MenuItem33.Text = "Edit Msgs"
        '
        'MenuItem30
        '
        Me.MenuItem30.Index = 0
        Me.MenuItem30.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuKeyM1, Me.mnuKeyM2, Me.mnuKeyM3, Me.mnuKeyM4, Me.mnuKeyM5, Me.mnuKeyM6})
        Me.MenuItem30.Text = "Msg 1-6"
        '
        'mnuKeyM1
        '
        Me.mnuKeyM1.Index = 0
        Me.mnuKeyM1.Text = "Msg 1"
        '
        'mnuKeyM2
        '
        Me.mnuKeyM2.Index = 1
        Me.mnuKeyM2.Text = "Msg 2"
        '
        'mnuKeyM3
        '
        Me.mnuKeyM3.Index = 2
        Me.mnuKeyM3.Text = "Msg 3"
        '
        'mnuKeyM4
        '
        Me.mnuKeyM4.Index = 3
        Me.mnuKeyM4.Text = "Msg 4"
        '
        'mnuKeyM5
        '
        Me.mnuKeyM5.Index = 4
        Me.mnuKeyM5.Text = "Msg 5"
        '
        'mnuKeyM6
        '
        Me.mnuKeyM6.Index = 5
        Me.mnuKeyM6.Text = "Msg 6"
        '
        'mnuKeyCQ1
        '
        Me.mnuKeyCQ1.Index = 1
        Me.mnuKeyCQ1.Text = "CQ1"
        '
        'mnuKeyCQ2
        '
        Me.mnuKeyCQ2.Index = 2
        Me.mnuKeyCQ2.Text = "CQ2"
        '
        'MenuItem35
        '
        Me.MenuItem35.Index = 3
        Me.MenuItem35.Text = "-"
        '
        'mnuKeyTnx
        '
        Me.mnuKeyTnx.Index = 4
        Me.mnuKeyTnx.Text = "Tnx"
        '
        'mnuKeyRST
        '
        Me.mnuKeyRST.Index = 5
        Me.mnuKeyRST.Text = "RST"
        '
        'mnuKeyQTH
        '
        Me.mnuKeyQTH.Index = 6
        Me.mnuKeyQTH.Text = "QTH"
        '
        'mnuKeyName
        '
        Me.mnuKeyName.Index = 7
        Me.mnuKeyName.Text = "Name"
        '
        'mnuKeyBrag
        '
        Me.mnuKeyBrag.Index = 8
        Me.mnuKeyBrag.Text = "Brag"
        '
        'mnuKeyBk2U
        '
        Me.mnuKeyBk2U.Index = 9
        Me.mnuKeyBk2U.Text = "Bk2U"
        '
        'MenuItem42
        '
        Me.MenuItem42.Index = 10
        Me.MenuItem42.Text = "-"
        '
        'mnuKeyCT1
        '
        Me.mnuKeyCT1.Index = 11
        Me.mnuKeyCT1.Text = "Contest 1"
        '
        'mnuKeyCT2
        '
        Me.mnuKeyCT2.Index = 12
        Me.mnuKeyCT2.Text = "Contest 2"
        '
        'mnuListOp
        '
        Me.mnuListOp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuListOpToggleSel, Me.MenuItem22, Me.mnuListOpAdd, Me.mnuListOpEdit, Me.mnuListOpDel})
        '
        'mnuListOpToggleSel
        '
        Me.mnuListOpToggleSel.Index = 0
        Me.mnuListOpToggleSel.Text = "Toggle Priority"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 1
        Me.MenuItem22.Text = "-"
        '
        'mnuListOpAdd
        '
        Me.mnuListOpAdd.Index = 2
        Me.mnuListOpAdd.Text = "Add"
        '
        'mnuListOpEdit
        '
        Me.mnuListOpEdit.Index = 3
        Me.mnuListOpEdit.Text = "Edit"
        '
        'mnuListOpDel
        '
        Me.mnuListOpDel.Index = 4
        Me.mnuListOpDel.Text = "Delete"
        '
        'mnuLogOp
        '
        Me.mnuLogOp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuLogOpAdd, Me.mnuLogOpEdit, Me.mnuLogOpDel})
        '
        'mnuLogOpAdd
        '
        Me.mnuLogOpAdd.Index = 0
        Me.mnuLogOpAdd.Text = "Add"
        '
        'mnuLogOpEdit
        '
        Me.mnuLogOpEdit.Index = 1
        Me.mnuLogOpEdit.Text = "Edit"
        '
        'mnuLogOpDel
        '
        Me.mnuLogOpDel.Index = 2
        Me.mnuLogOpDel.Text = "Delete"
        '
        'mnuDXClstrAdrs
        '
        Me.mnuDXClstrAdrs.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDXClstrAddAdrs, Me.mnuDXClstrEditAdrs, Me.mnuDXClstrDelAdrs})
        '
        'mnuDXClstrAddAdrs
        '
        Me.mnuDXClstrAddAdrs.Index = 0
        Me.mnuDXClstrAddAdrs.Text = "Add new address"
        '
        'mnuDXClstrEditAdrs
        '
        Me.mnuDXClstrEditAdrs.Index = 1
        Me.mnuDXClstrEditAdrs.Text = "Edit this address"
        '
        'mnuDXClstrDelAdrs
        '
        Me.mnuDXClstrDelAdrs.Index = 2
        Me.mnuDXClstrDelAdrs.Text = "Delete this address"
        '
        'mnuTxData
        '
        Me.mnuTxData.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDXClstrEditTxData, Me.mnuDXClstrAddTxData, Me.mnuDXClstrDelTxData})
        '
        'mnuDXClstrEditTxData
        '
        Me.mnuDXClstrEditTxData.Index = 0
        Me.mnuDXClstrEditTxData.Text = "Edit this item"
        '
        'mnuDXClstrAddTxData
        '
        Me.mnuDXClstrAddTxData.Index = 1
        Me.mnuDXClstrAddTxData.Text = "Add new item"
        '
        'mnuDXClstrDelTxData
        '
        Me.mnuDXClstrDelTxData.Index = 2
        Me.mnuDXClstrDelTxData.Text = "Delete this item"
        '
        'grdMem
        '
        Me.grdMem.Format = ""
        Me.grdMem.FormatInfo = Nothing
        Me.grdMem.HeaderText = "Mem"
        Me.grdMem.MappingName = ""
        Me.grdMem.Width = 3
        '
        'grdRxFreq
        '
        Me.grdRxFreq.Format = ""
        Me.grdRxFreq.FormatInfo = Nothing
        Me.grdRxFreq.HeaderText = "Rx"
        Me.grdRxFreq.MappingName = ""
        Me.grdRxFreq.Width = 11
        '
        'grdRxMode
        '
        Me.grdRxMode.Format = ""
        Me.grdRxMode.FormatInfo = Nothing
        Me.grdRxMode.HeaderText = "Mode"
        Me.grdRxMode.MappingName = ""
        Me.grdRxMode.Width = 4
        '
        'grdShift
        '
        Me.grdShift.Format = ""
        Me.grdShift.FormatInfo = Nothing
        Me.grdShift.HeaderText = "TxShift"
        Me.grdShift.MappingName = ""
        Me.grdShift.Width = 4
        '
        'grdTxShift
        '
        Me.grdTxShift.Format = ""
        Me.grdTxShift.FormatInfo = Nothing
        Me.grdTxShift.HeaderText = "TxSft"
        Me.grdTxShift.MappingName = ""
        Me.grdTxShift.Width = 4
        '
        'grdTxMode
        '
        Me.grdTxMode.Format = ""
        Me.grdTxMode.FormatInfo = Nothing
        Me.grdTxMode.HeaderText = "Mode"
        Me.grdTxMode.MappingName = ""
        Me.grdTxMode.Width = 4
        '
        'grdCTCSS
        '
        Me.grdCTCSS.Format = ""
        Me.grdCTCSS.FormatInfo = Nothing
        Me.grdCTCSS.HeaderText = "Tone"
        Me.grdCTCSS.MappingName = ""
        Me.grdCTCSS.Width = 5
        '
        'grdCode
        '
        Me.grdCode.Format = ""
        Me.grdCode.FormatInfo = Nothing
        Me.grdCode.HeaderText = "Code"
        Me.grdCode.MappingName = ""
        Me.grdCode.Width = 4
        '
        'grdDisplay
        '
        Me.grdDisplay.Format = ""
        Me.grdDisplay.FormatInfo = Nothing
        Me.grdDisplay.HeaderText = "Display"
        Me.grdDisplay.MappingName = ""
        Me.grdDisplay.Width = 8
        '
        'grdCol1
        '
        Me.grdCol1.Format = ""
        Me.grdCol1.FormatInfo = Nothing
        Me.grdCol1.HeaderText = "Sel"
        Me.grdCol1.MappingName = ""
        Me.grdCol1.Width = 20
        '
        'grdCol2
        '
        Me.grdCol2.Format = ""
        Me.grdCol2.FormatInfo = Nothing
        Me.grdCol2.HeaderText = "Name"
        Me.grdCol2.MappingName = ""
        Me.grdCol2.Width = -1
        '
        'grdCol3
        '
        Me.grdCol3.Format = ""
        Me.grdCol3.FormatInfo = Nothing
        Me.grdCol3.HeaderText = "Rx Freq"
        Me.grdCol3.MappingName = ""
        Me.grdCol3.Width = -1
        '
        'grdCol4
        '
        Me.grdCol4.Format = ""
        Me.grdCol4.FormatInfo = Nothing
        Me.grdCol4.HeaderText = "Mode"
        Me.grdCol4.MappingName = ""
        Me.grdCol4.Width = 30
        '
        'saveFileDialog
        '
        Me.saveFileDialog.FileName = "doc1"
        '
        'tmrSocDX
        '
        Me.tmrSocDX.Interval = 1000
        '
        'tmrDelay
        '
        Me.tmrDelay.Interval = 1000
        '
        'tmrSocRadio
        '
        Me.tmrSocRadio.Interval = 50
        '
        'btnOnLine
        '
        Me.btnOnLine.BackColor = System.Drawing.Color.SpringGreen
        Me.btnOnLine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOnLine.ForeColor = System.Drawing.SystemColors.InfoText
        Me.btnOnLine.Location = New System.Drawing.Point(425, 2)
        Me.btnOnLine.Name = "btnOnLine"
        Me.btnOnLine.Size = New System.Drawing.Size(81, 20)
        Me.btnOnLine.TabIndex = 36
        Me.btnOnLine.Text = "Radio Off-line"
        Me.btnOnLine.Visible = False
        '
        'gbxList
        '
        Me.gbxList.Controls.Add(Me.btnGbxListClose)
        Me.gbxList.Controls.Add(Me.grdList)
        Me.gbxList.Controls.Add(Me.lblListName)
        Me.gbxList.Controls.Add(Me.lblListModified)
        Me.gbxList.Location = New System.Drawing.Point(0, 292)
        Me.gbxList.Name = "gbxList"
        Me.gbxList.Size = New System.Drawing.Size(506, 126)
        Me.gbxList.TabIndex = 35
        Me.gbxList.TabStop = False
        Me.gbxList.Text = "Frequency List"
        '
        'btnGbxListClose
        '
        Me.btnGbxListClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnGbxListClose.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnGbxListClose.Location = New System.Drawing.Point(486, 12)
        Me.btnGbxListClose.Name = "btnGbxListClose"
        Me.btnGbxListClose.Size = New System.Drawing.Size(14, 14)
        Me.btnGbxListClose.TabIndex = 7
        Me.btnGbxListClose.Text = "X"
        '
        'grdList
        '
        Me.grdList.BackColor = System.Drawing.Color.Linen
        Me.grdList.CaptionVisible = False
        Me.grdList.ContextMenu = Me.mnuListOp
        Me.grdList.DataMember = ""
        Me.grdList.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdList.Location = New System.Drawing.Point(5, 29)
        Me.grdList.Name = "grdList"
        Me.grdList.ParentRowsVisible = False
        Me.grdList.ReadOnly = True
        Me.grdList.RowHeadersVisible = False
        Me.grdList.Size = New System.Drawing.Size(496, 92)
        Me.grdList.TabIndex = 5
        '
        'lblListName
        '
        Me.lblListName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblListName.Location = New System.Drawing.Point(6, 13)
        Me.lblListName.Name = "lblListName"
        Me.lblListName.Size = New System.Drawing.Size(419, 13)
        Me.lblListName.TabIndex = 6
        '
        'lblListModified
        '
        Me.lblListModified.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblListModified.ForeColor = System.Drawing.Color.Red
        Me.lblListModified.Location = New System.Drawing.Point(427, 13)
        Me.lblListModified.Name = "lblListModified"
        Me.lblListModified.Size = New System.Drawing.Size(56, 12)
        Me.lblListModified.TabIndex = 4
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
        Me.InitializeComponentPart6()
    End Sub

End Class
