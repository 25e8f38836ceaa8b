Option Strict Off
Option Explicit On 

Imports System.Xml.Serialization


Partial Public Class CTR
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to whatever MenuItem these fields hold. Assigning a
    ''' different instance moves those handlers to it and detaches them from the old one. Setting a
    ''' field to Nothing leaves its handlers attached to nothing.
    ''' </summary>
    Friend WithEvents mnuDXClstrDelAdrs As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Friend lets any code in the same assembly reach these menu items, not only this form, so
    ''' renaming or removing a field can break callers outside this class as well as any Handles
    ''' clause that names it.
    ''' </summary>
    Friend WithEvents mnuCtrlExit As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Numbered names such as MenuItem4 carry no meaning of their own. A handler is tied to the
    ''' field by name through Handles, so renaming the field means updating every Handles clause
    ''' that cites it.
    ''' </summary>
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIcomAdrs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewLog As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenLog As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveLog As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuNewList As System.Windows.Forms.MenuItem
	Friend WithEvents mnuOpenList As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSaveList As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuLoadDXLog As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSaveDX2Log As System.Windows.Forms.MenuItem
	Friend WithEvents mnuBaud As System.Windows.Forms.MenuItem
	''' <summary>
	''' Checked is kept separately on each MenuItem, and these declarations link none of them. To
	''' show one setting in this group as the only one chosen, code must clear Checked on the others
	''' itself.
	''' </summary>
	Friend WithEvents mnu38400 As System.Windows.Forms.MenuItem
	Friend WithEvents mnu19200 As System.Windows.Forms.MenuItem
	Friend WithEvents mnu9600 As System.Windows.Forms.MenuItem
	Friend WithEvents mnu4800 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuComPort As System.Windows.Forms.MenuItem
	Friend WithEvents mnu1200 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuAutoAnnounce As System.Windows.Forms.MenuItem
	Friend WithEvents mnuScanSpeed As System.Windows.Forms.MenuItem
	Friend WithEvents mnuScanPause As System.Windows.Forms.MenuItem
	''' <summary>
	''' A MenuItem can sit under only one parent menu at a time. Adding one of these items to a
	''' second menu's MenuItems collection removes it from the first.
	''' </summary>
	Friend WithEvents mnuUnSq As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSMtr As System.Windows.Forms.MenuItem
	Friend WithEvents mnuUnSqPause As System.Windows.Forms.MenuItem
	Friend WithEvents mnuUnSqHold As System.Windows.Forms.MenuItem
	Friend WithEvents mnuUnSqStop As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSMtrPause As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSMtrHold As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSMtrStop As System.Windows.Forms.MenuItem
	Friend WithEvents mnuSMtrSet As System.Windows.Forms.MenuItem
	Friend WithEvents mnuScanOptions As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
	Friend WithEvents mnuListToggleSel As System.Windows.Forms.MenuItem
	Friend WithEvents mnuListSelAll As System.Windows.Forms.MenuItem
	Friend WithEvents mnuListUnSel As System.Windows.Forms.MenuItem
	Friend WithEvents mnuListSortName As System.Windows.Forms.MenuItem
	Friend WithEvents mnuListSortRxFreq As System.Windows.Forms.MenuItem
	Friend WithEvents mnuListSortRxMode As System.Windows.Forms.MenuItem
	Friend WithEvents mnuListEdit As System.Windows.Forms.MenuItem
	Friend WithEvents mnuListAdd As System.Windows.Forms.MenuItem
	Friend WithEvents mnuListDel As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTrackSelected As System.Windows.Forms.MenuItem
	''' <summary>
	''' Every field here is Nothing until it is assigned. Reading a member such as Checked or
	''' Enabled through one before then throws NullReferenceException.
	''' </summary>
	Friend WithEvents mnuDXClstrAddWhiteSpace As System.Windows.Forms.MenuItem
	''' <summary>
	''' A Windows Forms Timer raises Tick on the UI thread, and only while the message loop is
	''' running. Long work in its handler freezes the form, and ticks do not fire during that work.
	''' </summary>
	Friend WithEvents tmrDelay As System.Windows.Forms.Timer
    ''' <summary>
    ''' The order of these declarations does not set the order of items on screen. Each item's place
    ''' comes from its Index within its parent's MenuItems collection.
    ''' </summary>
    Friend WithEvents mnuLogAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLogEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLogDelete As System.Windows.Forms.MenuItem
End Class
