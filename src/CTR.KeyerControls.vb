' Declares, for one part of the partial CTR form, a set of Friend WithEvents fields holding menu
' items, buttons, combo boxes, check boxes, labels, a scroll bar, a text box, a panel and picture
' boxes; no logic runs here. Because each field is WithEvents, any CTR procedure that names it in
' a Handles clause is connected to whatever instance is currently assigned, so a field must be
' assigned before its events can reach those handlers. Option Strict Off allows late binding and
' implicit narrowing conversions in this file.
Option Strict Off
Option Explicit On

Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Bitmap
Imports System.Drawing.Color
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Microsoft.VisualBasic
Imports System.IO.Ports
Imports System.Runtime.Serialization.Formatters.Binary

Partial Public Class CTR
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Assigning a new MenuItem to one of these fields detaches Handles-bound procedures from the
    ''' old item and attaches them to the new one.
    ''' </summary>
    Friend WithEvents MenuItem35 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyTnx As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyRST As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyQTH As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyName As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyBrag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyBk2U As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem42 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyCT1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyCT2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM6 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' These controls are only declared here, so their initial state is whatever the code that
    ''' creates them sets.
    ''' </summary>
    Friend WithEvents btnKeyerOnline As System.Windows.Forms.Button
    Friend WithEvents cboKeyerComPort As System.Windows.Forms.ComboBox
    Friend WithEvents btnKeyOptionsExit As System.Windows.Forms.Button
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents mnuSetCOMPort As System.Windows.Forms.MenuItem
    Friend WithEvents hscLogEditSelect As System.Windows.Forms.HScrollBar
    Friend WithEvents chkKeyerBTPort As System.Windows.Forms.CheckBox
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents btnLogEditHold As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlScope As System.Windows.Forms.Panel
    Friend WithEvents btnScopeHold As System.Windows.Forms.Button
    Friend WithEvents btnZoom As System.Windows.Forms.Button
    Friend WithEvents picScope As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Each of these is an independent MenuItem field, so nothing in this declaration ties mnu57600
    ''' and mnu2400 together as alternatives.
    ''' </summary>
    Friend WithEvents mnu57600 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu2400 As System.Windows.Forms.MenuItem
    Friend WithEvents cboBTType As System.Windows.Forms.ComboBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyer As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Friend access lets any code in the same assembly read or replace these controls, not only
    ''' CTR itself.
    ''' </summary>
    Friend WithEvents chkDXAutoCallLookup As System.Windows.Forms.CheckBox

#End Region
End Class
