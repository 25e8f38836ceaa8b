' Declares the controls of one Windows Forms form: a log-entry edit area, an on-screen keypad
' panel, a tab control, a scan-range panel with old and new start/end boxes, and a set of combo
' boxes, a checkbox and a vertical scroll bar. Each field is Friend and WithEvents, so code
' anywhere in the same assembly can reach these controls, and handlers in this class can bind to
' their events through Handles clauses.
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Like every WithEvents field here, this starts as Nothing until a control is assigned;
    ''' assigning a different control moves any Handles-bound handlers from the old instance to the
    ''' new one.
    ''' </summary>
    Friend WithEvents txtLogEditTag1 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditSRX As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtLogEditSTX As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents lblLogEditEntryNum As System.Windows.Forms.Label
    Friend WithEvents btnLogEditDelete As System.Windows.Forms.Button
    Friend WithEvents btnLogEditOK As System.Windows.Forms.Button
    Friend WithEvents btnLogEditCancel As System.Windows.Forms.Button
    Friend WithEvents txtLogEditReturn As System.Windows.Forms.TextBox
    Friend WithEvents pnlKeyPad As System.Windows.Forms.Panel
    ''' <summary>
    ''' The keypad has one button per digit 0 to 9, plus buttons for minus, plus, dot, clear, back,
    ''' Esc and OK.
    ''' </summary>
    Friend WithEvents btn0 As System.Windows.Forms.Button
    Friend WithEvents btn3 As System.Windows.Forms.Button
    Friend WithEvents btn2 As System.Windows.Forms.Button
    Friend WithEvents btnClr As System.Windows.Forms.Button
    Friend WithEvents btn6 As System.Windows.Forms.Button
    Friend WithEvents btn5 As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btn9 As System.Windows.Forms.Button
    Friend WithEvents btn8 As System.Windows.Forms.Button
    Friend WithEvents btnEsc As System.Windows.Forms.Button
    Friend WithEvents btn1 As System.Windows.Forms.Button
    Friend WithEvents btn4 As System.Windows.Forms.Button
    Friend WithEvents btn7 As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnMinus As System.Windows.Forms.Button
    Friend WithEvents btnPlus As System.Windows.Forms.Button
    ''' <summary>
    ''' A TextBox exposes its content only as a String, so any numeric use of the typed value needs
    ''' parsing first.
    ''' </summary>
    Friend WithEvents txtFreqInput As System.Windows.Forms.TextBox
    Friend WithEvents btnDot As System.Windows.Forms.Button
    Friend WithEvents lblKeyPad As System.Windows.Forms.Label
    Friend WithEvents txtKeyPadReturnType As System.Windows.Forms.TextBox
    Friend WithEvents tabCtrl As System.Windows.Forms.TabControl
    Friend WithEvents tabControl As System.Windows.Forms.TabPage
    Friend WithEvents pnlScanRange As System.Windows.Forms.Panel
    ''' <summary>
    ''' The old and new start and end values each sit in their own TextBox, as strings.
    ''' </summary>
    Friend WithEvents txtScanOldEnd As System.Windows.Forms.TextBox
    Friend WithEvents txtScanOldStart As System.Windows.Forms.TextBox
    Friend WithEvents txtScanEnd As System.Windows.Forms.TextBox
    Friend WithEvents txtScanStart As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents btnScanRangeCancel As System.Windows.Forms.Button
    Friend WithEvents btnScanRangeOK As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCtrlScan As System.Windows.Forms.Button
    ''' <summary>
    ''' A ComboBox reports SelectedIndex as -1 while nothing is selected, so reads of these combo
    ''' boxes must allow for that case.
    ''' </summary>
    Friend WithEvents cboSliderRes As System.Windows.Forms.ComboBox
    Friend WithEvents cboHistory As System.Windows.Forms.ComboBox
    Friend WithEvents cboScanType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkUseCBOMode As System.Windows.Forms.CheckBox
    Friend WithEvents lblMem As System.Windows.Forms.Label
    Friend WithEvents vsc1m As System.Windows.Forms.VScrollBar
    Friend WithEvents cboRadio As System.Windows.Forms.ComboBox
    Friend WithEvents cboModel As System.Windows.Forms.ComboBox
    Friend WithEvents cboMode As System.Windows.Forms.ComboBox
#End Region
End Class
