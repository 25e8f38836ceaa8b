' Prepares the main form when it first loads. It sizes the form and builds the column styles and
' backing tables for the frequency-list and call-log grids, seeding each with one row. It then
' sets the radio and keyer serial-port parameters and fills controls, menus, timers and lookup
' lists with starting values. Only after those defaults are in place does it call OpenIniFile, so
' saved settings land on top of them, and then it runs the call-sign and registration prompts. The
' registered path and the demo path both end at the SETUP label, which finishes with band-range,
' control-state, VFO-mode and display-window setup.
Option Explicit On
Imports System.IO.Ports
Imports System.IO
Imports SerialNET


Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    ''' <summary>
    ''' Runs once on the form's Load event, in a strict order: UI and data defaults first, then
    ''' OpenIniFile, then the registration flow driven by the GoTo labels CallReq, RegisterKey, Req
    ''' and SETUP, then the closing setup calls. A default moved below OpenIniFile could overwrite a
    ''' saved value instead of being overwritten by it.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lic As New SerialNET.License
        Dim formTitle As String
        Dim inputString As String
        ' Set True just before ChkLicense. After that call, a False value sends control to SETUP
        ' as a registered run, and any other value is handled as a failed key.
        Dim boFlg As Boolean

        ' The form and tab control get fixed sizes, with tabCtrl at 505 pixels fitting inside the
        ' 514-pixel form width.
        Text = "CTR-PC " & stVersion
        Height = 587
        Width = 514
        tabCtrl.Height = 174
        tabCtrl.Width = 505
        ' This is the key for the SerialNET library's License object, which is separate from
        ' regKey, the program's own registration key checked further down.
        lic.LicenseKey = "YOUR-SERIALNET-LICENSE-KEY"


        'Fix for Fix for strStartupPath weirdness (ReadWriteFile)
        ' The trailing backslash lets file names be appended straight onto stRootPath.
        stRootPath = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & "\"

        Dim st1 As New DataGridTextBoxColumn
        Dim st2 As New DataGridTextBoxColumn
        Dim st3 As New DataGridTextBoxColumn
        Dim st4 As New DataGridTextBoxColumn
        Dim st5 As New DataGridTextBoxColumn
        Dim st6 As New DataGridTextBoxColumn
        Dim st7 As New DataGridTextBoxColumn
        Dim st8 As New DataGridTextBoxColumn
        Dim st9 As New DataGridTextBoxColumn
        Dim st11 As New DataGridTextBoxColumn

        ' Removes a leading "FILE:\" when the path carries one, in any letter case because of
        ' UCase. Mid from character 7 drops those six characters, so "file:\C:\CTR\" becomes
        ' "C:\CTR\" and the trailing backslash added above survives.
        If InStr(UCase(stRootPath), "FILE:\") > 0 Then
            stRootPath = Mid(stRootPath, 7, stRootPath.Length)
        End If

        '*** Set up Freq Lists grid
        With st1
            ' Each style's MappingName must equal a column name added to freqList below, or the
            ' style does not bind to that column; HeaderText is only the caption. Widths are in
            ' pixels and total 666 across the ten columns.
            .HeaderText = "M#"
            .MappingName = "M#"
            .Width = 25
        End With
        ' Columns appear in the order their styles are added to grdListStyle, so this sequence
        ' sets the on-screen column order.
        grdListStyle.GridColumnStyles.Add(st1)
        With st2
            .HeaderText = "Name"
            .MappingName = "Name"
            ' An empty NullText shows a blank cell instead of the default placeholder text when a
            ' value is DBNull.
            .NullText = ""
            .Width = 90
        End With
        grdListStyle.GridColumnStyles.Add(st2)
        With st3
            .HeaderText = "RxFreq"
            .MappingName = "RxFreq"
            .NullText = ""
            .Width = 70
        End With
        grdListStyle.GridColumnStyles.Add(st3)
        With st4
            .HeaderText = "RxMode"
            .MappingName = "RxMode"
            .NullText = ""
            .Width = 50
        End With
        grdListStyle.GridColumnStyles.Add(st4)
        With st5
            .HeaderText = "TxShift"
            .MappingName = "TxShift"
            .NullText = ""
            .Width = 50
        End With
        grdListStyle.GridColumnStyles.Add(st5)
        With st6
            .HeaderText = "Offset"
            .MappingName = "Offset"
            .NullText = ""
            .Width = 50
        End With
        grdListStyle.GridColumnStyles.Add(st6)
        With st7
            .HeaderText = "TnType"
            .MappingName = "TnType"
            .NullText = ""
            .Width = 55
        End With
        grdListStyle.GridColumnStyles.Add(st7)
        With st8
            .HeaderText = "TnCode"
            .MappingName = "TnCode"
            .NullText = ""
            .Width = 45
        End With
        grdListStyle.GridColumnStyles.Add(st8)
        With st9
            .HeaderText = "Disp"
            .MappingName = "Disp"
            .NullText = ""
            .Width = 31
        End With
        grdListStyle.GridColumnStyles.Add(st9)
        With st11
            .HeaderText = "Notes"
            .MappingName = "Notes"
            .NullText = ""
            .Width = 200
        End With
        grdListStyle.GridColumnStyles.Add(st11)

        With freqList
            ' The table columns are added in the same order as the styles, so index n in the
            ' .Item(0, n) writes below names the same field in both.
            .Columns.Add("M#")
            .Columns.Add("Name")
            .Columns.Add("RxFreq")
            .Columns.Add("RxMode")
            .Columns.Add("TxShift")
            .Columns.Add("Offset")
            .Columns.Add("TnType")
            .Columns.Add("TnCode")
            .Columns.Add("Disp")
            .Columns.Add("Notes")
            ' One blank row is added so that row 0 exists for the .Item(0, n) writes. newRow is a
            ' shared variable that is reused for logList further down.
            newRow = freqList.NewRow()
            .Rows.Add(newRow)
        End With
        With grdList
            ' The grid is hidden while its table style, data source and seed row are set, and it
            ' is shown again once row 0 is filled.
            .Visible = False
            ' Clearing first leaves grdListStyle as the grid's only table style.
            .TableStyles.Clear()
            .TableStyles.Add(grdListStyle)
            .DataSource = freqList
            .ColumnHeadersVisible = True
            .RowHeadersVisible = False
            .ReadOnly = True
            ' .Item(row, column) writes through the grid into freqList. This seeds row 0 as M# 1,
            ' a 5 MHz AM entry with "Freq" in the Disp column. Frequencies are kept as padded text
            ' with a dot every three digits, the same form used in the lists further down.
            .Item(0, 0) = "1"
            .Item(0, 1) = "WWV-5"
            .Item(0, 2) = "  5.000.000"
            .Item(0, 3) = "AM"
            .Item(0, 4) = ""
            .Item(0, 5) = ""
            .Item(0, 6) = ""
            .Item(0, 7) = ""
            .Item(0, 8) = "Freq"
            .Item(0, 9) = ""
            .Visible = True
            ' Under Mono a DataGrid takes CurrentRowIndex only once it has a handle, which the grid
            ' of a hidden list window has not yet, so the handle is made here.
            Dim hGrid As IntPtr = .Handle

        End With

        '*** Set up Call Log grid
        Dim st12 As New DataGridTextBoxColumn
        ' The Call Log has 21 columns, Date-Time plus st13 to st32. The trailing index comments
        ' give each column's position as used by .Item(0, n) and by logList.
        Dim st13 As New DataGridTextBoxColumn
        Dim st14 As New DataGridTextBoxColumn
        Dim st15 As New DataGridTextBoxColumn
        Dim st16 As New DataGridTextBoxColumn
        Dim st17 As New DataGridTextBoxColumn
        Dim st18 As New DataGridTextBoxColumn
        Dim st19 As New DataGridTextBoxColumn
        Dim st20 As New DataGridTextBoxColumn
        Dim st21 As New DataGridTextBoxColumn
        Dim st22 As New DataGridTextBoxColumn
        Dim st23 As New DataGridTextBoxColumn
        Dim st24 As New DataGridTextBoxColumn
        Dim st25 As New DataGridTextBoxColumn
        Dim st26 As New DataGridTextBoxColumn
        Dim st27 As New DataGridTextBoxColumn
        Dim st28 As New DataGridTextBoxColumn
        Dim st29 As New DataGridTextBoxColumn
        Dim st30 As New DataGridTextBoxColumn
        Dim st31 As New DataGridTextBoxColumn
        Dim st32 As New DataGridTextBoxColumn

        With st12
            ' Date-Time is the only log column whose NullText is left at its default.
            .HeaderText = "Date-Time"
            .MappingName = "Date-Time"
            .Width = 112
        End With
        grdLogStyle.GridColumnStyles.Add(st12)
        With st13
            .HeaderText = "Call"          '1
            .MappingName = "Call"
            .NullText = ""
            .Width = 60
        End With
        grdLogStyle.GridColumnStyles.Add(st13)
        With st14
            .HeaderText = "Freq"          '2
            .MappingName = "Freq"
            .NullText = ""
            .Width = 72
        End With
        grdLogStyle.GridColumnStyles.Add(st14)
        With st15
            .HeaderText = "Mode"          '3
            .MappingName = "Mode"
            .NullText = ""
            .Width = 40
        End With
        grdLogStyle.GridColumnStyles.Add(st15)
        With st16
            .HeaderText = "Pwr"           '4
            .MappingName = "Pwr"
            .NullText = ""
            .Width = 45
        End With
        grdLogStyle.GridColumnStyles.Add(st16)
        With st17
            .HeaderText = "RST-S"         '5
            .MappingName = "RST-S"
            .NullText = ""
            .Width = 50
        End With
        grdLogStyle.GridColumnStyles.Add(st17)
        With st18
            .HeaderText = "RST-R"         '6
            .MappingName = "RST-R"
            .NullText = ""
            .Width = 50
        End With
        grdLogStyle.GridColumnStyles.Add(st18)
        With st19
            .HeaderText = "Name"          '7
            .MappingName = "Name"
            .NullText = ""
            .Width = 80
        End With
        grdLogStyle.GridColumnStyles.Add(st19)
        With st20
            .HeaderText = "QTH"           '8
            .MappingName = "QTH"
            .NullText = ""
            .Width = 200
        End With
        grdLogStyle.GridColumnStyles.Add(st20)
        With st21
            .HeaderText = "Comments"     '9
            .MappingName = "Comments"
            .NullText = ""
            .Width = 200
        End With
        grdLogStyle.GridColumnStyles.Add(st21)
        With st22
            .HeaderText = "QSL-S"         '10
            .MappingName = "QSL-S"
            .NullText = ""
            .Width = 40
        End With
        grdLogStyle.GridColumnStyles.Add(st22)
        With st23
            .HeaderText = "QSL-R"         '11
            .MappingName = "QSL-R"
            .NullText = ""
            .Width = 40
        End With
        grdLogStyle.GridColumnStyles.Add(st23)
        With st24
            .HeaderText = "Band"          '12
            .MappingName = "Band"
            .NullText = ""
            .Width = 40
        End With
        grdLogStyle.GridColumnStyles.Add(st24)
        With st25
            .HeaderText = "Oper"          '13
            .MappingName = "Oper"
            .NullText = ""
            .Width = 60
        End With
        grdLogStyle.GridColumnStyles.Add(st25)
        With st26
            .HeaderText = "Cntst ID"        '14
            .MappingName = "Cntst ID"
            .NullText = ""
            .Width = 60
        End With
        grdLogStyle.GridColumnStyles.Add(st26)
        With st27
            .HeaderText = "Tx SN"           '15
            .MappingName = "Tx SN"
            .NullText = ""
            .Width = 60
        End With
        grdLogStyle.GridColumnStyles.Add(st27)
        With st28
            .HeaderText = "Rx SN"           '16
            .MappingName = "Rx SN"
            .NullText = ""
            .Width = 60
        End With
        grdLogStyle.GridColumnStyles.Add(st28)
        With st29
            .HeaderText = "User 1"           '17
            .MappingName = "User 1"
            .NullText = ""
            .Width = 120
        End With
        grdLogStyle.GridColumnStyles.Add(st29)
        With st30
            .HeaderText = "User 2"           '18
            .MappingName = "User 2"
            .NullText = ""
            .Width = 120
        End With
        grdLogStyle.GridColumnStyles.Add(st30)
        With st31
            .HeaderText = "User 3"           '19
            .MappingName = "User 3"
            .NullText = ""
            .Width = 120
        End With
        grdLogStyle.GridColumnStyles.Add(st31)
        With st32
            .HeaderText = "User 4"           '20
            .MappingName = "User 4"
            .NullText = ""
            .Width = 120
        End With
        grdLogStyle.GridColumnStyles.Add(st32)

        With logList
            ' The columns are added in the same order as the grdLogStyle styles above, so the
            ' index comments hold for both the table and the grid.
            .Columns.Add("Date-Time")       '0
            .Columns.Add("Call")            '1
            .Columns.Add("Freq")            '2
            .Columns.Add("Mode")            '3
            .Columns.Add("Pwr")             '4
            .Columns.Add("RST-S")           '5
            .Columns.Add("RST-R")           '6
            .Columns.Add("Name")            '7
            .Columns.Add("QTH")             '8
            .Columns.Add("Comments")        '9
            .Columns.Add("QSL-S")           '10
            .Columns.Add("QSL-R")           '11
            .Columns.Add("Band")            '12
            .Columns.Add("Oper")            '13
            .Columns.Add("Cntst ID")        '14
            .Columns.Add("Tx SN")           '15
            .Columns.Add("Rx SN")           '16
            .Columns.Add("User 1")           '17
            .Columns.Add("User 2")           '18
            .Columns.Add("User 3")           '19
            .Columns.Add("User 4")           '20
            ' newRow is reassigned here to a row of logList, which gives the log grid its row 0.
            newRow = logList.NewRow()
            .Rows.Add(newRow)
        End With
        With grdLog
            ' As with grdList, the grid stays hidden until its style, source and seed row are in
            ' place.
            .Visible = False
            .TableStyles.Clear()
            .TableStyles.Add(grdLogStyle)
            .DataSource = logList
            .ColumnHeadersVisible = True
            .RowHeadersVisible = False
            .ReadOnly = True
            ' Row 0 starts with every field empty except QSL-S and QSL-R at indexes 10 and 11,
            ' which both start as "No".
            .Item(0, 0) = ""
            .Item(0, 1) = ""
            .Item(0, 2) = ""
            .Item(0, 3) = ""
            .Item(0, 4) = ""
            .Item(0, 5) = ""
            .Item(0, 6) = ""
            .Item(0, 7) = ""
            .Item(0, 8) = ""
            .Item(0, 9) = ""
            .Item(0, 10) = "No"
            .Item(0, 11) = "No"
            .Item(0, 12) = ""
            .Item(0, 13) = ""
            .Item(0, 14) = ""
            .Item(0, 15) = ""
            .Item(0, 16) = ""
            .Item(0, 17) = ""
            .Item(0, 18) = ""
            .Item(0, 19) = ""
            .Item(0, 20) = ""
            .Visible = True
            ' As for grdList: the log window is hidden at start, and an entry added before it is
            ' first shown sets CurrentRowIndex.
            Dim hGrid As IntPtr = .Handle

        End With
        ' Enabled stays False, so no port is opened in this block. The ComPort and BaudRate set
        ' here are what SetMnuComCheck and SetMnuBaudCheck receive after OpenIniFile, unless that
        ' call changes them.
        With SerialPort
            .ComPort = 1                 'set com port to com 1
            .BaudRate = 9600                 'set baud rate to 9600
            .ByteSize = 8                    'set byte size to 8
            .Parity = SerialNET.Parity.None 'set parity to none
            .StopBits = SerialNET.StopBits.Two 'set stop bits to two
            .BufferSize = 0            'don't buffer serial port data
            .Enabled = False             'don't enable port. Enable to open
            .DTR = True                  'set DTR signal
            .RTS = True                  'set RTS signal
            .Handshake = SerialNET.Handshake.None  'set handshaking
            .StartTrigger = ""           'set start trigger
            .EndTrigger = ""             'set end trigger
        End With
        ' The keyer's default COM2 matches the "COM2" text that cboKeyerComPort is given further
        ' down.
        With KeyerSerialPort
            .ComPort = 2                     'set com port to com 2
            .BaudRate = 1200                 'set baud rate to 1200
            .ByteSize = 8                    'set byte size to 8
            .Parity = SerialNET.Parity.None 'set parity to none
            .StopBits = SerialNET.StopBits.One 'set stop bits to one
            .BufferSize = 0                  'don't buffer serial port data
            .Enabled = False                 'don't enable port. Enable to open
            .DTR = True                      'set DTR signal
            .RTS = True                      'set RTS signal
            .Handshake = SerialNET.Handshake.None  'set handshaking
            .StartTrigger = ""                'set start trigger
            .EndTrigger = ""                  'set end trigger
        End With

        '*** Set up Menu options
        mnuMMDDYYYY.Checked = True
        mnuDDMMYYYY.Checked = False
        mnuYYYYMMDD.Checked = False
        mnuYYYYDDMM.Checked = False

        mnuDecimalPeriod.Checked = True
        mnuDecimalComma.Checked = False

        mnuTrackSelected.Checked = True
        mnuDXClstrAddWhiteSpace.Checked = True

        'Set up controls
        With btnVFO
            .Text = "VFO-A"
            .BackColor = Color.LemonChiffon
            .Visible = False
        End With
        With btnAB
            .Text = "B=A"
            .BackColor = Color.PaleTurquoise
            .Visible = False
        End With
        With btnSplit
            ' btnSplit copies btnAB's colour, and txtFreqScroll and txtFreqInput copy btnVFO's
            ' colour, so these lines must stay after the btnVFO and btnAB blocks.
            .BackColor = btnAB.BackColor
            .Visible = False
        End With
        With txtFreqScroll
            .BackColor = btnVFO.BackColor
            ' txtFreqScroll sits exactly on top of txtFreq and starts hidden and disabled, so the
            ' two controls share one place on the form.
            .Left = txtFreq.Left
            .Top = txtFreq.Top
            .Visible = False
            .Enabled = False
        End With
        txtFreqInput.BackColor = btnVFO.BackColor

        With btnCtrlSave
            .BackColor = Drawing.Color.DeepSkyBlue
            .ForeColor = Drawing.Color.Black
            .Visible = False
        End With
        With btnCtrlEdit
            .BackColor = Drawing.Color.Blue
            .ForeColor = Drawing.Color.White
            .Visible = False
            ' btnCtrlEdit is stacked on btnCtrlSave's position, and both buttons start hidden.
            .Left = btnCtrlSave.Left
            .Top = btnCtrlSave.Top
        End With

        With btnCtrlScan
            .BackColor = Drawing.Color.LightGreen
            .ForeColor = Drawing.Color.Black
        End With
        With btnPlayWav
            .BackColor = Drawing.Color.Yellow
            .ForeColor = Drawing.Color.Black
        End With
        With btnCtrlLog
            .BackColor = Drawing.Color.SpringGreen
            .ForeColor = Drawing.Color.Black
            .Visible = False
        End With
        With btnLogEditUpdate
            .BackColor = Drawing.Color.Yellow    'beackpack: lightyellow
        End With
        With btnLogCallLookup
            .BackColor = Drawing.Color.Yellow    'beackpack: lightyellow
        End With
        With btnLock
            .Text = "Lock"
            .BackColor = Drawing.Color.LightGreen
            .ForeColor = Drawing.Color.Black
        End With
        With btnLogEditNow
            .BackColor = Drawing.Color.Yellow    'beackpack: lightyellow
        End With

        'DX cluster connection buttons and window
        With btnDXClstrConn
            .BackColor = Drawing.Color.LightGreen
            .ForeColor = Drawing.Color.Black
            .Text = "Connect"
            .Enabled = False
        End With
        With btnDXClstrTx
            .BackColor = Drawing.Color.Red       'beackpack: lightred
            .ForeColor = Drawing.Color.White
            .Enabled = False
        End With
        With btnDXClstrClr
            .BackColor = Drawing.Color.Yellow    'beackpack: lightyellow
        End With

        'Control window Band Scope
        With btnPTT
            .BackColor = Drawing.Color.LightGreen
            .ForeColor = Drawing.Color.Black
            .Visible = False
        End With
        chkBandSpread.BackColor = Drawing.Color.LightGray

        With arScope
            ' arScope gets 256 zero entries, so every index from 0 to 255 holds a value.
            ' inScopeSamples is set to 112 on its own.
            For jnk As Integer = 0 To 255
                .Add(0)   'Fill with 0
            Next jnk
        End With
        inScopeSamples = 112
        With btnScopeHold
            .Text = "-"
            .BackColor = Drawing.Color.LightGreen
        End With

        With btnZoom
            .Text = "*"
            .BackColor = Drawing.Color.LightBlue
        End With

        ' At SETUP this button is recoloured to Panel1's colour and shown, but only when
        ' inDemoCntr is below 6.
        btnOnLine.BackColor = Me.BackColor   'Initially Dis-played
        pnlKeyPad.Visible = False
        pnlEditList.Visible = False
        pnlEditLog.Visible = False
        pnlScanRange.Visible = False

        lblKeyPad.BackColor = Drawing.Color.Blue
        lblKeyPad.ForeColor = Drawing.Color.White

        lblSMtr.Text = ""
        lblMem.Text = ""
        lblNarrow.BackColor = cboMode.BackColor

        'Set scan time to 500 mS / 5000 mS
        inScanSpeed = 500
        inIcomAdrs = 4
        mnuIcomAdrs.Text = "Icom Adrs=04"
        stHostAdrs = "127.0.0.1"
        stHostPort = "50000"
        boComMode = False
        ' Each caption is built from the value just set, giving "Scan Speed=500 mS", "Scan
        ' Pause=5000 mS" and "S-Mtr>=6", so each caption must follow its value. The Icom address
        ' caption is literal text.
        mnuScanSpeed.Text = "Scan Speed=" & inScanSpeed & " mS"
        inScanPause = 5000
        mnuScanPause.Text = "Scan Pause=" & inScanPause & " mS"
        inSMtrThreshold = 6
        mnuSMtrSet.Text = "S-Mtr>=" & inSMtrThreshold

        inPTTTimeoutMax = 120000
        inPollSpeed = 350
        ' Integer division turns 350 \ 2 into 175, so tmrPoll and tmrTimeout both tick every 175
        ' ms, which is half of inPollSpeed. tmrTimeout copies tmrPoll's interval, so it must come
        ' after this line.
        tmrPoll.Interval = inPollSpeed \ 2
        tmrTimeout.Interval = tmrPoll.Interval

        '*** Show startup defaults on Frame1
        txtcall.Text = "Demo"
        ' The call starts as "Demo", and that value triggers the call-sign prompt in the
        ' registration block below.
        txtScanStart.Text = "7.000.000"
        txtScanEnd.Text = "7.100.000"

        '*** Show startup defaults on Frame2
        With cboRadio
            ' inYaesu and inScanBand are used as list indexes, so each must be a valid position in
            ' cboRadio's and cboScanType's items, or setting SelectedIndex throws.
            .SelectedIndex = inYaesu
        End With
        ' The Icom address menu starts disabled while the starting radio selection is inYaesu.
        mnuIcomAdrs.Enabled = False

        With cboVFOMode
            .SelectedIndex = 0
            .Visible = False
        End With
        With cboScanType
            .SelectedIndex = inScanBand
        End With
        With cboBand
            .SelectedIndex = 0
        End With
        With cboSliderRes
            .SelectedIndex = 2
        End With
        With cboToneType
            .SelectedIndex = 0
        End With
        With cboDXClstrAdrs
            .SelectedIndex = 0
        End With

        With hscCoarse
            .Maximum = 14899990
            .Minimum = 0
            .Value = 0
        End With
        ' hscCoarse starts at 0, and each vsc scroll bar starts at 0 in a range of -1 to 1.
        With vscBand
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With
        With vsc1m
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With
        With vsc100k
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With
        With vsc10k
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With
        With vsc1000
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With
        With vsc100
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With
        With vsc10
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With
        With vscMem
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With

        cboToneType.Visible = False
        cboTone.Visible = False
        cboDCS.Visible = False
        ' cboDCS is placed on top of cboTone so the two share one spot, and all three tone
        ' controls start hidden.
        cboDCS.Left = cboTone.Left
        cboDCS.Top = cboTone.Top

        'Beacon default data
        With beaconCall
            ' beaconCall and beaconLoc are parallel lists of 18 entries each, matched by index:
            ' the first call pairs with "U Nations" and the last with "Venezuela". A new beacon
            ' must be added to both lists at the same position. beaconFreq holds a separate list
            ' of five frequencies.
            .Add("4U1UN")
            .Add("VE8AT")
            .Add("W6WX")
            .Add("KH6WO")
            .Add("ZL6B")
            .Add("VK6RBP")
            .Add("JA2IGY")
            .Add("RR9O")
            .Add("VR2B")
            .Add("4S7B")
            .Add("ZS6DN")
            .Add("5Z4B")
            .Add("4X6TU")
            .Add("OH2B")
            .Add("CS3B")
            .Add("LU4AA")
            .Add("OA4B")
            .Add("YV4B")
        End With
        With beaconLoc
            .Add("U Nations")
            .Add("Canada")
            .Add("USA")
            .Add("Hawaii")
            .Add("N Zealand")
            .Add("Australia")
            .Add("Japan")
            .Add("Russia")
            .Add("Hong Kong")
            .Add("Sri Lanka")
            .Add("S Africa")
            .Add("Kenya")
            .Add("Israel")
            .Add("Finland")
            .Add("Madeira")
            .Add("Argentina")
            .Add("Peru")
            .Add("Venezuela")
        End With
        With beaconFreq
            .Add("  14.100.000")
            .Add("  18.110.000")
            .Add("  21.150.000")
            .Add("  24.930.000")
            .Add("  28.200.000")
        End With
        With btnBarFreq
            ' The five btnBar lists are parallel, with 12 entries each matched by index, so entry
            ' i of btnBarFreq goes with entry i of btnBarMode, btnBarTone, btnBarToneType and
            ' btnBarTxOffset. Entries 0 to 5 are AM at 2.5 to 25 MHz, and entries 6 to 11 are CW
            ' at 1.801 to 28.001 MHz.
            .Add("   2.500.000")
            .Add("   5.000.000")
            .Add("  10.000.000")
            .Add("  15.000.000")
            .Add("  20.000.000")
            .Add("  25.000.000")
            .Add("   1.801.000")
            .Add("   3.501.000")
            .Add("   7.001.000")
            .Add("  14.001.000")
            .Add("  21.001.000")
            .Add("  28.001.000")
        End With
        With btnBarMode
            .Add("AM")
            .Add("AM")
            .Add("AM")
            .Add("AM")
            .Add("AM")
            .Add("AM") 'Does not seem to support WFM
            .Add("CW")
            .Add("CW")
            .Add("CW")
            .Add("CW")
            .Add("CW")
            .Add("CW")
        End With
        With btnBarTone
            ' All 12 entries get the same single-space tone, single-space offset and tone type 0.
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
        End With
        With btnBarToneType
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)
        End With
        With btnBarTxOffset
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
        End With

        ' A single space counts as no key, because every check below uses Trim(regKey), which
        ' turns " " into "". OpenIniFile runs later, so any values it loads for regKey or
        ' inDemoCntr replace these.
        regKey = " "
        inDemoCntr = 0

        cboKeyWPM.Text = "18"
        cboKeyerComPort.Text = "COM2"
        btnKeyPause.BackColor = Drawing.Color.LightGreen
        btnKeyClear.BackColor = Drawing.Color.LightGreen
        btnKeyTune.BackColor = Drawing.Color.LightGreen
        btnKey2Log.BackColor = Drawing.Color.SpringGreen
        txtLogEditReturn.Text = ""

        cboKeyMode.SelectedIndex = 1        'cboKeyMode = Ultimatic
        cboKeyOutput.SelectedIndex = 2      'cboKeyOutput: dtr = 2 
        cboKeySideTone.SelectedIndex = 4    '0 = off to 4 = loudest
        ' cboKeyFarnsSpd copies cboKeyWPM's text, so it also starts at "18" and must stay after
        ' the line that sets cboKeyWPM.
        cboKeyFarnsSpd.Text = cboKeyWPM.Text
        chkKeySwap.Checked = False
        chkKeyAutoSpace.Checked = False
        chkKeyCTSpacing.Checked = False

        Dim keyBtnColor As New Drawing.Color
        ' One colour is shared by the 20 btnKey buttons listed below.
        keyBtnColor = Drawing.Color.LightGoldenrodYellow
        btnKeyRpt.BackColor = keyBtnColor
        btnKeyBk2U.BackColor = keyBtnColor
        btnKeyBrag.BackColor = keyBtnColor
        btnKeyCQ1.BackColor = keyBtnColor
        btnKeyCQ2.BackColor = keyBtnColor
        btnKeyCT1.BackColor = keyBtnColor
        btnKeyCT2.BackColor = keyBtnColor
        btnKeyM1.BackColor = keyBtnColor
        btnKeyM2.BackColor = keyBtnColor
        btnKeyM3.BackColor = keyBtnColor
        btnKeyM4.BackColor = keyBtnColor
        btnKeyM5.BackColor = keyBtnColor
        btnKeyM6.BackColor = keyBtnColor
        btnKeyName.BackColor = keyBtnColor
        btnKeyQTH.BackColor = keyBtnColor
        btnKeyRST.BackColor = keyBtnColor
        btnKeyStrt.BackColor = keyBtnColor
        btnKeyCall.BackColor = keyBtnColor
        btnKeyMe.BackColor = keyBtnColor
        btnKeySTX.BackColor = keyBtnColor

        With pnlScope
            ' A Left of 700 places pnlScope past the 514-pixel form width, and the panel also
            ' starts hidden.
            .Left = 700
            .Visible = False
        End With

        ' OpenIniFile comes after every default above, so whatever it loads overrides them, and
        ' SayTxt("WELCOME") runs next.
        OpenIniFile()
        SayTxt("WELCOME")
        ' boComMode was set False earlier but is read after OpenIniFile, so the loaded value
        ' decides whether the serial menus are set up here.
        If boComMode = False Then
            SetMnuComCheck(SerialPort.ComPort) 'Open serial port, if found
            SetMnuBaudCheck(SerialPort.BaudRate)
        End If

        boFlg = True
        ' Asks for a call sign when the call is still "Demo" in any letter case, or when no key is
        ' held. regKey is then blanked, so a new call sign is always followed by the key prompt,
        ' and a previously held key is never checked against a newly entered call.
        If UCase(txtcall.Text) = "DEMO" Or Trim(regKey) = "" Then
CallReq:
            inputString = InputBox("Enter your Call Sign:", "Call", "")
            regKey = " "
            If inputString = "" Then GoTo Req 'Pressing Cancel does not register a key

            txtcall.Text = UCase(inputString)
        End If
RegisterKey:
        ' Prompts only when no key is held. An empty answer leaves regKey blank, so the check
        ' below is skipped and control falls through to Req as a demo run.
        If Trim(regKey) = "" Then
            inputString = InputBox("Enter your Registration Key", "Registration", "")
            If inputString.Length > 0 Then
                regKey = Trim(inputString)
            End If
        End If
        ' When boFlg comes back False, control jumps to SETUP and skips the demo counter and
        ' SaveIniFile. Otherwise the message is shown and control returns to CallReq, which asks
        ' for both the call sign and the key again. The loop ends only on a passing key or on an
        ' empty answer at either prompt.
        If Trim(regKey) <> "" Then  'With a call sign, check the key
            ChkLicense(boFlg)
            If boFlg = False Then GoTo SETUP
            'Failed. Call sign key are not a match
            MsgBox("Invalid registration key for " & txtcall.Text & vbCr & vbCr & "Please re-enter your call and registation key, or press [Cancel] when asked for a registration key to run Demo mode.",, "Invalid Key")
            GoTo CallReq
        End If

Req:
        ' Each demo run adds one to the stored count: 0 becomes 1 and the title reads "5 demo
        ' session(s) left", while 5 becomes 6 and the "no more" text is used from then on.
        inDemoCntr = inDemoCntr + 1
        If inDemoCntr < 6 Then
            formTitle = "You have " & 6 - inDemoCntr & " demo session(s) left."
        Else
            formTitle = "You have no more demo sessions available."
        End If
        MsgBox("CTR-PC is a commercial product. " & formTitle & vbCr & "Please visit www.vendor.example to obtain a registration key." & vbCr & vbCr & "Unregistered versions are limited to 5 demo sessions with 3 log and list entries and DX spots and 5 minutes of connection time." & vbCr & vbCr & "Thank you for trying CTR-PC," & vbCr & "de N0CALL",, "Registration Required")

        ' regKey is blanked before SaveIniFile is called, and the demo path then falls straight
        ' through into SETUP.
        regKey = " "
        SaveIniFile()

SETUP:
        'Make sure purchased versions display after the Reg Key is entered.
        If inDemoCntr < 6 Then
            ' Demo runs arrive here with the raised count, so the sixth demo run and later ones
            ' leave btnOnLine with the form's colour set earlier and do not make it visible.
            ' Registered runs use the count as it was loaded. BringToFront keeps the button above
            ' any overlapping control.
            With btnOnLine
                .BackColor = Panel1.BackColor
                .Visible = True
                .BringToFront()
            End With
        End If

        ' These closing calls run on both the registered and the demo path, after registration, in
        ' this order.
        SetBandRange()
        SetCtrlState(False)

        SetVFOModeArray()

        ' Puts the caret at the end of txtFreq with nothing selected, before SetDisplayWindows
        ' runs.
        txtFreq.SelectionLength = 0
        txtFreq.SelectionStart = txtFreq.TextLength
        SetDisplayWindows()

    End Sub

#End Region

End Class
