Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private Sub InitializeComponentPart5()
        '
        'gbxLog
        '
        Me.gbxLog.Controls.Add(Me.btnGbxLogClose)
        Me.gbxLog.Controls.Add(Me.grdLog)
        Me.gbxLog.Controls.Add(Me.lblLogName)
        Me.gbxLog.Controls.Add(Me.lblLogModified)
        Me.gbxLog.Location = New System.Drawing.Point(0, 418)
        Me.gbxLog.Name = "gbxLog"
        Me.gbxLog.Size = New System.Drawing.Size(506, 126)
        Me.gbxLog.TabIndex = 37
        Me.gbxLog.TabStop = False
        Me.gbxLog.Text = "Station Log"
        '
        'btnGbxLogClose
        '
        Me.btnGbxLogClose.BackColor = System.Drawing.SystemColors.Control
        Me.btnGbxLogClose.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnGbxLogClose.Location = New System.Drawing.Point(486, 12)
        Me.btnGbxLogClose.Name = "btnGbxLogClose"
        Me.btnGbxLogClose.Size = New System.Drawing.Size(14, 14)
        Me.btnGbxLogClose.TabIndex = 7
        Me.btnGbxLogClose.Text = "X"
        '
        'grdLog
        '
        Me.grdLog.BackColor = System.Drawing.Color.Linen
        Me.grdLog.CaptionVisible = False
        Me.grdLog.ContextMenu = Me.mnuLogOp
        Me.grdLog.DataMember = ""
        Me.grdLog.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdLog.Location = New System.Drawing.Point(5, 29)
        Me.grdLog.Name = "grdLog"
        Me.grdLog.ParentRowsVisible = False
        Me.grdLog.ReadOnly = True
        Me.grdLog.RowHeadersVisible = False
        Me.grdLog.Size = New System.Drawing.Size(496, 92)
        Me.grdLog.TabIndex = 5
        '
        'lblLogName
        '
        Me.lblLogName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblLogName.Location = New System.Drawing.Point(6, 13)
        Me.lblLogName.Name = "lblLogName"
        Me.lblLogName.Size = New System.Drawing.Size(419, 13)
        Me.lblLogName.TabIndex = 6
        '
        'lblLogModified
        '
        Me.lblLogModified.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblLogModified.ForeColor = System.Drawing.Color.Red
        Me.lblLogModified.Location = New System.Drawing.Point(427, 13)
        Me.lblLogModified.Name = "lblLogModified"
        Me.lblLogModified.Size = New System.Drawing.Size(56, 12)
        Me.lblLogModified.TabIndex = 4
        Me.lblLogModified.Text = "Modified"
        Me.lblLogModified.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Size = New System.Drawing.Size(52, 72)
        Me.TextBox1.Text = ""
        '
        'btnKeyerOnline
        '
        Me.btnKeyerOnline.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyerOnline.Location = New System.Drawing.Point(4, 4)
        Me.btnKeyerOnline.Name = "btnKeyerOnline"
        Me.btnKeyerOnline.Size = New System.Drawing.Size(86, 20)
        Me.btnKeyerOnline.Text = "Keyer Off-line"
        Me.btnKeyerOnline.BackColor = System.Drawing.Color.SpringGreen
        '
        'Label50
        '
        Me.Label50.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label50.Location = New System.Drawing.Point(92, 6)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(28, 16)
        Me.Label50.Text = "Port"
        '
        'cboKeyerComPort
        '
        Me.cboKeyerComPort.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboKeyerComPort.Location = New System.Drawing.Point(120, 4)
        Me.cboKeyerComPort.Name = "cboKeyerComPort"
        Me.cboKeyerComPort.Size = New System.Drawing.Size(58, 21)
        Me.cboKeyerComPort.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8", "COM9"})
        '
        'chkKeyerBTPort
        '
        Me.chkKeyerBTPort.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkKeyerBTPort.Location = New System.Drawing.Point(182, 4)
        Me.chkKeyerBTPort.Name = "chkKeyerBTPort"
        Me.chkKeyerBTPort.Size = New System.Drawing.Size(40, 20)
        Me.chkKeyerBTPort.Text = "BT"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label41.Location = New System.Drawing.Point(224, 6)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(30, 16)
        Me.Label41.Text = "WPM"
        '
        'cboKeyWPM
        '
        Me.cboKeyWPM.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboKeyWPM.Location = New System.Drawing.Point(256, 4)
        Me.cboKeyWPM.Name = "cboKeyWPM"
        Me.cboKeyWPM.Size = New System.Drawing.Size(44, 21)
        '
        'lblKeyBusy
        '
        Me.lblKeyBusy.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblKeyBusy.Location = New System.Drawing.Point(304, 6)
        Me.lblKeyBusy.Name = "lblKeyBusy"
        Me.lblKeyBusy.Size = New System.Drawing.Size(36, 16)
        Me.lblKeyBusy.Text = "Busy"
        Me.lblKeyBusy.ForeColor = System.Drawing.Color.Red
        Me.lblKeyBusy.Visible = False
        '
        'lblKeyPdl
        '
        Me.lblKeyPdl.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblKeyPdl.Location = New System.Drawing.Point(342, 6)
        Me.lblKeyPdl.Name = "lblKeyPdl"
        Me.lblKeyPdl.Size = New System.Drawing.Size(30, 16)
        Me.lblKeyPdl.Text = "Pdl"
        Me.lblKeyPdl.ForeColor = System.Drawing.Color.Blue
        Me.lblKeyPdl.Visible = False
        '
        'chkKeyEdit
        '
        Me.chkKeyEdit.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkKeyEdit.Location = New System.Drawing.Point(376, 4)
        Me.chkKeyEdit.Name = "chkKeyEdit"
        Me.chkKeyEdit.Size = New System.Drawing.Size(50, 20)
        Me.chkKeyEdit.Text = "Edit"
        '
        'btnKey2Log
        '
        Me.btnKey2Log.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKey2Log.Location = New System.Drawing.Point(430, 4)
        Me.btnKey2Log.Name = "btnKey2Log"
        Me.btnKey2Log.Size = New System.Drawing.Size(68, 20)
        Me.btnKey2Log.Text = "Log"
        '
        'Label51
        '
        Me.Label51.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label51.Location = New System.Drawing.Point(4, 30)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(36, 16)
        Me.Label51.Text = "Sent"
        '
        'txtKeyTx
        '
        Me.txtKeyTx.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtKeyTx.Location = New System.Drawing.Point(42, 28)
        Me.txtKeyTx.Name = "txtKeyTx"
        Me.txtKeyTx.Size = New System.Drawing.Size(200, 20)
        Me.txtKeyTx.Text = ""
        Me.txtKeyTx.ReadOnly = True
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label52.Location = New System.Drawing.Point(246, 30)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(40, 16)
        Me.Label52.Text = "Type"
        '
        'txtKeyBuffer
        '
        Me.txtKeyBuffer.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtKeyBuffer.Location = New System.Drawing.Point(288, 28)
        Me.txtKeyBuffer.Name = "txtKeyBuffer"
        Me.txtKeyBuffer.Size = New System.Drawing.Size(210, 20)
        Me.txtKeyBuffer.Text = ""
        '
        'btnKeyPause
        '
        Me.btnKeyPause.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyPause.Location = New System.Drawing.Point(4, 52)
        Me.btnKeyPause.Name = "btnKeyPause"
        Me.btnKeyPause.Size = New System.Drawing.Size(50, 20)
        Me.btnKeyPause.Text = "Pause"
        '
        'btnKeyClear
        '
        Me.btnKeyClear.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyClear.Location = New System.Drawing.Point(58, 52)
        Me.btnKeyClear.Name = "btnKeyClear"
        Me.btnKeyClear.Size = New System.Drawing.Size(50, 20)
        Me.btnKeyClear.Text = "Clear"
        '
        'btnKeyTune
        '
        Me.btnKeyTune.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyTune.Location = New System.Drawing.Point(112, 52)
        Me.btnKeyTune.Name = "btnKeyTune"
        Me.btnKeyTune.Size = New System.Drawing.Size(50, 20)
        Me.btnKeyTune.Text = "Tune"
        '
        'btnKeyRpt
        '
        Me.btnKeyRpt.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyRpt.Location = New System.Drawing.Point(166, 52)
        Me.btnKeyRpt.Name = "btnKeyRpt"
        Me.btnKeyRpt.Size = New System.Drawing.Size(50, 20)
        Me.btnKeyRpt.Text = "Rpt"
        '
        'btnKeyM1
        '
        Me.btnKeyM1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyM1.Location = New System.Drawing.Point(4, 76)
        Me.btnKeyM1.Name = "btnKeyM1"
        Me.btnKeyM1.Size = New System.Drawing.Size(38, 20)
        Me.btnKeyM1.Text = "M1"
        '
        'btnKeyM2
        '
        Me.btnKeyM2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyM2.Location = New System.Drawing.Point(44, 76)
        Me.btnKeyM2.Name = "btnKeyM2"
        Me.btnKeyM2.Size = New System.Drawing.Size(38, 20)
        Me.btnKeyM2.Text = "M2"
        '
        'btnKeyM3
        '
        Me.btnKeyM3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyM3.Location = New System.Drawing.Point(84, 76)
        Me.btnKeyM3.Name = "btnKeyM3"
        Me.btnKeyM3.Size = New System.Drawing.Size(38, 20)
        Me.btnKeyM3.Text = "M3"
        '
        'btnKeyM4
        '
        Me.btnKeyM4.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyM4.Location = New System.Drawing.Point(124, 76)
        Me.btnKeyM4.Name = "btnKeyM4"
        Me.btnKeyM4.Size = New System.Drawing.Size(38, 20)
        Me.btnKeyM4.Text = "M4"
        '
        'btnKeyM5
        '
        Me.btnKeyM5.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyM5.Location = New System.Drawing.Point(164, 76)
        Me.btnKeyM5.Name = "btnKeyM5"
        Me.btnKeyM5.Size = New System.Drawing.Size(38, 20)
        Me.btnKeyM5.Text = "M5"
        '
        'btnKeyM6
        '
        Me.btnKeyM6.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyM6.Location = New System.Drawing.Point(204, 76)
        Me.btnKeyM6.Name = "btnKeyM6"
        Me.btnKeyM6.Size = New System.Drawing.Size(38, 20)
        Me.btnKeyM6.Text = "M6"
        '
        'btnKeyCQ1
        '
        Me.btnKeyCQ1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyCQ1.Location = New System.Drawing.Point(4, 100)
        Me.btnKeyCQ1.Name = "btnKeyCQ1"
        Me.btnKeyCQ1.Size = New System.Drawing.Size(38, 20)
        Me.btnKeyCQ1.Text = "CQ1"
        '
        'btnKeyCQ2
        '
        Me.btnKeyCQ2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyCQ2.Location = New System.Drawing.Point(44, 100)
        Me.btnKeyCQ2.Name = "btnKeyCQ2"
        Me.btnKeyCQ2.Size = New System.Drawing.Size(38, 20)
        Me.btnKeyCQ2.Text = "CQ2"
        '
        'btnKeyCT1
        '
        Me.btnKeyCT1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyCT1.Location = New System.Drawing.Point(84, 100)
        Me.btnKeyCT1.Name = "btnKeyCT1"
        Me.btnKeyCT1.Size = New System.Drawing.Size(38, 20)
        Me.btnKeyCT1.Text = "CT1"
        '
        'btnKeyCT2
        '
        Me.btnKeyCT2.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyCT2.Location = New System.Drawing.Point(124, 100)
        Me.btnKeyCT2.Name = "btnKeyCT2"
        Me.btnKeyCT2.Size = New System.Drawing.Size(38, 20)
        Me.btnKeyCT2.Text = "CT2"
        '
        'btnKeyStrt
        '
        Me.btnKeyStrt.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyStrt.Location = New System.Drawing.Point(164, 100)
        Me.btnKeyStrt.Name = "btnKeyStrt"
        Me.btnKeyStrt.Size = New System.Drawing.Size(38, 20)
        Me.btnKeyStrt.Text = "Strt"
        '
        'btnKeySTX
        '
        Me.btnKeySTX.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeySTX.Location = New System.Drawing.Point(204, 100)
        Me.btnKeySTX.Name = "btnKeySTX"
        Me.btnKeySTX.Size = New System.Drawing.Size(38, 20)
        Me.btnKeySTX.Text = "STX"
        '
        'btnKeyRST
        '
        Me.btnKeyRST.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyRST.Location = New System.Drawing.Point(4, 124)
        Me.btnKeyRST.Name = "btnKeyRST"
        Me.btnKeyRST.Size = New System.Drawing.Size(34, 20)
        Me.btnKeyRST.Text = "RST"
        '
        'btnKeyQTH
        '
        Me.btnKeyQTH.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyQTH.Location = New System.Drawing.Point(39, 124)
        Me.btnKeyQTH.Name = "btnKeyQTH"
        Me.btnKeyQTH.Size = New System.Drawing.Size(34, 20)
        Me.btnKeyQTH.Text = "QTH"
        '
        'btnKeyName
        '
        Me.btnKeyName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyName.Location = New System.Drawing.Point(74, 124)
        Me.btnKeyName.Name = "btnKeyName"
        Me.btnKeyName.Size = New System.Drawing.Size(34, 20)
        Me.btnKeyName.Text = "Name"
        '
        'btnKeyBrag
        '
        Me.btnKeyBrag.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyBrag.Location = New System.Drawing.Point(109, 124)
        Me.btnKeyBrag.Name = "btnKeyBrag"
        Me.btnKeyBrag.Size = New System.Drawing.Size(34, 20)
        Me.btnKeyBrag.Text = "Brag"
        '
        'btnKeyBk2U
        '
        Me.btnKeyBk2U.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyBk2U.Location = New System.Drawing.Point(144, 124)
        Me.btnKeyBk2U.Name = "btnKeyBk2U"
        Me.btnKeyBk2U.Size = New System.Drawing.Size(34, 20)
        Me.btnKeyBk2U.Text = "Bk2U"
        '
        'btnKeyCall
        '
        Me.btnKeyCall.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyCall.Location = New System.Drawing.Point(179, 124)
        Me.btnKeyCall.Name = "btnKeyCall"
        Me.btnKeyCall.Size = New System.Drawing.Size(34, 20)
        Me.btnKeyCall.Text = "Call"
        '
        'btnKeyMe
        '
        Me.btnKeyMe.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnKeyMe.Location = New System.Drawing.Point(214, 124)
        Me.btnKeyMe.Name = "btnKeyMe"
        Me.btnKeyMe.Size = New System.Drawing.Size(34, 20)
        Me.btnKeyMe.Text = "Me"
        '
        'pnlEditList
        '
        Me.pnlEditList.Controls.Add(Me.txtListOffset)
        Me.pnlEditList.Controls.Add(Me.lblListOffset)
        Me.pnlEditList.Controls.Add(Me.chkListPriority)
        Me.pnlEditList.Controls.Add(Me.btnListEditOk)
        Me.pnlEditList.Controls.Add(Me.cboEditListHeader)
        Me.pnlEditList.Controls.Add(Me.cboListRxMode)
        Me.pnlEditList.Controls.Add(Me.txtListRxFreq)
        Me.pnlEditList.Controls.Add(Me.btnListEditApply)
        Me.pnlEditList.Controls.Add(Me.btnListEditCancel)
        Me.pnlEditList.Controls.Add(Me.cboListToneType)
        Me.pnlEditList.Controls.Add(Me.txtListNotes)
        Me.pnlEditList.Controls.Add(Me.txtListName)
        Me.pnlEditList.Controls.Add(Me.Label10)
        Me.pnlEditList.Controls.Add(Me.lblListTnType)
        Me.pnlEditList.Controls.Add(Me.Label3)
        Me.pnlEditList.Controls.Add(Me.lblListEdit)
        Me.pnlEditList.Controls.Add(Me.Label1)
        Me.pnlEditList.Controls.Add(Me.Label4)
        Me.pnlEditList.Controls.Add(Me.btnEditSend2Radio)
        Me.pnlEditList.Controls.Add(Me.txtEditReturn)
        Me.pnlEditList.Controls.Add(Me.cboListTone)
        Me.pnlEditList.Controls.Add(Me.lblListTnCode)
        Me.pnlEditList.Controls.Add(Me.cboListDCS)
        Me.pnlEditList.Location = New System.Drawing.Point(516, 180)
        Me.pnlEditList.Name = "pnlEditList"
        Me.pnlEditList.Size = New System.Drawing.Size(308, 160)
        Me.pnlEditList.BackColor = System.Drawing.Color.LightSkyBlue
        Me.pnlEditList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlEditList.Visible = False
        '
        'lblListEdit
        '
        Me.lblListEdit.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblListEdit.Location = New System.Drawing.Point(4, 6)
        Me.lblListEdit.Name = "lblListEdit"
        Me.lblListEdit.Size = New System.Drawing.Size(56, 16)
        Me.lblListEdit.Text = "Edit List"
        '
        'cboEditListHeader
        '
        Me.cboEditListHeader.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboEditListHeader.Location = New System.Drawing.Point(62, 3)
        Me.cboEditListHeader.Name = "cboEditListHeader"
        Me.cboEditListHeader.Size = New System.Drawing.Size(180, 21)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label1.Location = New System.Drawing.Point(4, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.Text = "Name"
        '
        'txtListName
        '
        Me.txtListName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtListName.Location = New System.Drawing.Point(48, 28)
        Me.txtListName.Name = "txtListName"
        Me.txtListName.Size = New System.Drawing.Size(130, 20)
        Me.txtListName.Text = ""
        '
        'chkListPriority
        '
        Me.chkListPriority.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.chkListPriority.Location = New System.Drawing.Point(184, 28)
        Me.chkListPriority.Name = "chkListPriority"
        Me.chkListPriority.Size = New System.Drawing.Size(70, 20)
        Me.chkListPriority.Text = "Priority"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label3.Location = New System.Drawing.Point(4, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.Text = "Freq"
        '
        'txtListRxFreq
        '
        Me.txtListRxFreq.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtListRxFreq.Location = New System.Drawing.Point(48, 52)
        Me.txtListRxFreq.Name = "txtListRxFreq"
        Me.txtListRxFreq.Size = New System.Drawing.Size(90, 20)
        Me.txtListRxFreq.Text = ""
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label4.Location = New System.Drawing.Point(144, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 16)
        Me.Label4.Text = "Mode"
        '
        'cboListRxMode
        '
        Me.cboListRxMode.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboListRxMode.Location = New System.Drawing.Point(184, 52)
        Me.cboListRxMode.Name = "cboListRxMode"
        Me.cboListRxMode.Size = New System.Drawing.Size(70, 21)
        '
        'lblListOffset
        '
        Me.lblListOffset.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblListOffset.Location = New System.Drawing.Point(4, 78)
        Me.lblListOffset.Name = "lblListOffset"
        Me.lblListOffset.Size = New System.Drawing.Size(40, 16)
        Me.lblListOffset.Text = "Offset"
        '
        'txtListOffset
        '
        Me.txtListOffset.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtListOffset.Location = New System.Drawing.Point(48, 76)
        Me.txtListOffset.Name = "txtListOffset"
        Me.txtListOffset.Size = New System.Drawing.Size(60, 20)
        Me.txtListOffset.Text = ""
        '
        'lblListTnType
        '
        Me.lblListTnType.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblListTnType.Location = New System.Drawing.Point(112, 78)
        Me.lblListTnType.Name = "lblListTnType"
        Me.lblListTnType.Size = New System.Drawing.Size(68, 16)
        Me.lblListTnType.Text = "Tone Type"
        '
        'cboListToneType
        '
        Me.cboListToneType.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboListToneType.Location = New System.Drawing.Point(184, 76)
        Me.cboListToneType.Name = "cboListToneType"
        Me.cboListToneType.Size = New System.Drawing.Size(80, 21)
        '
        'lblListTnCode
        '
        Me.lblListTnCode.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblListTnCode.Location = New System.Drawing.Point(4, 102)
        Me.lblListTnCode.Name = "lblListTnCode"
        Me.lblListTnCode.Size = New System.Drawing.Size(40, 16)
        Me.lblListTnCode.Text = "Tone:"
        '
        'cboListTone
        '
        Me.cboListTone.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboListTone.Location = New System.Drawing.Point(48, 100)
        Me.cboListTone.Name = "cboListTone"
        Me.cboListTone.Size = New System.Drawing.Size(70, 21)
        '
        'cboListDCS
        '
        Me.cboListDCS.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.cboListDCS.Location = New System.Drawing.Point(124, 100)
        Me.cboListDCS.Name = "cboListDCS"
        Me.cboListDCS.Size = New System.Drawing.Size(70, 21)
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label10.Location = New System.Drawing.Point(4, 126)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 16)
        Me.Label10.Text = "Notes"
        '
        'txtListNotes
        '
        Me.txtListNotes.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtListNotes.Location = New System.Drawing.Point(48, 124)
        Me.txtListNotes.Name = "txtListNotes"
        Me.txtListNotes.Size = New System.Drawing.Size(206, 20)
        Me.txtListNotes.Text = ""
        '
        'btnListEditOk
        '
        Me.btnListEditOk.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnListEditOk.Location = New System.Drawing.Point(258, 28)
        Me.btnListEditOk.Name = "btnListEditOk"
        Me.btnListEditOk.Size = New System.Drawing.Size(44, 20)
        Me.btnListEditOk.Text = "OK"
        '
        'btnListEditApply
        '
        Me.btnListEditApply.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnListEditApply.Location = New System.Drawing.Point(258, 52)
        Me.btnListEditApply.Name = "btnListEditApply"
        Me.btnListEditApply.Size = New System.Drawing.Size(44, 20)
        Me.btnListEditApply.Text = "Apply"
        '
        'btnListEditCancel
        '
        Me.btnListEditCancel.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnListEditCancel.Location = New System.Drawing.Point(258, 76)
        Me.btnListEditCancel.Name = "btnListEditCancel"
        Me.btnListEditCancel.Size = New System.Drawing.Size(44, 20)
        Me.btnListEditCancel.Text = "Cancel"
        '
        'btnEditSend2Radio
        '
        Me.btnEditSend2Radio.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnEditSend2Radio.Location = New System.Drawing.Point(258, 100)
        Me.btnEditSend2Radio.Name = "btnEditSend2Radio"
        Me.btnEditSend2Radio.Size = New System.Drawing.Size(44, 44)
        Me.btnEditSend2Radio.Text = "Send to radio"
        '
        'txtEditReturn
        '
        Me.txtEditReturn.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.txtEditReturn.Location = New System.Drawing.Point(-28, 153)
        Me.txtEditReturn.Name = "txtEditReturn"
        Me.txtEditReturn.Size = New System.Drawing.Size(20, 20)
        Me.txtEditReturn.Text = "return type"
        Me.txtEditReturn.Visible = False
        '
        'pnlCallLookUp
        '
        Me.pnlCallLookUp.Controls.Add(Me.btnCallLookupExit)
        Me.pnlCallLookUp.Controls.Add(Me.lblCallName)
        Me.pnlCallLookUp.Location = New System.Drawing.Point(249, 95)
        Me.pnlCallLookUp.Name = "pnlCallLookUp"
        Me.pnlCallLookUp.Size = New System.Drawing.Size(257, 80)
        Me.pnlCallLookUp.BackColor = System.Drawing.Color.LightYellow
        Me.pnlCallLookUp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCallLookUp.Visible = False
        '
        'lblCallName
        '
        Me.lblCallName.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.lblCallName.Location = New System.Drawing.Point(2, 2)
        Me.lblCallName.Name = "lblCallName"
        Me.lblCallName.Size = New System.Drawing.Size(232, 74)
        Me.lblCallName.Text = ""
        '
        'btnCallLookupExit
        '
        Me.btnCallLookupExit.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnCallLookupExit.Location = New System.Drawing.Point(236, 2)
        Me.btnCallLookupExit.Name = "btnCallLookupExit"
        Me.btnCallLookupExit.Size = New System.Drawing.Size(16, 16)
        Me.btnCallLookupExit.Text = "X"
        '
        'pnlBluetooth
        '
        Me.pnlBluetooth.Controls.Add(Me.Label37)
        Me.pnlBluetooth.Controls.Add(Me.Label38)
        Me.pnlBluetooth.Controls.Add(Me.txtBlueName)
        Me.pnlBluetooth.Controls.Add(Me.Label53)
        Me.pnlBluetooth.Controls.Add(Me.cboBTType)
        Me.pnlBluetooth.Controls.Add(Me.Label39)
        Me.pnlBluetooth.Controls.Add(Me.cboBlueBaud)
        Me.pnlBluetooth.Controls.Add(Me.Label40)
        Me.pnlBluetooth.Controls.Add(Me.cboBlueTxPwr)
        Me.pnlBluetooth.Controls.Add(Me.Label48)
        Me.pnlBluetooth.Controls.Add(Me.cboBluePower)
        Me.pnlBluetooth.Controls.Add(Me.btnBlueSave)
        Me.pnlBluetooth.Controls.Add(Me.btnBluetoothExit)
        Me.pnlBluetooth.Location = New System.Drawing.Point(830, 150)
        Me.pnlBluetooth.Name = "pnlBluetooth"
        Me.pnlBluetooth.Size = New System.Drawing.Size(190, 160)
        Me.pnlBluetooth.BackColor = System.Drawing.Color.MediumBlue
        Me.pnlBluetooth.Visible = False
        '
        'Lists that the code selects in: the editor's tone lists are the main window's, and the
        'speed list is index for index with the Farnsworth list.
        '
        Dim items(Me.cboToneType.Items.Count - 1) As Object
        Me.cboToneType.Items.CopyTo(items, 0)
        Me.cboListToneType.Items.AddRange(items)
        ReDim items(Me.cboTone.Items.Count - 1)
        Me.cboTone.Items.CopyTo(items, 0)
        Me.cboListTone.Items.AddRange(items)
        ReDim items(Me.cboDCS.Items.Count - 1)
        Me.cboDCS.Items.CopyTo(items, 0)
        Me.cboListDCS.Items.AddRange(items)
        ReDim items(Me.cboKeyFarnsSpd.Items.Count - 1)
        Me.cboKeyFarnsSpd.Items.CopyTo(items, 0)
        Me.cboKeyWPM.Items.AddRange(items)
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(221, 30)
        Me.ImageList2.Images.Add(New System.Drawing.Bitmap(221, 30))
        Me.ImageList2.Images.Add(New System.Drawing.Bitmap(221, 30))
    End Sub

#End Region

End Class
