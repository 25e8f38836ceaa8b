' Handles the CTR form's radio setup and the online switch. Choosing a radio family in cboRadio
' clears and refills the mode, model and tone lists, seeds the vfoModeA/vfoModeB mirror arrays and
' sets the window caption. Choosing a model in cboModel then reads cboRadio.SelectedIndex to set
' the S-meter range, the tone lists and, for Icom, the radio address, so the radio has to be
' chosen before the model. The online button opens or closes the serial or TCP/IP link and sets
' the poll and timeout timers. The handlers share lblName, stDefaultName, stRadioModel and
' inTimeOutCntr.
#Region " Option Statements "

Option Strict On
Option Explicit On 

#End Region
#Region " Imports Statements "

Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Text

#End Region
#Region " ctr "

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Data Members "

    'Yaesu CAT mode data structure.

    'Tone and code table for FT-847

    Public inTimeOutCntr As Integer       'Counts number of requests to radio.
    ''' <summary>
    ''' Set to True each time the form goes online. Nothing in this file sets it back to False.
    ''' </summary>
    Public inInitialCall As Boolean       'Stays true until first data recvd from rig.
    ''' <summary>
    ''' Halved by integer division to give the poll and timeout timer intervals when going online.
    ''' </summary>
    Public inPollSpeed As Integer         'Milliseconds between polls.


#End Region
#Region " On Line "

    ''' <summary>
    ''' boOnLine is flipped first, so the Select below handles the new state. Going online names the
    ''' model, resets the counters, sets the timers and opens the link. Going offline stops scanning
    ''' and polling, releases PTT and then closes the link.
    ''' </summary>
    Private Sub btnOnLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnLine.Click

        'Toggle online button state.
        boOnLine = Not boOnLine

        Select Case boOnLine
            ' boOnLine has already been inverted, so True here means the user has just asked to go
            ' online.
            Case True  'Currently offline and going online.

                ' Only the four family indexes set stRadioModel. Any other index leaves it
                ' unchanged. For Icom this replaces the bare model text that
                ' cboModel_SelectedIndexChanged stored (for example "756Pro") with "CTR: Icom".
                Select Case cboRadio.SelectedIndex

                    Case inYaesu
                        stRadioModel = "CTR: Yaseu"

                    Case inKen
                        stRadioModel = "CTR: Kenwood"

                    Case inIcom
                        stRadioModel = "CTR: Icom"

                    Case inElecraft
                        stRadioModel = "CTR: Elecraft K2"

                End Select

                'Clear radio data echo flag and reset time out counter.
                inInitialCall = True
                ' The counter restarts from zero on each new session, so timeouts left over from
                ' an earlier session are not carried over.
                inTimeOutCntr = 0
                'Set polling speed.
                tmrPoll.Interval = inPollSpeed \ 2
                ' The timeout timer copies the poll timer's interval, so both tick at the same
                ' rate.
                tmrTimeout.Interval = tmrPoll.Interval

                'Display the VFO history only if there are entries.
                If cboHistory.Items.Count > 0 Then
                    ' The history list is only shown here when it has entries. An empty list is
                    ' left as it was, not hidden.
                    cboHistory.Visible = True
                End If

                'Open serial port to activate radio.
                If boComMode = False Then
                    ' boComMode False means a local serial port. True sends the connect request to
                    ' RadioTCPIPConn instead.
                    OpenComPort()
                Else
                    'MDI parent screen handels this.
                    RadioTCPIPConn(True)
                End If
                ' The button bar toggle is only made visible while online. The offline branch
                ' hides it again.
                btnBtnBar.Visible = True

            Case False  'Currently online and going offline.
                ' Order matters here: scanning and polling stop first, then PTT is released while
                ' the link is still open, and only then is the link closed.
                SetScanMode(False)
                'Disable polling.
                DisablePolling()

                'Condition PTT state line.
                If mnuHardwarePTT.Checked = True Or mnuSoftwarePTT.Checked = True Then
                    ' PTT is only released when one of the two PTT menu options is checked. With
                    ' neither checked, SetPTTState is not called.
                    SetPTTState(False)
                End If

                'Close serial port when CTR goes off line.
                If boComMode = False Then
                    ' This mirrors the online branch: a serial port is closed directly, and a
                    ' TCP/IP link is closed by RadioTCPIPConn(False).
                    CloseComPort()
                Else
                    'MDI parent screen handels this.
                    RadioTCPIPConn(False)
                End If

                ' The toggle caption goes back to "V" before the button is hidden, so it starts
                ' from that caption next time the form goes online.
                btnBtnBar.Text = "V"
                btnBtnBar.Visible = False
                'Just in case.
                picBtnBar.Visible = False
        End Select

        ' This runs for both directions, so the button bar panel also starts hidden when going
        ' online.
        picBtnBar.Visible = False

    End Sub

#End Region
#Region " Band Spread Code "

    ''' <summary>
    ''' Turning band spread on records the current frequency text in the check box caption, turning
    ''' it off clears the caption, and SelectBand is called with the frequency either way.
    ''' </summary>
    Private Sub chkBandSpread_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBandSpread.CheckStateChanged

        Dim stFreq As String

        ' An empty frequency cannot be tracked, so that case goes to the Else branch, which forces
        ' the box unchecked.
        stFreq = txtFreq.Text
        If stFreq.Length > 0 Then
            If chkBandSpread.Checked = True Then
                ' For example, txtFreq "14.200" makes the caption "14.200".
                chkBandSpread.Text = stFreq  'Use label to track freq for CAT.
            Else
                chkBandSpread.Text = ""
            End If

            ' SelectBand gets the frequency text for both the on and the off transition.
            SelectBand(stFreq)
        Else
            ' Unchecking raises CheckStateChanged again. That second pass also finds an empty
            ' frequency and sets Checked to False, which is no change, so the handler does not
            ' loop.
            chkBandSpread.Checked = False
        End If

    End Sub

#End Region
#Region " Model Selection "

    ''' <summary>
    ''' Sets up model-specific settings for the family already chosen in cboRadio. For Yaesu it sets
    ''' the meter range, mode list and tone lists. For Icom it sets the meter range and derives the
    ''' radio address from the list position. Kenwood and Elecraft only get the common steps. At the
    ''' end SetBandRange runs and lblName is restored from stDefaultName.
    ''' </summary>
    Private Sub cboModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboModel.SelectedIndexChanged

        Dim stIcomAdrs As String
        Dim byIcomAdrs As Byte

        'Normal (non-Yaesu VFO) mode.
        cboVFOMode.Visible = False
        ' Both VFO mode controls are hidden on every model change. Nothing in this handler shows
        ' them again.
        chkVFOMode.Visible = False

        'TS-570 .. PC-Link always available after 1993
        mnuSoftwarePTT.Enabled = True

        ' The branch depends on cboRadio.SelectedIndex, so cboRadio must already hold the family
        ' whose model list is loaded in cboModel.
        Select Case cboRadio.SelectedIndex

            ' The inYaesu... constants are compared with positions in the list that
            ' cboRadio_SelectedIndexChanged loads, which starts FT-100, FT-757, FT-817. Reordering
            ' that list changes which branch below runs.
            Case inYaesu  'Switch SMtr on FT-7x7, 1000 and FT-100.
                Select Case cboModel.SelectedIndex

                    ' The FT-100 uses a 0 to 255 meter range. Every other model in this handler
                    ' uses 0 to 15.
                    Case inYaesu100

                        'Set bar graph limits for Yaesu radios.
                        prgSMtr.Maximum = 255
                        ' The mode list is rebuilt, so any earlier mode selection index now refers
                        ' to this list.
                        prgSMtr.Minimum = 0

                        'Set mode combo list.
                        With cboMode
                            .Items.Clear()
                            .Items.Add("LSB")
                            .Items.Add("USB")
                            .Items.Add("CW")
                            .Items.Add("CWr")
                            .Items.Add("AM")
                            .Items.Add("Dig")
                            .Items.Add("FM")
                        End With

                        'Set tone squelch type list.
                        With cboToneType
                            ' Four tone types are loaded, so index 0 ("No Tone") exists when it is
                            ' selected at the end of this Case.
                            .Items.Clear()
                            .Items.Add("No Tone")
                            .Items.Add("T-Encode")
                            .Items.Add("T-Enc/Dec")
                            .Items.Add("DCS")
                        End With

                        'Add tone list.
                        With cboTone.Items
                            ' The list starts with a blank at index 0, so the tone entries start
                            ' at index 1. This list has 40 entries in all, with 100.0 at index 13.
                            .Clear()
                            .Add(" ")
                            .Add("67.0")
                            .Add("69.3")
                            .Add("71.9")
                            .Add("74.4")
                            .Add("77.0")
                            .Add("79.7")
                            .Add("82.5")
                            .Add("85.4")
                            .Add("88.5")
                            .Add("91.5")
                            .Add("94.8")
                            .Add("97.4")
                            .Add("100.0")
                            .Add("103.5")
                            .Add("107.2")
                            .Add("110.9")
                            .Add("114.8")
                            .Add("118.8")
                            .Add("123.0")
                            .Add("127.3")
                            .Add("131.8")
                            .Add("136.5")
                            .Add("141.3")
                            .Add("146.2")
                            .Add("151.4")
                            .Add("156.7")
                            .Add("162.2")
                            .Add("167.9")
                            .Add("173.8")
                            .Add("179.9")
                            .Add("186.2")
                            .Add("192.8")
                            .Add("203.5")
                            .Add("210.7")
                            .Add("218.1")
                            .Add("225.7")
                            .Add("233.6")
                            .Add("241.8")
                            .Add("250.3")
                        End With

                        ' This is set again under the Try after the Yaesu branch. Here the list is
                        ' known to be non-empty.
                        cboToneType.SelectedIndex = 0

                    ' The FT-757 has no tone or DCS support in this handler: all three tone lists
                    ' are emptied and left empty.
                    Case inYaesu757

                        'Disable the software PTT, not available on FT-757
                        mnuSoftwarePTT.Enabled = False

                        'Set bar graph limits for Yaesu radios.
                        prgSMtr.Maximum = 15
                        ' The FT-757 meter range is 0 to 15.
                        prgSMtr.Minimum = 0

                        'Set mode combo list.
                        With cboMode
                            ' Six modes, with narrow CW ("CWn") in place of reverse CW.
                            .Items.Clear()
                            .Items.Add("LSB")
                            .Items.Add("USB")
                            .Items.Add("CW")
                            .Items.Add("CWn")
                            .Items.Add("AM")
                            .Items.Add("FM")
                        End With   'FT-757

                        'Clear hidden controls for Yaesu rigs..
                        cboToneType.Items.Clear()
                        ' With cboToneType empty, setting its SelectedIndex to 0 after this Select
                        ' fails. The Try/Catch there absorbs that failure.
                        cboTone.Items.Clear()
                        cboDCS.Items.Clear()

                    ' The FT-817, FT-847, FT-857 and FT-897 share the meter range and tone type
                    ' list. They differ in the mode list and the tone list.
                    Case inYaesu817, inYaesu847, inYaesu857, inYaesu897

                        prgSMtr.Maximum = 15
                        prgSMtr.Minimum = 0

                        With cboMode
                            .Items.Clear()
                            ' The FT-847 gets a 10-entry mode list with narrow variants. The other
                            ' three get 8 entries ending in "Pkt". A mode index therefore means
                            ' different modes on the FT-847.
                            If cboModel.SelectedIndex <> inYaesu847 Then
                                .Items.Add("LSB")
                                .Items.Add("USB")
                                .Items.Add("CW")
                                .Items.Add("CWr")
                                .Items.Add("AM")
                                .Items.Add("FM")
                                .Items.Add("Dig")
                                .Items.Add("Pkt")
                            Else
                                'FT-847 has no Pkt mode, but has CW, AM & FM Narrow modes.
                                .Items.Add("LSB")
                                .Items.Add("USB")
                                .Items.Add("CW")
                                .Items.Add("CWn")
                                .Items.Add("CWr")
                                .Items.Add("CWrn")
                                .Items.Add("AM")
                                .Items.Add("AMn")
                                .Items.Add("FM")
                                .Items.Add("FMn")
                            End If
                        End With

                        'Set tone squelch type list.
                        With cboToneType
                            ' Four tone types, with DCS as index 3.
                            .Items.Clear()
                            .Items.Add("No Tone")
                            .Items.Add("T-Encode")
                            .Items.Add("T-Enc/Dec")
                            .Items.Add("DCS")
                        End With

                        ' This nested Select only picks the tone list. Everything else was already
                        ' set above for all four models.
                        Select Case cboModel.SelectedIndex
                            ' The FT-847 gets a shorter 40-entry tone list than the 51-entry list
                            ' used for the other three models in this Case.
                            Case inYaesu847

                                With cboTone.Items
                                    ' Same 40 values and order as the FT-100 list: a blank at
                                    ' index 0, then 67.0 to 250.3.
                                    .Clear()
                                    .Add(" ")
                                    .Add("67.0")
                                    .Add("69.3")
                                    .Add("71.9")
                                    .Add("74.4")
                                    .Add("77.0")
                                    .Add("79.7")
                                    .Add("82.5")
                                    .Add("85.4")
                                    .Add("88.5")
                                    .Add("91.5")
                                    .Add("94.8")
                                    .Add("97.4")
                                    .Add("100.0")
                                    .Add("103.5")
                                    .Add("107.2")
                                    .Add("110.9")
                                    .Add("114.8")
                                    .Add("118.8")
                                    .Add("123.0")
                                    .Add("127.3")
                                    .Add("131.8")
                                    .Add("136.5")
                                    .Add("141.3")
                                    .Add("146.2")
                                    .Add("151.4")
                                    .Add("156.7")
                                    .Add("162.2")
                                    .Add("167.9")
                                    .Add("173.8")
                                    .Add("179.9")
                                    .Add("186.2")
                                    .Add("192.8")
                                    .Add("203.5")
                                    .Add("210.7")
                                    .Add("218.1")
                                    .Add("225.7")
                                    .Add("233.6")
                                    .Add("241.8")
                                    .Add("250.3")
                                End With

                                'Set up tone code list for FT-847.
                                With toneTbl847
                                    ' Each entry here sits at the same index as the cboTone entry
                                    ' loaded just above: both lists hold 40 items, with a blank at
                                    ' index 0. Changing one list's length or order breaks that
                                    ' alignment. toneTbl847 is added to here without being cleared
                                    ' first.
                                    .Add(" ")
                                    .Add("3F")
                                    .Add("39")
                                    .Add("1F")
                                    .Add("3E")
                                    .Add("0F")
                                    .Add("3D")
                                    .Add("1E")
                                    .Add("3C")
                                    .Add("0E")
                                    .Add("3B")
                                    .Add("1D")
                                    .Add("3A")
                                    .Add("0D")
                                    .Add("1C")
                                    .Add("0C")
                                    .Add("1B")
                                    .Add("0B")
                                    .Add("1A")
                                    .Add("0A")
                                    .Add("19")
                                    .Add("09")
                                    .Add("18")
                                    .Add("08")
                                    .Add("17")
                                    .Add("07")
                                    .Add("16")
                                    .Add("06")
                                    .Add("15")
                                    .Add("05")
                                    .Add("14")
                                    .Add("04")
                                    .Add("13")
                                    .Add("03")
                                    .Add("12")
                                    .Add("02")
                                    .Add("11")
                                    .Add("01")
                                    .Add("10")
                                    .Add("00")
                                End With

                            ' Covers the FT-817, FT-857 and FT-897. Their list has 51 entries and
                            ' adds values such as 159.8, 165.5 and 254.1 that the FT-847 list
                            ' lacks.
                            Case Else

                                'Add tone list.
                                With cboTone.Items
                                    ' Position matters: 100.0 is at index 13 here too, but from
                                    ' 159.8 onward the indexes differ from the FT-847 list. For
                                    ' example, 162.2 is index 28 here and index 27 there.
                                    .Clear()
                                    .Add(" ")
                                    .Add("67.0")
                                    .Add("69.3")
                                    .Add("71.9")
                                    .Add("74.4")
                                    .Add("77.0")
                                    .Add("79.7")
                                    .Add("82.5")
                                    .Add("85.4")
                                    .Add("88.5")
                                    .Add("91.5")
                                    .Add("94.8")
                                    .Add("97.4")
                                    .Add("100.0")
                                    .Add("103.5")
                                    .Add("107.2")
                                    .Add("110.9")
                                    .Add("114.8")
                                    .Add("118.8")
                                    .Add("123.0")
                                    .Add("127.3")
                                    .Add("131.8")
                                    .Add("136.5")
                                    .Add("141.3")
                                    .Add("146.2")
                                    .Add("151.4")
                                    .Add("156.7")
                                    .Add("159.8")
                                    .Add("162.2")
                                    .Add("165.5")
                                    .Add("167.9")
                                    .Add("171.3")
                                    .Add("173.8")
                                    .Add("177.3")
                                    .Add("179.9")
                                    .Add("183.5")
                                    .Add("186.2")
                                    .Add("189.9")
                                    .Add("192.8")
                                    .Add("196.6")
                                    .Add("199.5")
                                    .Add("203.5")
                                    .Add("206.5")
                                    .Add("210.7")
                                    .Add("218.1")
                                    .Add("225.7")
                                    .Add("229.1")
                                    .Add("233.6")
                                    .Add("241.8")
                                    .Add("250.3")
                                    .Add("254.1")
                                End With

                        End Select

                    ' The FT-890 offers only "No Tone" or "Tone" and no DCS, so cboDCS is emptied.
                    Case inYaesu890

                        ' The FT-890 meter range is 0 to 15.
                        prgSMtr.Maximum = 15
                        prgSMtr.Minimum = 0

                        'Set mode combo list.
                        With cboMode
                            ' Seven modes, including narrow CW and AM.
                            .Items.Clear()
                            .Items.Add("LSB")
                            .Items.Add("USB")
                            .Items.Add("CW")
                            .Items.Add("CWn")
                            .Items.Add("AM")
                            .Items.Add("AMn")
                            .Items.Add("FM")
                        End With

                        cboDCS.Items.Clear()

                        'Set tone squelch type list.
                        With cboToneType
                            .Items.Clear()
                            .Items.Add("No Tone")
                            ' Only two tone types, so index 1 means a plain tone here. In the
                            ' four-entry lists, index 1 is "T-Encode".
                            .Items.Add("Tone")
                        End With

                        With cboTone.Items
                            ' A shorter 34-entry list that skips values such as 69.3 and 74.4. For
                            ' example, 100.0 is at index 7 here, not 13.
                            .Clear()
                            .Add(" ")
                            .Add("67.0")
                            .Add("71.9")
                            .Add("77.0")
                            .Add("82.5")
                            .Add("88.5")
                            .Add("94.8")
                            .Add("100.0")
                            .Add("103.5")
                            .Add("107.2")
                            .Add("110.9")
                            .Add("114.8")
                            .Add("118.8")
                            .Add("123.0")
                            .Add("127.3")
                            .Add("131.8")
                            .Add("136.5")
                            .Add("141.3")
                            .Add("146.2")
                            .Add("151.4")
                            .Add("156.7")
                            .Add("162.2")
                            .Add("167.9")
                            .Add("173.8")
                            .Add("179.9")
                            .Add("186.2")
                            .Add("192.8")
                            .Add("203.5")
                            .Add("210.7")
                            .Add("218.1")
                            .Add("225.7")
                            .Add("233.6")
                            .Add("241.8")
                            .Add("250.3")
                        End With

                    ' The FT-1000 has the largest mode list in this handler (11 entries) and the
                    ' same two tone types and 34-entry tone list as the FT-890.
                    Case inYaesu1000

                        prgSMtr.Maximum = 15
                        ' The FT-1000 meter range is 0 to 15.
                        prgSMtr.Minimum = 0

                        With cboMode
                            ' Modes include synchronous AM, reverse RTTY and two packet variants.
                            .Items.Clear()
                            .Items.Add("LSB")
                            .Items.Add("USB")
                            .Items.Add("CW")
                            .Items.Add("CWr")
                            .Items.Add("AM")
                            .Items.Add("AMsy")
                            .Items.Add("FM")
                            .Items.Add("RTTY")
                            .Items.Add("RTTYu")
                            .Items.Add("Pkt")
                            .Items.Add("Pktf")
                        End With

                        'Set tone squelch type list.
                        With cboToneType
                            .Items.Clear()
                            .Items.Add("No Tone")
                            ' As for the FT-890, only "No Tone" and "Tone" are offered.
                            .Items.Add("Tone")
                        End With

                        With cboTone.Items
                            ' Same 34-entry list as the FT-890: a blank, then 67.0, 71.9, 77.0 and
                            ' so on.
                            .Clear()
                            .Add(" ")
                            .Add("67.0")
                            .Add("71.9")
                            .Add("77.0")
                            .Add("82.5")
                            .Add("88.5")
                            .Add("94.8")
                            .Add("100.0")
                            .Add("103.5")
                            .Add("107.2")
                            .Add("110.9")
                            .Add("114.8")
                            .Add("118.8")
                            .Add("123.0")
                            .Add("127.3")
                            .Add("131.8")
                            .Add("136.5")
                            .Add("141.3")
                            .Add("146.2")
                            .Add("151.4")
                            .Add("156.7")
                            .Add("162.2")
                            .Add("167.9")
                            .Add("173.8")
                            .Add("179.9")
                            .Add("186.2")
                            .Add("192.8")
                            .Add("203.5")
                            .Add("210.7")
                            .Add("218.1")
                            .Add("225.7")
                            .Add("233.6")
                            .Add("241.8")
                            .Add("250.3")
                        End With

                End Select

                'Add the selected model to window caption.
                lblName.Text = "CTR: Yaesu " & Trim(cboModel.Text)
                ' stDefaultName holds the caption so it can be put back after SetBandRange at the
                ' end of this handler. For example, FT-857 gives "CTR: Yaesu FT-857".
                stDefaultName = lblName.Text

                'Set normal mode default to "No Tone".
                Try
                    ' Setting SelectedIndex to 0 on an empty ComboBox throws
                    ' ArgumentOutOfRangeException. That happens after the FT-757 branch, which
                    ' empties cboToneType. The empty Catch lets the handler continue to
                    ' SetBandRange.
                    cboToneType.SelectedIndex = 0
                Catch
                End Try

            ' For Icom only the meter range and the radio address depend on the model. The mode
            ' and tone lists were loaded when the radio family was chosen.
            Case inIcom
                'Set bar graph limits for meter.
                prgSMtr.Maximum = 15
                ' The Icom meter range is 0 to 15.
                prgSMtr.Minimum = 0

                'Set radio address based on user selection from combo box.
                Select Case cboModel.SelectedIndex

                    ' Each Case number is a position in the model list loaded in
                    ' cboRadio_SelectedIndexChanged: index 1 is "271" and index 36 is "7000".
                    ' Adding or reordering models there means renumbering these Cases.
                    Case 1
                        byIcomAdrs = &H20S 'Rig: 271
                    Case 2

                        byIcomAdrs = &H10S 'Rig: 275
                    Case 3
                        byIcomAdrs = &H12S 'Rig: 375
                    Case 4
                        byIcomAdrs = &H22S 'Rig: 471
                    Case 5

                        byIcomAdrs = &H14S 'Rig: 475
                    Case 6
                        byIcomAdrs = &H16S 'Rig: 575
                    Case 7
                        byIcomAdrs = &H68S 'Rig: 703
                    Case 8

                        byIcomAdrs = &H48S 'Rig: 706
                    Case 9
                        byIcomAdrs = &H4ES 'Rig: 706mkII
                    Case 10
                        byIcomAdrs = &H58S 'Rig: 706mkIIG
                    Case 11
                        byIcomAdrs = &H3ES 'Rig: 707
                    Case 12
                        byIcomAdrs = &H5ES 'Rig: 718
                    Case 13
                        byIcomAdrs = &H28S 'Rig: 725
                    Case 14
                        byIcomAdrs = &H30S 'Rig: 726
                    Case 15
                        byIcomAdrs = &H38S 'Rig: 728
                    Case 16
                        byIcomAdrs = &H3AS 'Rig: 729
                    Case 17
                        byIcomAdrs = &H4S  'Rig: 735
                    Case 18
                        byIcomAdrs = &H40S 'Rig: 736
                    Case 19
                        byIcomAdrs = &H3CS 'Rig: 737
                    Case 20
                        byIcomAdrs = &H44S 'Rig: 738
                    Case 21
                        byIcomAdrs = &H56S 'Rig: 746
                    Case 22
                        byIcomAdrs = &H66S 'Rig: 746Pro
                    Case 23
                        byIcomAdrs = &H1CS 'Rig: 751
                    Case 24
                        byIcomAdrs = &H50S 'Rig: 756
                    Case 25
                        byIcomAdrs = &H5CS 'Rig: 756Pro
                    Case 26
                        byIcomAdrs = &H64S 'Rig: 756ProII
                    Case 27
                        byIcomAdrs = &H1ES 'Rig: 761
                    Case 28
                        byIcomAdrs = &H2CS 'Rig: 765
                    Case 29
                        byIcomAdrs = &H46S 'Rig: 775
                    Case 30
                        byIcomAdrs = &H62S 'Rig: 78
                    Case 31
                        byIcomAdrs = &H26S 'Rig: 781
                    Case 32
                        byIcomAdrs = &H42S 'Rig: 820
                    Case 33
                        byIcomAdrs = &H4CS 'Rig: 821
                    Case 34
                        byIcomAdrs = &H60S 'Rig: 910
                    Case 35
                        byIcomAdrs = &H2ES 'Rig: 970
                    Case 36
                        byIcomAdrs = &H70S 'Rig: 7000

                    ' For "Other" or no selection, byIcomAdrs keeps its default of 0, so inIcomAdrs
                    ' becomes 0 and the menu reads "Icom Adrs=00".
                    Case Else
                        ' This branch also runs for index -1, when no model is selected. Exit
                        ' Select leaves byIcomAdrs at 0.
                        MsgBox("Select COMM->ICOM ADRS and enter this radio's CI-V address.", , "Other Icom Radio")
                        Exit Select

                End Select
                ' inIcomAdrs takes the raw byte. The menu text below is only its display form.
                inIcomAdrs = byIcomAdrs
                ' Hex gives no leading zero, so it is padded to two digits. Index 17 gives &H4, so
                ' "4" becomes "04" and the menu reads "Icom Adrs=04". Index 36 gives &H70, which
                ' reads "70" unchanged.
                stIcomAdrs = Hex(byIcomAdrs)
                If stIcomAdrs.Length = 1 Then
                    stIcomAdrs = "0" & stIcomAdrs
                End If
                mnuIcomAdrs.Text = "Icom Adrs=" & stIcomAdrs
                ' For example, picking "756Pro" gives the caption "CTR: Icom 756Pro", which is
                ' also saved in stDefaultName.
                lblName.Text = "CTR: Icom " & Trim(cboModel.Text)
                stDefaultName = lblName.Text
                ' Only the Icom branch changes stRadioModel here, and it stores the bare model
                ' text without the "CTR: Icom" prefix.
                stRadioModel = Trim(cboModel.Text)

        End Select

        ' Runs for every family, including Kenwood and Elecraft, which skip both branches above.
        SetBandRange()

        'Just in case something changes the label in SetBandRange().
        lblName.Text = stDefaultName

    End Sub

#End Region
#Region " Radio Selection "

    ''' <summary>
    ''' Resets the form for a newly chosen radio family: it empties the lists, loads the family's
    ''' modes, models and tones, seeds the VFO mirror arrays and sets the caption. It then calls
    ''' SetBandRange and SetVFOModeArray, and copies the caption into stRadioModel.
    ''' cboModel_SelectedIndexChanged relies on the model list loaded here.
    ''' </summary>
    Private Sub cboRadio_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRadio.SelectedIndexChanged

        Dim inLoop As Integer

        'Clear combo boxes everytime radio selection changes.
        cboMode.Items.Clear()
        ' The model text is blanked as well as the items, so no stale model name stays in the edit
        ' box.
        cboModel.Items.Clear()
        cboModel.Text = ""
        cboToneType.Items.Clear()
        ' cboDCS is not cleared here. Only the Yaesu model branches clear it.
        cboTone.Items.Clear()

        'TS-570 .. PC-Link always available after 1993
        mnuSoftwarePTT.Enabled = True

        'Default TS-570 icom menu selction to disabled.
        mnuIcomAdrs.Enabled = False

        ' Mode lists differ in order by family. Kenwood and Elecraft put FM before AM, while Icom
        ' puts AM third. The same mode index therefore means different modes on different
        ' families.
        Select Case cboRadio.SelectedIndex

            Case inYaesu

                'Load up the Yaesu radio model combo box.
                With cboModel
                    ' These positions are what cboModel_SelectedIndexChanged compares with the
                    ' inYaesu... constants.
                    .Items.Add("FT-100")
                    .Items.Add("FT-757")
                    .Items.Add("FT-817")
                    .Items.Add("FT-847")
                    .Items.Add("FT-857")
                    .Items.Add("FT-890")
                    .Items.Add("FT-897")
                    .Items.Add("FT-1000")
                    'Set the default Yaesu model selection.
                    .SelectedIndex = inYaesu817
                    'Mode for combo box visibility.
                    .Visible = True
                End With

                'Initialize the Yaesu CAT mirror data with zeros for first two skin value indexes VFO and channel.
                For inLoop = 0 To vfoModeA.Count - 1
                    ' Both arrays are indexed by vfoModeA.Count, so vfoModeB must be at least as
                    ' long as vfoModeA.
                    vfoModeA(inLoop) = 0
                    vfoModeB(inLoop) = 0
                Next

                'Default FT-817 text only. Combo box selection will change this.
                lblName.Text = "CTR: Yaesu FT-817"
                ' The caption set here matches the one the model handler has just built for the
                ' FT-817.
                stDefaultName = lblName.Text

                ' Only the Icom branch enables the Icom address menu. For Yaesu it stays disabled
                ' from above.
                mnuUnSq.Enabled = True

            ' Kenwood and Elecraft share every setting except the caption. The model list is
            ' hidden, so cboModel_SelectedIndexChanged has no model to work with for these two.
            Case inKen, inElecraft

                'Default parameter values for a Ken or Elecraft radio.

                'Set radio mode list.
                With cboMode
                    .Items.Add("LSB")
                    .Items.Add("USB")
                    .Items.Add("CW")
                    .Items.Add("CWr")
                    .Items.Add("FM")
                    .Items.Add("AM")
                    .Items.Add("FSK")
                    .Items.Add("Tune")
                    ' Nine modes, in the order listed, with "Tune" at index 7 before "FSKr".
                    .Items.Add("FSKr")
                End With

                With cboModel
                    ' Hiding the model combo means no model can be picked for these radios. Only
                    ' the family-level values below apply.
                    .Visible = False
                End With

                'Set tone squelch type list.
                With cboToneType
                    .Items.Add("No Tone")
                    .Items.Add("Tone")
                End With

                'Add the selected model to window caption.
                If cboRadio.SelectedIndex = inKen Then
                    lblName.Text = "CTR: Kenwood"
                ElseIf cboRadio.SelectedIndex = inElecraft Then
                    lblName.Text = "CTR: Elecraft K2"
                End If
                ' stDefaultName must match lblName here, because SetBandRange may change the
                ' label.
                stDefaultName = lblName.Text

                'Set bar graph limits for Kenwood.
                prgSMtr.Maximum = 15
                ' The Kenwood and Elecraft meter range is 0 to 15.
                prgSMtr.Minimum = 0

                'Set menu defaults.
                mnuUnSq.Text = "Ignore Unsquelch"
                ' For these radios the unsquelch menu reads "Ignore Unsquelch", is disabled, and
                ' has its three sub-options unchecked.
                mnuUnSq.Enabled = False
                mnuUnSqPause.Checked = False
                mnuUnSqHold.Checked = False
                mnuUnSqStop.Checked = False

                'Load tone values.
                With cboTone.Items
                    ' A 39-entry list that includes 74.4 and 79.7 but not 69.3. So 100.0 is at
                    ' index 12 here, not 13 as in the Icom list.
                    .Add(" ")
                    .Add("67.0")
                    .Add("71.9")
                    .Add("74.4")
                    .Add("77.0")
                    .Add("79.7")
                    .Add("82.5")
                    .Add("85.4")
                    .Add("88.5")
                    .Add("91.5")
                    .Add("94.8")
                    .Add("97.4")
                    .Add("100.0")
                    .Add("103.5")
                    .Add("107.2")
                    .Add("110.9")
                    .Add("114.8")
                    .Add("118.8")
                    .Add("123.0")
                    .Add("127.3")
                    .Add("131.8")
                    .Add("136.5")
                    .Add("141.3")
                    .Add("146.2")
                    .Add("151.4")
                    .Add("156.7")
                    .Add("162.2")
                    .Add("167.9")
                    .Add("173.8")
                    .Add("179.9")
                    .Add("186.2")
                    .Add("192.8")
                    .Add("203.5")
                    .Add("210.7")
                    .Add("218.1")
                    .Add("225.7")
                    .Add("233.6")
                    .Add("241.8")
                    .Add("250.3")
                End With

                'Set tone flag to no-tone.
                cboToneType.SelectedIndex = 0

                'Initialize the Kenwood CAT mirror data with 49s (ASCII 1) for first two skin value 
                'indexes VFO and channel. Positions 2 & 3 are for VFO A / B discrimination.
                For inLoop = 0 To vfoModeA.Count - 1
                    ' Every element of both arrays gets 49, not just the first four positions the
                    ' comment names.
                    vfoModeA(inLoop) = 49
                    vfoModeB(inLoop) = 49
                Next

            ' Icom gets the model list (used for the address), four tone types and the full
            ' 51-entry tone list. No model is preselected, so no address is set until the user
            ' picks one.
            Case inIcom

                'Default parameter values for an ICOM radio.

                'Load up the ICOM mode selections.
                With cboMode
                    ' Nine Icom modes in this order: "WBFM" is index 6 and the reverse modes come
                    ' last.
                    .Items.Add("LSB")
                    .Items.Add("USB")
                    .Items.Add("AM")
                    .Items.Add("CW")
                    .Items.Add("RTTY")
                    .Items.Add("FM")
                    .Items.Add("WBFM")
                    .Items.Add("CWr")
                    .Items.Add("RTTYr")
                End With

                'Load up the ICOM model list, select model from this list and CTR will set from this info.
                With cboModel

                    'Icom frequency and mode control.
                    .Visible = True
                    ' "Other" is at index 0 so that the positions match the Case numbers in
                    ' cboModel_SelectedIndexChanged. Index 0 there asks the user to enter the
                    ' address from the COMM menu.
                    .Items.Add("Other")
                    .Items.Add("271")
                    .Items.Add("275")
                    .Items.Add("375")
                    .Items.Add("471")
                    .Items.Add("475")
                    .Items.Add("575")
                    .Items.Add("703")
                    .Items.Add("706")
                    .Items.Add("706MkII")
                    .Items.Add("706MkIIG")
                    .Items.Add("707")
                    .Items.Add("718")
                    .Items.Add("725")
                    .Items.Add("726")
                    .Items.Add("728")
                    .Items.Add("729")
                    .Items.Add("735")
                    .Items.Add("736")
                    .Items.Add("737")
                    .Items.Add("738")
                    .Items.Add("746")
                    .Items.Add("746Pro")
                    .Items.Add("751")
                    .Items.Add("756")
                    .Items.Add("756Pro")
                    .Items.Add("756ProII")
                    .Items.Add("761")
                    .Items.Add("765")
                    .Items.Add("775")
                    .Items.Add("78")
                    .Items.Add("781")
                    .Items.Add("820")
                    .Items.Add("821")
                    .Items.Add("910")
                    .Items.Add("970")
                    .Items.Add("7000")

                End With

                'Add the selected model to window caption.
                lblName.Text = "CTR: Icom"
                ' This is the generic caption until a model is picked. The model handler then
                ' replaces it with, for example, "CTR: Icom 756Pro".
                stDefaultName = lblName.Text

                'Default parameter value for number of squelches.
                mnuUnSq.Enabled = True

                'Default parameter value for ICOM address.
                mnuIcomAdrs.Enabled = True

                'Load tone squelch types.
                With cboToneType
                    .Items.Add("No Tone")
                    .Items.Add("T-Encode")
                    .Items.Add("T-Enc/Dec")
                    ' Same four tone types as the Yaesu FT-817 group, with DCS as index 3.
                    .Items.Add("DCS")
                End With

                'Load tone values.
                With cboTone.Items
                    ' Same 51 values and order as the FT-817/857/897 list, with a blank at index
                    ' 0.
                    .Add(" ")
                    .Add("67.0")
                    .Add("69.3")
                    .Add("71.9")
                    .Add("74.4")
                    .Add("77.0")
                    .Add("79.7")
                    .Add("82.5")
                    .Add("85.4")
                    .Add("88.5")
                    .Add("91.5")
                    .Add("94.8")
                    .Add("97.4")
                    .Add("100.0")
                    .Add("103.5")
                    .Add("107.2")
                    .Add("110.9")
                    .Add("114.8")
                    .Add("118.8")
                    .Add("123.0")
                    .Add("127.3")
                    .Add("131.8")
                    .Add("136.5")
                    .Add("141.3")
                    .Add("146.2")
                    .Add("151.4")
                    .Add("156.7")
                    .Add("159.8")
                    .Add("162.2")
                    .Add("165.5")
                    .Add("167.9")
                    .Add("171.3")
                    .Add("173.8")
                    .Add("177.3")
                    .Add("179.9")
                    .Add("183.5")
                    .Add("186.2")
                    .Add("189.9")
                    .Add("192.8")
                    .Add("196.6")
                    .Add("199.5")
                    .Add("203.5")
                    .Add("206.5")
                    .Add("210.7")
                    .Add("218.1")
                    .Add("225.7")
                    .Add("229.1")
                    .Add("233.6")
                    .Add("241.8")
                    .Add("250.3")
                    .Add("254.1")
                End With

                'Set tone flag to no-tone.
                cboToneType.SelectedIndex = 0

                'Initialize the ICOM CAT mirror data with zeros for first two skin value indexes VFO 
                'and channel. 
                For inLoop = 0 To vfoModeA.Count - 1
                    ' As for Yaesu, every element of both arrays starts at 0.
                    vfoModeA(inLoop) = 0
                    vfoModeB(inLoop) = 0
                Next

        End Select

        'Set band range.
        SetBandRange()

        'Set VFO mode index for selected radio.
        SetVFOModeArray()

        ' Copies the caption, for example "CTR: Kenwood". For Icom, picking a model replaces it
        ' with the bare model text, and going online replaces it again with the family name.
        stRadioModel = lblName.Text

        ' The counter restarts whenever the radio family changes.
        inTimeOutCntr = 0

    End Sub

#End Region

End Class

#End Region
