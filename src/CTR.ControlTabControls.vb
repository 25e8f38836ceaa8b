' Declares the form's Windows Forms controls as Friend WithEvents fields, so any method in the
' class with a Handles clause naming one of them is hooked to that control's events. Each field
' holds Nothing until it is assigned, and assigning a new control moves the handlers from the old
' control to the new one.
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because the fields are Friend, other code in the same assembly can read or replace these
    ''' controls, which also rewires their Handles-bound events.
    ''' </summary>
    Friend WithEvents cboBand As System.Windows.Forms.ComboBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtFreq As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Each scroll bar is a separate field, so one handler can serve several of them only by
    ''' listing every field in its Handles clause.
    ''' </summary>
    Friend WithEvents vsc100k As System.Windows.Forms.VScrollBar
    Friend WithEvents vsc10k As System.Windows.Forms.VScrollBar
    Friend WithEvents vsc1000 As System.Windows.Forms.VScrollBar
    Friend WithEvents vsc100 As System.Windows.Forms.VScrollBar
    Friend WithEvents vsc10 As System.Windows.Forms.VScrollBar
    Friend WithEvents vscMem As System.Windows.Forms.VScrollBar
    Friend WithEvents vscBand As System.Windows.Forms.VScrollBar
    Friend WithEvents btnLock As System.Windows.Forms.Button
    Friend WithEvents btnCtrlEdit As System.Windows.Forms.Button
    Friend WithEvents chkBandSpread As System.Windows.Forms.CheckBox
    Friend WithEvents btnCtrlLog As System.Windows.Forms.Button
    Friend WithEvents btnPlayWav As System.Windows.Forms.Button
    Friend WithEvents btnCtrlSave As System.Windows.Forms.Button
    Friend WithEvents btnSplit As System.Windows.Forms.Button
    Friend WithEvents btnAB As System.Windows.Forms.Button
    Friend WithEvents btnVFO As System.Windows.Forms.Button
    Friend WithEvents hscCoarse As System.Windows.Forms.HScrollBar
    ''' <summary>
    ''' Assigning a ProgressBar Value outside its Minimum to Maximum range throws
    ''' ArgumentOutOfRangeException, so callers must clamp readings first.
    ''' </summary>
    Friend WithEvents prgSMtr As System.Windows.Forms.ProgressBar
    Friend WithEvents lblSMtr As System.Windows.Forms.Label
    Friend WithEvents cboTone As System.Windows.Forms.ComboBox
    Friend WithEvents cboDCS As System.Windows.Forms.ComboBox
    Friend WithEvents cboToneType As System.Windows.Forms.ComboBox
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents btnShowDX As System.Windows.Forms.Button
    Friend WithEvents btnShowList As System.Windows.Forms.Button
    Friend WithEvents btnShowLog As System.Windows.Forms.Button
    Friend WithEvents gbxLog As System.Windows.Forms.GroupBox
    Friend WithEvents btnGbxLogClose As System.Windows.Forms.Button
    Friend WithEvents lblLogName As System.Windows.Forms.Label
    ''' <summary>
    ''' This is the older DataGrid control, not DataGridView, so its binding and styling APIs
    ''' differ.
    ''' </summary>
    Friend WithEvents grdLog As System.Windows.Forms.DataGrid
    Friend WithEvents lblLogModified As System.Windows.Forms.Label
    ''' <summary>
    ''' Controls appear inside this panel only once they are added to its Controls collection.
    ''' </summary>
    Friend WithEvents pnlEditList As System.Windows.Forms.Panel
    Friend WithEvents chkListPriority As System.Windows.Forms.CheckBox
    Friend WithEvents btnListEditOk As System.Windows.Forms.Button
    Friend WithEvents cboEditListHeader As System.Windows.Forms.ComboBox
    Friend WithEvents cboListRxMode As System.Windows.Forms.ComboBox
    Friend WithEvents txtListRxFreq As System.Windows.Forms.TextBox
    Friend WithEvents btnListEditApply As System.Windows.Forms.Button
    Friend WithEvents btnListEditCancel As System.Windows.Forms.Button
    Friend WithEvents cboListToneType As System.Windows.Forms.ComboBox
    Friend WithEvents txtListNotes As System.Windows.Forms.TextBox
    Friend WithEvents txtListName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblListTnType As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblListEdit As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
