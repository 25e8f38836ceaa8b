' Holds, as one part of the CTR form, the fields for its menu items, two context menus, two timers
' and the controls of the list and DX group boxes. Each field is declared WithEvents, so any
' method of the class can bind to its events with a Handles clause. Until something assigns it,
' each field is Nothing. The OleDb import brings no type that these declarations use.
#Region " IMPORTS "
Option Strict On
Option Explicit On
Imports System.Data.OleDb
#End Region

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend access makes these fields visible to all code in the same assembly, not only to the
    ''' form.
    ''' </summary>
    Friend WithEvents mnuRadioDiagnostics As MenuItem
    Friend WithEvents mnuDecimalEquals As MenuItem
    Friend WithEvents mnuDecimalPeriod As MenuItem
    Friend WithEvents mnuDecimalComma As MenuItem
    Friend WithEvents MenuItem3 As MenuItem
    Friend WithEvents MenuItem13 As MenuItem
    Friend WithEvents MenuItem18 As MenuItem
    ''' <summary>
    ''' These four items are named after the four date field orders; nothing here links them as
    ''' exclusive choices.
    ''' </summary>
    Friend WithEvents mnuMMDDYYYY As MenuItem
    Friend WithEvents mnuDDMMYYYY As MenuItem
    Friend WithEvents mnuYYYYMMDD As MenuItem
    Friend WithEvents mnuYYYYDDMM As MenuItem
    Friend WithEvents MenuItem8 As MenuItem
    ''' <summary>
    ''' Two timers sit among the menu fields; their intervals and whether they start enabled are not
    ''' set by these declarations.
    ''' </summary>
    Friend WithEvents tmrSocDX As Timer
    Friend WithEvents tmrSocRadio As Timer
    Friend WithEvents MenuItem10 As MenuItem
    Friend WithEvents mnuHostPort As MenuItem
    Friend WithEvents mnuAbout As MenuItem
    Friend WithEvents mnuDXClstrEditAdrs As MenuItem
    Friend WithEvents mnuGetPrevSpots As MenuItem
    Friend WithEvents MenuItem11 As MenuItem
    Friend WithEvents mnuSaveScanActivity As MenuItem
    Friend WithEvents MenuItem6 As MenuItem
    Friend WithEvents mnuClearHistory As MenuItem
    Friend WithEvents MenuItem14 As MenuItem
    Friend WithEvents mnuHardwarePTT As MenuItem
    Friend WithEvents mnuSoftwarePTT As MenuItem
    Friend WithEvents mnuPTTTimeout As MenuItem
    Friend WithEvents MenuItem19 As MenuItem
    Friend WithEvents mnuDXClstrSave2Log As MenuItem
    Friend WithEvents MenuItem16 As MenuItem
    Friend WithEvents mnuCallsignLookup As MenuItem
    Friend WithEvents MenuItem21 As MenuItem
    ''' <summary>
    ''' These two fields are ContextMenu objects rather than MenuItem fields; their Add, Edit and
    ''' Del items are declared as separate fields below.
    ''' </summary>
    Friend WithEvents mnuListOp As ContextMenu
    Friend WithEvents mnuLogOp As ContextMenu
    Friend WithEvents mnuListOpAdd As MenuItem
    Friend WithEvents mnuListOpEdit As MenuItem
    Friend WithEvents mnuListOpDel As MenuItem
    Friend WithEvents mnuLogOpAdd As MenuItem
    Friend WithEvents mnuLogOpEdit As MenuItem
    Friend WithEvents mnuLogOpDel As MenuItem
    Friend WithEvents mnuListOpToggleSel As MenuItem
    Friend WithEvents MenuItem22 As MenuItem
    ''' <summary>
    ''' Unlike the menu fields above, the controls from here on use fully qualified
    ''' System.Windows.Forms type names.
    ''' </summary>
    Friend WithEvents btnOnLine As System.Windows.Forms.Button
    Friend WithEvents gbxList As System.Windows.Forms.GroupBox
    Friend WithEvents btnGbxListClose As System.Windows.Forms.Button
    Friend WithEvents grdList As System.Windows.Forms.DataGrid
    Friend WithEvents lblListName As System.Windows.Forms.Label
    Friend WithEvents lblListModified As System.Windows.Forms.Label
    Friend WithEvents gbxDx As System.Windows.Forms.GroupBox
    Friend WithEvents btnGbxDxClose As System.Windows.Forms.Button
    Friend WithEvents txtDXClstrTxData As System.Windows.Forms.TextBox
    Friend WithEvents btnDXClstrClr As System.Windows.Forms.Button
    Friend WithEvents chkDXClstrScan4DX As System.Windows.Forms.CheckBox
    Friend WithEvents btnDXClstrConn As System.Windows.Forms.Button
    Friend WithEvents btnDXClstrTx As System.Windows.Forms.Button
End Class
