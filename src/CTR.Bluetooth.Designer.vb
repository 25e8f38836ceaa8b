Option Strict Off
Option Explicit On

Imports SerialNet
Imports System.IO.Ports
Imports System.Web
Imports System.ComponentModel
Imports System.Resources
Imports System.Math
Imports System.text


Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private Sub InitializeComponentPart6()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CTR))
        '
        'Label53
        '
        Label53.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label53.Location = New System.Drawing.Point(0, 26)
        Label53.Name = "Label53"
        Label53.Size = New System.Drawing.Size(56, 16)
        Label53.TabIndex = 14
        Label53.Text = "BT Type"
        Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboBTType
        '
        cboBTType.Font = New System.Drawing.Font("Tahoma", 8.25!)
        cboBTType.Items.AddRange(New Object() {"Generic BT Device", "BlueRadios ", "Roving Networks"})
        cboBTType.Location = New System.Drawing.Point(56, 24)
        cboBTType.Name = "cboBTType"
        cboBTType.Size = New System.Drawing.Size(124, 21)
        cboBTType.TabIndex = 13
        '
        'Label48
        '
        Label48.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label48.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label48.Location = New System.Drawing.Point(8, 110)
        Label48.Name = "Label48"
        Label48.Size = New System.Drawing.Size(48, 16)
        Label48.TabIndex = 0
        Label48.Text = "Pwr Src"
        Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboBluePower
        '
        cboBluePower.Font = New System.Drawing.Font("Tahoma", 8.25!)
        cboBluePower.Items.AddRange(New Object() {"No change", "Normal  (50 mA idle)", "Battery (2 mA idle)"})
        cboBluePower.Location = New System.Drawing.Point(56, 108)
        cboBluePower.Name = "cboBluePower"
        cboBluePower.Size = New System.Drawing.Size(124, 21)
        cboBluePower.TabIndex = 1
        '
        'Label40
        '
        Label40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label40.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label40.Location = New System.Drawing.Point(8, 89)
        Label40.Name = "Label40"
        Label40.Size = New System.Drawing.Size(48, 16)
        Label40.TabIndex = 2
        Label40.Text = "Tx Pwr"
        Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboBlueTxPwr
        '
        cboBlueTxPwr.Font = New System.Drawing.Font("Tahoma", 8.25!)
        cboBlueTxPwr.Items.AddRange(New Object() {"No change", "+15 dBm", "+12 dBm", "+4 dBm", "0 dBm"})
        cboBlueTxPwr.Location = New System.Drawing.Point(56, 87)
        cboBlueTxPwr.Name = "cboBlueTxPwr"
        cboBlueTxPwr.Size = New System.Drawing.Size(124, 21)
        cboBlueTxPwr.TabIndex = 3
        '
        'Label39
        '
        Label39.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label39.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label39.Location = New System.Drawing.Point(16, 68)
        Label39.Name = "Label39"
        Label39.Size = New System.Drawing.Size(40, 16)
        Label39.TabIndex = 4
        Label39.Text = "Baud"
        Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboBlueBaud
        '
        cboBlueBaud.Font = New System.Drawing.Font("Tahoma", 8.25!)
        cboBlueBaud.Items.AddRange(New Object() {"No Change", "57600", "38400", "19200", "9600", "4800", "2400", "1200"})
        cboBlueBaud.Location = New System.Drawing.Point(56, 66)
        cboBlueBaud.Name = "cboBlueBaud"
        cboBlueBaud.Size = New System.Drawing.Size(124, 21)
        cboBlueBaud.TabIndex = 5
        '
        'txtBlueName
        '
        txtBlueName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        txtBlueName.Location = New System.Drawing.Point(56, 45)
        txtBlueName.MaxLength = 16
        txtBlueName.Name = "txtBlueName"
        txtBlueName.Size = New System.Drawing.Size(124, 21)
        txtBlueName.TabIndex = 6
        txtBlueName.Text = ""
        '
        'btnBluetoothExit
        '
        btnBluetoothExit.BackColor = System.Drawing.Color.LightGray
        btnBluetoothExit.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnBluetoothExit.Location = New System.Drawing.Point(144, 136)
        btnBluetoothExit.Name = "btnBluetoothExit"
        btnBluetoothExit.Size = New System.Drawing.Size(36, 19)
        btnBluetoothExit.TabIndex = 7
        btnBluetoothExit.Text = "Exit"
        '
        'btnBlueSave
        '
        btnBlueSave.BackColor = System.Drawing.Color.LightGray
        btnBlueSave.Font = New System.Drawing.Font("Tahoma", 8.25!)
        btnBlueSave.Location = New System.Drawing.Point(56, 136)
        btnBlueSave.Name = "btnBlueSave"
        btnBlueSave.Size = New System.Drawing.Size(84, 19)
        btnBlueSave.TabIndex = 8
        btnBlueSave.Text = "Save to Flash"
        '
        'Label37
        '
        Label37.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Label37.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label37.Location = New System.Drawing.Point(33, 5)
        Label37.Name = "Label37"
        Label37.Size = New System.Drawing.Size(123, 15)
        Label37.TabIndex = 11
        Label37.Text = "Bluetooth Options"
        '
        'Label38
        '
        Label38.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label38.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Label38.Location = New System.Drawing.Point(8, 47)
        Label38.Name = "Label38"
        Label38.Size = New System.Drawing.Size(48, 16)
        Label38.TabIndex = 12
        Label38.Text = "Name"
        Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlBlueProgress
        '
        pnlBlueProgress.BackColor = System.Drawing.Color.MediumBlue
        pnlBlueProgress.Controls.Add(lblBlueAirProgress)
        pnlBlueProgress.Location = New System.Drawing.Point(830, 318)
        pnlBlueProgress.Name = "pnlBlueProgress"
        pnlBlueProgress.Size = New System.Drawing.Size(190, 40)
        pnlBlueProgress.TabIndex = 45
        pnlBlueProgress.Visible = False
        '
        'lblBlueAirProgress
        '
        lblBlueAirProgress.Font = New System.Drawing.Font("Tahoma", 8.25!)
        lblBlueAirProgress.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        lblBlueAirProgress.Location = New System.Drawing.Point(5, 9)
        lblBlueAirProgress.Name = "lblBlueAirProgress"
        lblBlueAirProgress.Size = New System.Drawing.Size(179, 20)
        lblBlueAirProgress.TabIndex = 0
        lblBlueAirProgress.Text = "Programming flash...please wait"
        lblBlueAirProgress.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CTR
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1036, 614)
        Me.Controls.Add(tabCtrl)
        Me.Controls.Add(pnlBlueProgress)
        Me.Controls.Add(pnlBluetooth)
        Me.Controls.Add(pnlEditList)
        Me.Controls.Add(pnlEditLog)
        Me.Controls.Add(pnlCallLookUp)
        Me.Controls.Add(gbxLog)
        Me.Controls.Add(btnOnLine)
        Me.Controls.Add(gbxList)
        Me.Controls.Add(gbxDx)
        Me.Controls.Add(pnlKeyPad)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = mainMnu1
        Me.Name = "CTR"
        Me.Text = "CTR-PC"
        Me.gbxList.ResumeLayout(False)
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxDx.ResumeLayout(False)
        Me.pnlDXFilter.ResumeLayout(False)
        Me.pnlEditLog.ResumeLayout(False)
        Me.tabLogEdit.ResumeLayout(False)
        Me.tabLogEditContest.ResumeLayout(False)
        Me.tabLogEditQTH.ResumeLayout(False)
        Me.tabLogEditQSO.ResumeLayout(False)
        Me.pnlKeyPad.ResumeLayout(False)
        Me.tabCtrl.ResumeLayout(False)
        Me.tabControl.ResumeLayout(False)
        Me.pnlScope.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.pnlScanRange.ResumeLayout(False)
        Me.tabKey.ResumeLayout(False)
        Me.pnlKeyOptions.ResumeLayout(False)
        Me.gbxLog.ResumeLayout(False)
        CType(Me.grdLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEditList.ResumeLayout(False)
        Me.pnlCallLookUp.ResumeLayout(False)
        Me.pnlBluetooth.ResumeLayout(False)
        Me.pnlBlueProgress.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class
