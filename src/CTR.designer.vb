Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

    Friend WithEvents mnuBluetooth As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAnnounceCall As System.Windows.Forms.MenuItem
    Friend WithEvents tabKey As System.Windows.Forms.TabPage
    Friend WithEvents chkKeyEdit As System.Windows.Forms.CheckBox
    Friend WithEvents btnKeyRpt As System.Windows.Forms.Button
    Friend WithEvents btnKey2Log As System.Windows.Forms.Button
    Friend WithEvents lblKeyBusy As System.Windows.Forms.Label
    Friend WithEvents txtKeyBuffer As System.Windows.Forms.TextBox
    Friend WithEvents btnKeyClear As System.Windows.Forms.Button
    Friend WithEvents txtKeyTx As System.Windows.Forms.TextBox
    Friend WithEvents btnKeyPause As System.Windows.Forms.Button
    Friend WithEvents btnKeyTune As System.Windows.Forms.Button
    Friend WithEvents cboKeyWPM As System.Windows.Forms.ComboBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents btnKeyM6 As System.Windows.Forms.Button
    Friend WithEvents btnKeyM5 As System.Windows.Forms.Button
    Friend WithEvents btnKeyM3 As System.Windows.Forms.Button
    Friend WithEvents btnKeyM2 As System.Windows.Forms.Button
    Friend WithEvents btnKeyCT1 As System.Windows.Forms.Button
    Friend WithEvents btnKeyCT2 As System.Windows.Forms.Button
    Friend WithEvents btnKeyBrag As System.Windows.Forms.Button
    Friend WithEvents btnKeyStrt As System.Windows.Forms.Button
    Friend WithEvents btnKeySTX As System.Windows.Forms.Button
    Friend WithEvents btnKeyCQ1 As System.Windows.Forms.Button
    Friend WithEvents btnKeyCQ2 As System.Windows.Forms.Button
    Friend WithEvents btnKeyBk2U As System.Windows.Forms.Button
    Friend WithEvents btnKeyName As System.Windows.Forms.Button
    Friend WithEvents btnKeyQTH As System.Windows.Forms.Button
    Friend WithEvents btnKeyRST As System.Windows.Forms.Button
    Friend WithEvents btnKeyCall As System.Windows.Forms.Button
    Friend WithEvents btnKeyMe As System.Windows.Forms.Button
    Friend WithEvents btnKeyM1 As System.Windows.Forms.Button
    Friend WithEvents btnKeyM4 As System.Windows.Forms.Button
    Friend WithEvents lblKeyPdl As System.Windows.Forms.Label
    Friend WithEvents pnlKeyOptions As System.Windows.Forms.Panel
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents chkKeyCTSpacing As System.Windows.Forms.CheckBox
    Friend WithEvents btnKeyOptionsOK As System.Windows.Forms.Button
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents cboKeyFarnsSpd As System.Windows.Forms.ComboBox
    Friend WithEvents chkKeyAutoSpace As System.Windows.Forms.CheckBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents cboKeySideTone As System.Windows.Forms.ComboBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents cboKeyOutput As System.Windows.Forms.ComboBox
    Friend WithEvents chkKeySwap As System.Windows.Forms.CheckBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents cboKeyMode As System.Windows.Forms.ComboBox
    Friend WithEvents mnuKeySettings As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyTxFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyCQ1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyCQ2 As System.Windows.Forms.MenuItem
    Private components As System.ComponentModel.IContainer
    Friend WithEvents mainMnu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCom As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPollSpeed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDXClstrAdrs As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuDXClstrAddAdrs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTxData As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuDXClstrEditTxData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDXClstrAddTxData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDXClstrDelTxData As System.Windows.Forms.MenuItem
    Friend WithEvents grdMem As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdRxFreq As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdRxMode As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdShift As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdTxShift As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdTxMode As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdCTCSS As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdCode As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdDisplay As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdCol1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdCol2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdCol3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdCol4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents saveFileDialog As System.Windows.Forms.SaveFileDialog

#End Region

End Class
