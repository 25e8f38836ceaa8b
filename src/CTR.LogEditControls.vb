Imports SerialNET
Imports System.ComponentModel
Imports System.Environment

Partial Public Class CTR
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' WithEvents lets this class's methods attach with Handles cboDXClstrAdrs.&lt;event&gt;.
    ''' Assigning another control to the field unhooks those handlers from the old control and hooks
    ''' them to the new one. Replace a control by assigning its field, not by adding a second
    ''' instance.
    ''' </summary>
    Friend WithEvents cboDXClstrAdrs As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Friend exposes each of these fields to any code in the same assembly. Renaming or removing
    ''' one, even a label, means updating every reference to it, including Handles clauses elsewhere
    ''' in the class.
    ''' </summary>
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboDXClstrTxData As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' A ListBox stores items as objects and displays each item's ToString text. SelectedIndex is
    ''' -1 when no item is selected, so code that reads the selection has to check for that case
    ''' first.
    ''' </summary>
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pnlEditLog As System.Windows.Forms.Panel
    Friend WithEvents tabLogEdit As System.Windows.Forms.TabControl
    Friend WithEvents tabLogEditQSO As System.Windows.Forms.TabPage
    ''' <summary>
    ''' TextBox.Text is always a string and may be empty. Code that uses this value as a number has
    ''' to parse it and handle text that fails to parse.
    ''' </summary>
    Friend WithEvents txtLogEditFreq As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditPwr As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Checked is a plain Boolean unless ThreeState is turned on. In that case CheckState can also
    ''' be Indeterminate, and Checked then reads True.
    ''' </summary>
    Friend WithEvents chkQSLR As System.Windows.Forms.CheckBox
    Friend WithEvents chkQSLS As System.Windows.Forms.CheckBox
    Friend WithEvents txtLogEditOper As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtLogEditRSTR As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Visual Basic names are case-insensitive, so TxtLogEditRSTS and txtLogEditRSTS refer to the
    ''' same field. A new member whose name differs from it only by case would clash with it.
    ''' </summary>
    Friend WithEvents TxtLogEditRSTS As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnLogEditNow As System.Windows.Forms.Button
    Friend WithEvents txtLogEditDate As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ComboBox's Text can differ from its SelectedItem when the drop-down style allows typing.
    ''' SelectedIndex is -1 for a typed value that is not in the list.
    ''' </summary>
    Friend WithEvents cboLogEditMode As System.Windows.Forms.ComboBox
    Friend WithEvents txtLogEditCall As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents btnLogCallLookup As System.Windows.Forms.Button
    ''' <summary>
    ''' A Click handler for a button runs on the UI thread, so long work inside it freezes the form
    ''' until the handler returns.
    ''' </summary>
    Friend WithEvents btnLogEditUpdate As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cboLogEditBand As System.Windows.Forms.ComboBox
    Friend WithEvents tabLogEditQTH As System.Windows.Forms.TabPage
    Friend WithEvents txtLogEditName As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtLogEditQTH As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtLogEditNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents tabLogEditContest As System.Windows.Forms.TabPage
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    ''' <summary>
    ''' The order in which fields are declared, here descending, does not affect on-screen layout or
    ''' tab order. Those come from each control's Location and TabIndex properties.
    ''' </summary>
    Friend WithEvents txtLogEditResult4 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditResult3 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditResult2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditResult1 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtLogEditTag4 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditTag3 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditTag2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditCntstID As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Declaring a label WithEvents does not change how it is drawn. It only lets Handles clauses
    ''' in this class bind to the label's events, such as Click.
    ''' </summary>
    Friend WithEvents Label28 As System.Windows.Forms.Label
#End Region

End Class
