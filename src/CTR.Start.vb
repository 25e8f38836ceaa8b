Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    Public Sub New()
        SerialPort = New SerialNET.Port
        KeyerSerialPort = New SerialNET.Port
        ' Created empty here; SetBandRange clears and refills bandLow, bandSpan, vfoFreqA and
        ' vfoFreqB in place, so these same objects must exist before it runs.
        bandLow = New ArrayList
        bandSpan = New ArrayList
        toneTbl847 = New ArrayList
        vfoFreqA = New ArrayList
        vfoFreqB = New ArrayList
        vfoModeA = New ArrayList
        vfoModeB = New ArrayList
        beaconCall = New ArrayList
        beaconLoc = New ArrayList
        beaconFreq = New ArrayList
        freqList = New DataTable
        logList = New DataTable

        ' Positions in cboRadio's, the Yaesu model list's and cboScanType's items.
        inElecraft = 0 : inIcom = 1 : inKen = 2 : inYaesu = 3
        ' The Yaesu values are compared with cboModel.SelectedIndex when a mode is sent or shown,
        ' so their order must match that combo's items.
        inYaesu100 = 0 : inYaesu757 = 1 : inYaesu817 = 2 : inYaesu847 = 3
        inYaesu857 = 4 : inYaesu890 = 5 : inYaesu897 = 6 : inYaesu1000 = 7
        inScanBand = 0 : inScanRange = 1 : inScanRangeEdit = 2 : inScanHistory = 3 : inScanList = 4
        inScanListPriority = 5 : inScanDXClstr = 6 : inScanBeacon = 7 : inScanScope = 8
        ' Copied into inHistoryTimer each time the user changes mode.
        inMaxHistoryTimer = 6000

        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
