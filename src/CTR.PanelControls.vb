' Declares, in one part of the partial CTR form, Friend WithEvents fields for Windows Forms
' labels, buttons, text boxes, combo boxes, check boxes, panels, menu items, an ImageList and a
' PictureBox. Each field holds only a reference and starts as Nothing, so it must be assigned a
' control before any code reads its properties. With Option Strict Off, implicit narrowing
' conversions and late-bound calls compile throughout this file. Option Explicit On still requires
' every variable to be declared.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.VisualBasic
Imports System.IO.Ports
Imports System.Convert
Imports System.Xml.XPath

Partial Public Class CTR
    Inherits System.Windows.Forms.Form
	
	
#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields. Assigning a new object to a field
    ''' moves those handlers from the old object to the new one. Setting a field to Nothing detaches
    ''' them.
    ''' </summary>
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnEditSend2Radio As System.Windows.Forms.Button
    Friend WithEvents txtEditReturn As System.Windows.Forms.TextBox
    Friend WithEvents cboListTone As System.Windows.Forms.ComboBox
    Friend WithEvents lblListTnCode As System.Windows.Forms.Label
    Friend WithEvents cboListDCS As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' These are MenuItem objects, so they belong to MainMenu or ContextMenu menus rather than
    ''' ToolStrip menus. A MenuItem is not a Control, so it has no position or size on the form.
    ''' </summary>
    Friend WithEvents mnuShowList As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShowLog As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuShowDX As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents btnPTT As System.Windows.Forms.Button
    Friend WithEvents chkVFOMode As System.Windows.Forms.CheckBox
    Friend WithEvents cboVFOMode As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' A Panel is a container: controls added to its Controls collection are shown, hidden and
    ''' moved along with it.
    ''' </summary>
    Friend WithEvents pnlCallLookUp As System.Windows.Forms.Panel
    Friend WithEvents btnCallLookupExit As System.Windows.Forms.Button
    Friend WithEvents lblCallName As System.Windows.Forms.Label
    Friend WithEvents txtcall As System.Windows.Forms.TextBox
    Friend WithEvents lblNarrow As System.Windows.Forms.Label
    Friend WithEvents txtTxOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblTxOffset As System.Windows.Forms.Label
    Friend WithEvents txtListOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblListOffset As System.Windows.Forms.Label
    Friend WithEvents txtFreqScroll As System.Windows.Forms.TextBox
    ''' <summary>
    ''' ImageList is a component, not a control. It draws nothing by itself and only supplies images
    ''' by index or key to controls that point at it.
    ''' </summary>
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents btnBtnBar As System.Windows.Forms.Button
    Friend WithEvents picBtnBar As System.Windows.Forms.PictureBox
    Friend WithEvents btnDXFilter As System.Windows.Forms.Button
    Friend WithEvents btnDXLookupCall As System.Windows.Forms.Button
    Friend WithEvents pnlDXFilter As System.Windows.Forms.Panel
    Friend WithEvents btnDXClearAll As System.Windows.Forms.Button
    Friend WithEvents btnDXSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnDXFilterExit As System.Windows.Forms.Button
    ''' <summary>
    ''' Each CheckBox keeps its own Checked state, so any mix of these boxes can be checked at the
    ''' same time.
    ''' </summary>
    Friend WithEvents chkDX440 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX220 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX10 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX12 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX15 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX17 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX20 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX30 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX40 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX60 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX80 As System.Windows.Forms.CheckBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents chkDX160 As System.Windows.Forms.CheckBox
    Friend WithEvents pnlBluetooth As System.Windows.Forms.Panel
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents cboBluePower As System.Windows.Forms.ComboBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents cboBlueTxPwr As System.Windows.Forms.ComboBox
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents cboBlueBaud As System.Windows.Forms.ComboBox
    Friend WithEvents txtBlueName As System.Windows.Forms.TextBox
    Friend WithEvents btnBluetoothExit As System.Windows.Forms.Button
    Friend WithEvents btnBlueSave As System.Windows.Forms.Button
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    ''' <summary>
    ''' This is a Panel nested in the same way as the other panels. Its Visible setting hides or
    ''' shows everything it contains.
    ''' </summary>
    Friend WithEvents pnlBlueProgress As System.Windows.Forms.Panel
    Friend WithEvents lblBlueAirProgress As System.Windows.Forms.Label
    Friend WithEvents mnuHostAdrs As System.Windows.Forms.MenuItem
#End Region
End Class
