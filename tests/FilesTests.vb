Imports CTR_PC

' Issue 6: the frequency list (CSV, grdList) and the station log (ADIF, grdLog): File New, Open and
' Save, the editors, the right-click menus, priority marks, sorting, tuning from a row, the
' Modified labels and save prompts, the date and decimal menus, and the demo limits.
Public Class FilesTests

    ''' <summary>
    ''' One list-file line in the nine-column order of the header that ListFile writes: name,
    ''' receive frequency, mode, shift, offset, tone type, tone code, Show and notes.
    ''' </summary>
    Private Const RepA As String = "Rep A,146.940,FM,-,0.600,T-Encode,100.0,Freq,note a"
    Private Const Wwv As String = "WWV,10.000,AM,,,,,Freq,"
    ''' <summary>
    ''' How RepA reads back through Rows: the row number comes first. The frequency is right-aligned
    ''' in twelve characters with a period between each group of three digits, so 146.940 shows as "
    ''' 146.940.000". The offset keeps the text it had in the file.
    ''' </summary>
    Private Const RepARow As String = "1|Rep A| 146.940.000|FM|-|0.600|T-Encode|100.0|Freq|note a"
    ''' <summary>
    ''' Empty CSV fields stay empty cells, so the row keeps all ten "|"-joined parts. The
    ''' ten-megahertz frequency is padded with two spaces to keep the same twelve-character width as
    ''' RepARow.
    ''' </summary>
    Private Const WwvRow As String = "2|WWV|  10.000.000|AM|||||Freq|"

    ''' <summary>
    ''' Shorthand for finding a menu item on the form by its control name.
    ''' </summary>
    Private Function Menu(ByVal f As CTR, ByVal name As String) As MenuItem
        Return Item(Of MenuItem)(f, name)
    End Function

    ''' <summary>
    ''' Answers the Open dialog with the path. It then makes row 0 the current row, so later menu
    ''' commands that act on the current row have a row to act on.
    ''' </summary>
    Private Sub OpenList(ByVal f As CTR, ByVal path As String)
        WithFileDialog(path, "Open", Sub() Menu(f, "mnuOpenList").PerformClick())
        SelectRow(f, "grdList", 0)
    End Sub

    ''' <summary>
    ''' A freshly opened file shows every row, shows the full path in the name label, and counts as
    ''' unmodified.
    ''' </summary>
    <Fact>
    Public Sub FileOpenListLoadsEachRowOfTheFile()
        Dim path As String = ListFile(TempDir(), RepA, Wwv)
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, path)
            Assert.Equal(New String() {RepARow, WwvRow}, Rows(f, "freqList"))
            Assert.Equal(path, Item(Of Label)(f, "lblListName").Text)
            Assert.False(Item(Of Label)(f, "lblListModified").Visible)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub FileSaveListWritesTheRowsThatOpenAgainAtStart()
        Dim dir As String = TempDir()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(dir, RepA, Wwv))
            ' OpenList left row 0 current, so the toggle marks that first row. The mark makes the
            ' list modified, which the save below must clear.
            Menu(f, "mnuListToggleSel").PerformClick()
            Assert.True(Item(Of Label)(f, "lblListModified").Visible)
            WithFileDialog(dir & "saved.csv", "Save", Sub() Menu(f, "mnuSaveList").PerformClick())
            Assert.False(Item(Of Label)(f, "lblListModified").Visible)
            ' Carriage returns are stripped so the check holds for either line ending. In the
            ' file, a marked name starts with "* ", and the frequency is written in its padded
            ' display form, leading spaces included.
            Assert.Equal("Name,RxFreq,RxMode,Shift,Offset,TnType,TnCode,Show,Notes" & vbLf &
                         "* Rep A, 146.940.000,FM,-,0.600,T-Encode,100.0,Freq,note a" & vbLf &
                         "WWV,  10.000.000,AM,,,,,Freq," & vbLf, IO.File.ReadAllText(dir & "saved.csv").Replace(vbCr, ""))
        Finally
            CloseForm(f)
        End Try
        ' The saved file is the one remembered in the settings, and it is opened at the next start.
        f = StartWithWindows(freshIni:=False)
        Try
            ' The form is started with the existing settings kept, so it reopens the file saved
            ' above, mark included.
            Assert.Equal(New String() {"1|* Rep A| 146.940.000|FM|-|0.600|T-Encode|100.0|Freq|note a", WwvRow}, Rows(f, "freqList"))
            Assert.Equal(dir & "saved.csv", Item(Of Label)(f, "lblListName").Text)
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' New replaces whatever was loaded with a single default row and clears both the name label
    ''' and the stored file name. No answer is queued because the list has not been changed.
    ''' </summary>
    <Fact>
    Public Sub FileNewListGivesTheDefaultRow()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(TempDir(), RepA, Wwv))
            Menu(f, "mnuNewList").PerformClick()
            Assert.Equal(New String() {"1|WWV-5|  5.000.000|AM|||||Display|"}, Rows(f, "freqList"))
            Assert.Equal("", Item(Of Label)(f, "lblListName").Text)
            Assert.Equal("", f.stListFileName)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub CancelAtTheSavePromptKeepsTheModifiedListAndLog()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(TempDir(), RepA, Wwv))
            Menu(f, "mnuListToggleSel").PerformClick()
            Dim before() As String = Rows(f, "freqList")
            ' Prompts gathers the text of each notice shown. The queued Cancel answers the save
            ' question that New raises for the modified list.
            Prompts.Clear()
            Answers.Enqueue("Cancel")
            Menu(f, "mnuNewList").PerformClick()
            Assert.Contains("has been modified. Do you want to save it?", Prompts(0))
            Assert.Equal(before, Rows(f, "freqList"))
            ' Open stops at the prompt too: no file dialog follows it.
            Prompts.Clear()
            Answers.Enqueue("Cancel")
            Menu(f, "mnuOpenList").PerformClick()
            ' Exactly one prompt means Open stopped at the save question, before any file dialog
            ' came up.
            Assert.Equal(1, Prompts.Count)
            Assert.Equal(before, Rows(f, "freqList"))
            Assert.True(Item(Of Label)(f, "lblListModified").Visible)
            ' No goes on without saving; the log, when modified, is asked about the same way.
            Answers.Enqueue("No")
            Menu(f, "mnuNewList").PerformClick()
            ' After No, New goes ahead and leaves only the single default row.
            Assert.Equal(1, Rows(f, "freqList").Length)
            ' The flag is set directly, so the log counts as modified without editing any contact.
            f.boLogModified = True
            Prompts.Clear()
            Answers.Enqueue("Cancel")
            Menu(f, "mnuNewLog").PerformClick()
            Assert.Contains("Log has been modified", Prompts(0))
            Assert.True(f.boLogModified)
            ' Yes, then Cancel at the file dialog, saves nothing and keeps the log as Cancel does.
            Answers.Enqueue("Yes")
            ' Yes moves on to the save dialog. There WithFileDialog clicks Cancel with an empty
            ' name, so nothing is written and the flag stays set.
            WithFileDialog("", "Cancel", Sub() Menu(f, "mnuNewLog").PerformClick())
            Assert.True(f.boLogModified)
            ' Exit, from the menu or the window's close box, stops at Cancel too.
            Prompts.Clear()
            Answers.Enqueue("Cancel")
            Menu(f, "mnuCtrlExit").PerformClick()
            Assert.Contains("Log has been modified", Prompts(0))
            Assert.False(f.IsDisposed)
            Answers.Enqueue("Cancel")
            ' Closing through the window goes through the same question as the Exit menu. The form
            ' surviving two Cancels shows that both paths check it.
            f.Close()
            Assert.False(f.IsDisposed)
            Assert.True(f.boLogModified)
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' Each Add opens the list editor; OK appends the new row at the end and marks the list
    ''' modified.
    ''' </summary>
    <Fact>
    Public Sub AddARowThroughTheEditor()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(TempDir(), RepA))
            Menu(f, "mnuListOpAdd").PerformClick()
            Assert.True(Item(Of Panel)(f, "pnlEditList").Visible)
            ' This hidden box records which action opened the editor: "ADD" here, and "SAVE" in
            ' the later tests.
            Assert.Equal("ADD", Item(Of TextBox)(f, "txtEditReturn").Text)
            Item(Of TextBox)(f, "txtListName").Text = "Net, Sunday"
            Item(Of TextBox)(f, "txtListRxFreq").Text = "7.074"
            Item(Of ComboBox)(f, "cboListRxMode").Text = "USB"
            Item(Of Button)(f, "btnListEditOk").PerformClick()
            Assert.False(Item(Of Panel)(f, "pnlEditList").Visible)
            ' The comma in the name comes back as an underscore, so it cannot split the CSV line.
            ' A frequency typed in the editor is kept as typed rather than padded, and the Show
            ' cell stays empty.
            Assert.Equal(New String() {RepARow, "2|Net_ Sunday|7.074|USB||||||"}, Rows(f, "freqList"))
            Assert.True(Item(Of Label)(f, "lblListModified").Visible)
            ' An empty name is taken as it is: the editor does not check it.
            Menu(f, "mnuListAdd").PerformClick()
            Item(Of TextBox)(f, "txtListName").Text = ""
            Item(Of TextBox)(f, "txtListRxFreq").Text = "3.5"
            Item(Of Button)(f, "btnListEditOk").PerformClick()
            ' The test sets no mode for 3.5, yet the row holds LSB. The empty name is stored as an
            ' empty cell.
            Assert.Equal("3||3.5|LSB||||||", Rows(f, "freqList")(2))
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel in the editor must drop only a row that Add or SAVE just created. Once a frequency is
    ''' saved, the periodic polls must not take the keyboard focus away from the log editor.
    ''' </summary>
    <Fact>
    Public Sub CancelAfterAddOrSaveRemovesOnlyTheNewRowAndPollsOnASavedRowKeepTheFocus()
        Dim f As CTR = StartWithWindows()
        Using radio As New StandInRadio("yaesu", "--freq 7074000")
            Try
                OpenList(f, ListFile(TempDir(), RepA, Wwv))
                Menu(f, "mnuListAdd").PerformClick()
                Item(Of TextBox)(f, "txtListName").Text = "Net"
                Item(Of Button)(f, "btnListEditCancel").PerformClick()
                Assert.Equal(New String() {RepARow, WwvRow}, Rows(f, "freqList"))
                GoOnline(f, radio, f.inYaesu, f.inYaesu817)
                ' The radio's frequency, given in hertz, shows in the same twelve-character padded
                ' form that list rows use.
                AssertShown(f, "txtFreq", "   7.074.000")
                Item(Of Button)(f, "btnCtrlSave").PerformClick()
                ' SAVE opens the same editor as Add, with "SAVE" as its return mark.
                Assert.Equal("SAVE", Item(Of TextBox)(f, "txtEditReturn").Text)
                Item(Of Button)(f, "btnListEditCancel").PerformClick()
                Assert.Equal(New String() {RepARow, WwvRow}, Rows(f, "freqList"))
                ' After the new row is cancelled, the current row is the last of the two rows the
                ' file loaded.
                Assert.Equal(1, Item(Of DataGrid)(f, "grdList").CurrentRowIndex)
                ' Saved, the frequency is on the list: keys go to the focused box, and the polls
                ' that find the radio on that row leave the focus in the log editor.
                Item(Of Button)(f, "btnCtrlSave").PerformClick()
                Item(Of Button)(f, "btnListEditOk").PerformClick()
                Item(Of Button)(f, "btnCtrlLog").PerformClick()
                Dim callBox As TextBox = Item(Of TextBox)(f, "txtLogEditCall")
                callBox.Focus()
                ' A second of event pumping lets several polls run. They find the radio on the
                ' saved row, and the focus must still be in the call box afterwards.
                Pump(1000)
                Assert.True(callBox.Focused)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Apply keeps the editor open, Cancel throws away only what was typed since the last Apply,
    ''' and OK stores the fields and closes the editor.
    ''' </summary>
    <Fact>
    Public Sub EditARowWithApplyOkAndCancel()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(TempDir(), Wwv, RepA))
            SelectRow(f, "grdList", 1)
            ' The handler is called directly, the same as a double-click on the current row.
            CallPrivate(f, "grdList_DoubleClick", f, EventArgs.Empty)
            Assert.True(Item(Of Panel)(f, "pnlEditList").Visible)
            Assert.Equal("Rep A", Item(Of TextBox)(f, "txtListName").Text)
            ' The editor shows shift and offset together as one signed value.
            Assert.Equal("-0.600", Item(Of TextBox)(f, "txtListOffset").Text)
            Assert.Equal("T-Encode", Item(Of ComboBox)(f, "cboListToneType").Text)
            Assert.Equal("100.0", Item(Of ComboBox)(f, "cboListTone").Text)
            Item(Of TextBox)(f, "txtListOffset").Text = "+5"
            Item(Of Button)(f, "btnListEditApply").PerformClick()
            Assert.True(Item(Of Panel)(f, "pnlEditList").Visible)
            ' The signed "+5" is split back into a "+" shift and a "5" offset. The Show cell comes
            ' back empty after Apply.
            Assert.Equal("2|Rep A| 146.940.000|FM|+|5|T-Encode|100.0||note a", Rows(f, "freqList")(1))
            Item(Of TextBox)(f, "txtListNotes").Text = "cancelled"
            Item(Of Button)(f, "btnListEditCancel").PerformClick()
            Assert.False(Item(Of Panel)(f, "pnlEditList").Visible)
            ' The notes typed after Apply were dropped by Cancel, while the change made with Apply
            ' stays.
            Assert.Equal("2|Rep A| 146.940.000|FM|+|5|T-Encode|100.0||note a", Rows(f, "freqList")(1))
            Menu(f, "mnuListOpEdit").PerformClick()
            Item(Of TextBox)(f, "txtListNotes").Text = "kept"
            Item(Of Button)(f, "btnListEditOk").PerformClick()
            Assert.Equal("2|Rep A| 146.940.000|FM|+|5|T-Encode|100.0||kept", Rows(f, "freqList")(1))
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteARowAfterTheQuestion()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(TempDir(), RepA, Wwv))
            SelectRow(f, "grdList", 0)
            ' With no answer queued, the delete from the right-click menu leaves both rows.
            Menu(f, "mnuListOpDel").PerformClick()
            Assert.Equal(2, Rows(f, "freqList").Length)
            Prompts.Clear()
            Answers.Enqueue("Yes")
            Menu(f, "mnuListDel").PerformClick()
            ' The question names the row by its 1-based memory number.
            Assert.Contains("delete Memory #1?", Prompts(0))
            ' The remaining row is renumbered to 1.
            Assert.Equal(New String() {"1|WWV|  10.000.000|AM|||||Freq|"}, Rows(f, "freqList"))
            Assert.True(Item(Of Label)(f, "lblListModified").Visible)
            ' The last row stays.
            Prompts.Clear()
            Menu(f, "mnuListDel").PerformClick()
            ' The only row left cannot be deleted; the notice comes up without any question to
            ' answer.
            Assert.Contains("must contain at least one entry", Prompts(0))
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' A priority mark is the "* " in front of a name. Toggle flips it on the current row, Select
    ''' All puts it on every row, Unselect All removes it from every row, and each change marks the
    ''' list modified.
    ''' </summary>
    <Fact>
    Public Sub PriorityMarksToggleSelectAllAndUnselectAll()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(TempDir(), RepA, Wwv))
            SelectRow(f, "grdList", 1)
            Menu(f, "mnuListOpToggleSel").PerformClick()
            Assert.Equal(New String() {"Rep A", "* WWV"}, Names(f))
            Menu(f, "mnuListSelAll").PerformClick()
            Assert.Equal(New String() {"* Rep A", "* WWV"}, Names(f))
            ' Row 1 is still current, so the toggle clears the mark on the second row only.
            Menu(f, "mnuListToggleSel").PerformClick()
            Assert.Equal(New String() {"* Rep A", "WWV"}, Names(f))
            Menu(f, "mnuListUnSel").PerformClick()
            Assert.Equal(New String() {"Rep A", "WWV"}, Names(f))
            Assert.True(f.boListModified)
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' The name from each list row, the part after the row number.
    ''' </summary>
    Private Function Names(ByVal f As CTR) As String()
        Return Array.ConvertAll(Rows(f, "freqList"), Function(r) r.Split("|"c)(1))
    End Function

    ''' <summary>
    ''' Each sort reorders the rows by one column, ascending.
    ''' </summary>
    <Fact>
    Public Sub SortMenusOrderByNameFrequencyAndMode()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(TempDir(), "Bravo,14.200,USB,,,,,Freq,", "Alpha,146.940,FM,,,,,Freq,", "Charlie,7.074,LSB,,,,,Freq,"))
            Menu(f, "mnuListSortName").PerformClick()
            Assert.Equal(New String() {"Alpha", "Bravo", "Charlie"}, Names(f))
            Menu(f, "mnuListSortRxFreq").PerformClick()
            ' 7.074 sorts before 14.200, which sorts before 146.940. Padded to equal width, the
            ' display text orders the same way the numbers do.
            Assert.Equal(New String() {"Charlie", "Bravo", "Alpha"}, Names(f))
            Menu(f, "mnuListSortRxMode").PerformClick()
            ' Modes sort alphabetically: FM, LSB, USB.
            Assert.Equal(New String() {"Alpha", "Charlie", "Bravo"}, Names(f))
            ' Row numbers stay in place; the list is marked modified.
            Assert.Equal("1", Rows(f, "freqList")(0).Split("|"c)(0))
            Assert.True(Item(Of Label)(f, "lblListModified").Visible)
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' With Track Selected on, a click on a row sends its frequency, mode and name to the radio.
    ''' </summary>
    <Fact>
    Public Sub TrackSelectedTunesTheRadioFromARow()
        Dim f As CTR = StartWithWindows()
        Using radio As New StandInRadio("icom", "--freq 14074000")
            Try
                ' The third row has no name, so it can show the default name later.
                OpenList(f, ListFile(TempDir(), RepA, Wwv, ",3.5,CW,,,,,Freq,"))
                GoOnline(f, radio, f.inIcom)
                ' Track Selected on: a click on a row tunes the radio to it.
                If Not Menu(f, "mnuTrackSelected").Checked Then Menu(f, "mnuTrackSelected").PerformClick()
                SelectRow(f, "grdList", 1)
                CallPrivate(f, "grdList_Click", f, EventArgs.Empty)
                ' WaitFor polls until the radio's state shows the row's frequency in hertz. The
                ' failure message includes the radio log, the name label and the on-line flag.
                Assert.True(WaitFor(Function() radio.State.Contains("freq=10000000 mode=2 ")), radio.Log & " name=" & Item(Of Label)(f, "lblName").Text & " online=" & f.boOnLine)
                Assert.Equal("WWV", Item(Of Label)(f, "lblName").Text)
                ' The memory label shows the row's 1-based number.
                Assert.Equal("M#2", Item(Of Label)(f, "lblMem").Text)
                ' The memory scroll bar steps to the next row when the scan type is the list; the
                ' row without a name shows the default name.
                Item(Of ComboBox)(f, "cboScanType").SelectedIndex = f.inScanList
                ' With the list as the scan type, a bar value of 1 steps one row forward, from row
                ' 1 to the unnamed row 2.
                Item(Of VScrollBar)(f, "vscMem").Value = 1
                Assert.True(WaitFor(Function() radio.State.Contains("freq=3500000 mode=3 ")), radio.State)
                Assert.Equal(f.stDefaultName, Item(Of Label)(f, "lblName").Text)
                ' Off: a click tunes nothing.
                Menu(f, "mnuTrackSelected").PerformClick()
                SelectRow(f, "grdList", 1)
                CallPrivate(f, "grdList_Click", f, EventArgs.Empty)
                ' Three hundred milliseconds of pumping gives a send the time to happen. The state
                ' still holding 3.5 MHz shows the click sent nothing.
                Pump(300)
                Assert.Contains("freq=3500000", radio.State)
                ' Send to radio in the editor sends the fields shown there.
                SelectRow(f, "grdList", 0)
                Menu(f, "mnuListEdit").PerformClick()
                ' The editor's send button tunes the radio to the row shown in the editor,
                ' whatever the tracking setting.
                Item(Of Button)(f, "btnEditSend2Radio").PerformClick()
                Assert.True(WaitFor(Function() radio.State.Contains("freq=146940000 mode=5 ")), radio.State)
                Assert.Equal("Rep A", Item(Of Label)(f, "lblName").Text)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' An RTTY row, tuned on an FT-1000 model selection, sets the mode box to RTTY.
    ''' </summary>
    <Fact>
    Public Sub ARttyRowSetsAnFt1000ToRtty()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(TempDir(), "Rtty,14.080,RTTY,,,,,Freq,"))
            Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inYaesu
            Item(Of ComboBox)(f, "cboModel").SelectedIndex = f.inYaesu1000
            ' The stand-in does not answer an FT-1000: the form is put on-line without a port.
            f.boOnLine = True
            If Not Menu(f, "mnuTrackSelected").Checked Then Menu(f, "mnuTrackSelected").PerformClick()
            SelectRow(f, "grdList", 0)
            CallPrivate(f, "grdList_Click", f, EventArgs.Empty)
            Assert.Equal("RTTY", Item(Of ComboBox)(f, "cboMode").Text)
        Finally
            ' The on-line flag was set by hand, so it is cleared before the form is closed.
            f.boOnLine = False
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' With the scan type set to list priority, a step back on the memory bar moves to the nearest
    ''' marked row before the current one. When none is before it, the step wraps round to the last
    ''' marked row.
    ''' </summary>
    <Fact>
    Public Sub MemoryBarStepsBackToThePriorityRowBeforeOrAfterTheCurrentRow()
        Dim f As CTR = StartWithWindows()
        Using radio As New StandInRadio("icom", "--freq 14074000")
            Try
                OpenList(f, ListFile(TempDir(), "* " & RepA, Wwv, ",3.5,CW,,,,,Freq,"))
                GoOnline(f, radio, f.inIcom)
                ' Tracking is turned off so that selecting rows does not tune the radio.
                If Menu(f, "mnuTrackSelected").Checked Then Menu(f, "mnuTrackSelected").PerformClick()
                Item(Of ComboBox)(f, "cboScanType").SelectedIndex = f.inScanListPriority
                Dim grid As DataGrid = Item(Of DataGrid)(f, "grdList")
                ' Back from row 1, the only marked row is row 0.
                SelectRow(f, "grdList", 1)
                ' A value of -1 on the bar asks for one step back.
                Item(Of VScrollBar)(f, "vscMem").Value = -1
                Assert.Equal(0, grid.CurrentRowIndex)
                ' Back from row 2, the only marked row is after it (a fourth row, as a registered
                ' copy loads): the step wraps round to it.
                Dim table As DataTable = CType(GetField(f, "freqList"), DataTable)
                ' The row goes straight into the table behind the grid, so no row limit applies.
                ' The grid indexer takes row, then column: column 1 is the name and column 2 the
                ' padded frequency.
                table.Rows.Add(table.NewRow())
                grid(3, 1) = "* D"
                grid(3, 2) = "   7.000.000"
                ' Removing the mark from row 0 leaves the new fourth row as the only marked row.
                grid(0, 1) = "Rep A"
                SelectRow(f, "grdList", 2)
                Item(Of VScrollBar)(f, "vscMem").Value = -1
                Assert.Equal(3, grid.CurrentRowIndex)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The SAVE, EDIT and LOG buttons act on the frequency and mode read from the radio: SAVE adds
    ''' a list row, EDIT opens the current row, and LOG starts a contact.
    ''' </summary>
    <Fact>
    Public Sub ControlButtonsSaveEditAndLogTheTunedFrequency()
        Dim f As CTR = StartWithWindows()
        Using radio As New StandInRadio("icom", "--freq 7074000")
            Try
                OpenList(f, ListFile(TempDir(), Wwv))
                Menu(f, "mnuNewLog").PerformClick()
                SelectRow(f, "grdLog", 0)
                GoOnline(f, radio, f.inIcom)
                ' The test waits until a poll has filled in both the frequency and the mode,
                ' because the buttons below copy them.
                Assert.True(WaitFor(Function() Item(Of TextBox)(f, "txtFreq").Text.Contains("7.074") And Item(Of ComboBox)(f, "cboMode").Text = "USB"))
                ' SAVE: a new row with the radio's frequency and mode, named in the editor.
                Item(Of Button)(f, "btnCtrlSave").PerformClick()
                Assert.Equal("SAVE", Item(Of TextBox)(f, "txtEditReturn").Text)
                Item(Of TextBox)(f, "txtListName").Text = "FT8"
                Item(Of Button)(f, "btnListEditOk").PerformClick()
                Dim row() As String = Rows(f, "freqList")(1).Split("|"c)
                ' The frequency cell is padded, so it is trimmed before the compare.
                Assert.Equal(New String() {"2", "FT8", "7.074.000", "USB"}, {row(0), row(1), row(2).Trim(), row(3)})
                ' EDIT opens the current row.
                Item(Of Button)(f, "btnCtrlEdit").PerformClick()
                Assert.Equal("FT8", Item(Of TextBox)(f, "txtListName").Text)
                Item(Of Button)(f, "btnListEditCancel").PerformClick()
                Assert.Equal(2, Rows(f, "freqList").Length)
                ' LOG: a contact on the tuned frequency, band and mode.
                Item(Of Button)(f, "btnCtrlLog").PerformClick()
                Assert.True(Item(Of Panel)(f, "pnlEditLog").Visible)
                Assert.True(Item(Of Button)(f, "btnLogEditHold").Visible)
                Item(Of TextBox)(f, "txtLogEditCall").Text = "JA1XYZ"
                Item(Of Button)(f, "btnLogEditOK").PerformClick()
                ' The log row takes the call, the tuned frequency, "SSB" for the radio's USB, and
                ' the band "40 m" for 7.074 MHz.
                Assert.Equal(New String() {"JA1XYZ", "7.074.000", "SSB", "40 m"}, {Cell(f, 0, 1), Cell(f, 0, 2).Trim(), Cell(f, 0, 3), Cell(f, 0, 12)})
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ' ---- Station log ----

    Private Function AdiFile(ByVal dir As String, ByVal ParamArray records() As String) As String
        ' A minimal ADIF file: one line of header text, the <EOH> marker, then one record per
        ' line.
        Dim path As String = dir & "log.adi"
        IO.File.WriteAllText(path, "Test log" & vbCrLf & "<EOH>" & vbCrLf & String.Join(vbCrLf, records) & vbCrLf)
        Return path
    End Function

    ''' <summary>
    ''' One cell of a log row. The tests rely on these columns: 0 date and time, 1 call, 2
    ''' frequency, 3 mode, 7 name, 8 QTH, 10 QSL sent, 11 QSL received, 12 band, 13 own call, 14
    ''' contest ID, and 17 onward the user tags.
    ''' </summary>
    Private Function Cell(ByVal f As CTR, ByVal row As Integer, ByVal col As Integer) As String
        Return Rows(f, "logList")(row).Split("|"c)(col)
    End Function

    <Fact>
    Public Sub LogAddEditAndDeleteThroughTheEditor()
        Dim f As CTR = StartWithWindows()
        Try
            Menu(f, "mnuNewLog").PerformClick()
            SelectRow(f, "grdLog", 0)
            Menu(f, "mnuLogOpAdd").PerformClick()
            Assert.True(Item(Of Panel)(f, "pnlEditLog").Visible)
            ' A new contact starts with the sent report at "59".
            Assert.Equal("59", Item(Of TextBox)(f, "TxtLogEditRSTS").Text)
            Item(Of TextBox)(f, "txtLogEditCall").Text = "K1ABC"
            Item(Of Button)(f, "btnLogEditOK").PerformClick()
            Assert.False(Item(Of Panel)(f, "pnlEditLog").Visible)
            Assert.Equal(1, Rows(f, "logList").Length)
            Assert.Equal("K1ABC", Cell(f, 0, 1))
            Assert.True(Item(Of Label)(f, "lblLogModified").Visible)
            ' A second contact, with its name and QTH on the editor's QTH tab, after the operator
            ' changed the own call: the new call is logged.
            Item(Of TextBox)(f, "txtcall").Text = "N0NEW"
            Menu(f, "mnuLogAdd").PerformClick()
            Item(Of TabControl)(f, "tabLogEdit").SelectedTab = Item(Of TabPage)(f, "tabLogEditQTH")
            Item(Of TextBox)(f, "txtLogEditCall").Text = "W2XYZ"
            Item(Of TextBox)(f, "txtLogEditName").Text = "Ann"
            Item(Of TextBox)(f, "txtLogEditQTH").Text = "Paris, FR"
            Item(Of Button)(f, "btnLogEditOK").PerformClick()
            ' As in the list, the comma in the QTH is stored as an underscore.
            Assert.Equal(New String() {"W2XYZ", "Ann", "Paris_ FR", "N0NEW"}, {Cell(f, 1, 1), Cell(f, 1, 7), Cell(f, 1, 8), Cell(f, 1, 13)})
            ' Double-click edits the current row.
            SelectRow(f, "grdLog", 0)
            CallPrivate(f, "grdLog_DoubleClick", f, EventArgs.Empty)
            Assert.Equal("K1ABC", Item(Of TextBox)(f, "txtLogEditCall").Text)
            Item(Of TabControl)(f, "tabLogEdit").SelectedTab = Item(Of TabPage)(f, "tabLogEditContest")
            Item(Of TextBox)(f, "txtLogEditCntstID").Text = "ARRL-FD"
            Item(Of Button)(f, "btnLogEditOK").PerformClick()
            ' The contest ID typed on the contest tab lands in column 14.
            Assert.Equal("ARRL-FD", Cell(f, 0, 14))
            ' Delete, from the right-click menu, after the question.
            Answers.Enqueue("Yes")
            Menu(f, "mnuLogOpDel").PerformClick()
            Assert.Equal(1, Rows(f, "logList").Length)
            ' Yes at the question deletes the current row, row 0, leaving the second contact.
            Assert.Equal("W2XYZ", Cell(f, 0, 1))
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' The log editor must work even when the log window was never opened. The added contact lands
    ''' at row 1, so the log the form starts with already holds a row.
    ''' </summary>
    <Fact>
    Public Sub LogAddBeforeTheLogWindowWasEverShown()
        Dim f As CTR = StartForm()
        Try
            Menu(f, "mnuLogAdd").PerformClick()
            Assert.True(Item(Of Panel)(f, "pnlEditLog").Visible)
            Item(Of TextBox)(f, "txtLogEditCall").Text = "K1ABC"
            Item(Of Button)(f, "btnLogEditOK").PerformClick()
            Assert.Equal("K1ABC", Cell(f, 1, 1))
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteAMiddleThenTheLastLogEntry()
        Dim f As CTR = StartWithWindows()
        Try
            WithFileDialog(AdiFile(TempDir(), "<CALL:2>K1<EOR>", "<CALL:2>K2<EOR>", "<CALL:2>K3<EOR>"), "Open", Sub() Menu(f, "mnuOpenLog").PerformClick())
            Dim grid As DataGrid = Item(Of DataGrid)(f, "grdLog")
            SelectRow(f, "grdLog", 1)
            Answers.Enqueue("Yes")
            Menu(f, "mnuLogDelete").PerformClick()
            ' After the middle row is deleted, the current index stays at 1, which now holds the
            ' former third row.
            Assert.Equal(New String() {"K1", "K3"}, {Cell(f, 0, 1), Cell(f, 1, 1)})
            Assert.Equal(1, grid.CurrentRowIndex)
            Answers.Enqueue("Yes")
            Menu(f, "mnuLogDelete").PerformClick()
            Assert.Equal(1, Rows(f, "logList").Length)
            Assert.Equal("K1", Cell(f, 0, 1))
            ' Deleting the last row moves the current row back to 0.
            Assert.Equal(0, grid.CurrentRowIndex)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub LogSavedAsAdifOpensAgainWithTheSameRows()
        Dim dir As String = TempDir()
        Dim f As CTR = StartWithWindows()
        Try
            ' Tag names are read in any letter case. A type letter after the length, as in
            ' FREQ:6:N, is accepted.
            WithFileDialog(AdiFile(dir, "<call:5>K1ABC<QSO_DATE:8>20260305<TIME_ON:6>142530<FREQ:6:N>14.074<MODE:3>FT8<NAME:3>Bob<QSL_SENT:1>Y<EOR>",
                                   "<CALL:4>W2XY<QSO_DATE:8>20260306<TIME_ON:4>0910<COMMENTS:7>tnx QSO<EOR>"), "Open", Sub() Menu(f, "mnuOpenLog").PerformClick())
            Dim opened() As String = Rows(f, "logList")
            ' The eight-digit date and six-digit time are shown in the MM/DD/YYYY form. A QSL_SENT
            ' of Y shows as "Yes", and fields the record lacks stay empty.
            Assert.Equal("03/05/2026 14:25:30|K1ABC|14.074|FT8||||Bob|||Yes||||||||||", opened(0))
            Assert.Equal(2, opened.Length)
            Assert.Equal(dir & "log.adi", Item(Of Label)(f, "lblLogName").Text)
            WithFileDialog(dir & "saved.adi", "Save", Sub() Menu(f, "mnuSaveLog").PerformClick())
            Dim text As String = IO.File.ReadAllText(dir & "saved.adi")
            Assert.Contains("<EOH>", text)
            ' On save, QSO_DATE and TIME_ON come first, then CALL. FREQ is written without its
            ' type letter.
            Assert.Contains("<QSO_DATE:8>20260305<TIME_ON:6>142530<CALL:5>K1ABC<FREQ:6>14.074<MODE:3>FT8<NAME:3>Bob<QSL_SENT:1>Y<EOR>", text)
            Assert.False(Item(Of Label)(f, "lblLogModified").Visible)
            Menu(f, "mnuNewLog").PerformClick()
            WithFileDialog(dir & "saved.adi", "Open", Sub() Menu(f, "mnuOpenLog").PerformClick())
            ' Reopening the saved file gives exactly the rows first read, so reading and writing
            ' match.
            Assert.Equal(opened, Rows(f, "logList"))
        Finally
            CloseForm(f)
        End Try
    End Sub

    ' ---- Rules ----

    <Fact>
    Public Sub CsvRulesQuotesFieldCountHeaderAndBlankLine()
        ' Checks how a list file is read: quotes, missing and extra fields, the header, and a
        ' blank line.
        Dim dir As String = TempDir()
        Dim f As CTR = StartWithWindows()
        Try
            Dim path As String = dir & "q.csv"
            ' The header is quoted, in lower case, and names three columns. "Short" has two fields
            ' and "Long" has ten. A blank line comes before "After".
            IO.File.WriteAllText(path, """name"",""rxfreq"",""rxmode""" & vbLf & """Club"",""28.4"",""USB""" & vbLf & "Short,3.5" & vbLf &
                                 "Long,1.8,CW,,,,,Freq,n,extra" & vbLf & vbLf & "After,7.1,LSB" & vbLf)
            OpenList(f, path)
            ' Quotes are removed and 28.4 is padded like other frequencies. Missing fields stay
            ' empty and the tenth field of "Long" is dropped. No row is read after the blank line.
            Assert.Equal(New String() {"1|Club|  28.400.000|USB||||||", "2|Short|   3.500.000|||||||", "3|Long|   1.800.000|CW|||||Freq|n"}, Rows(f, "freqList"))
            ' A file whose header has no NAME near its start is refused and the list stays.
            IO.File.WriteAllText(dir & "bad.csv", "Freq,Name" & vbLf & "7.1,X" & vbLf)
            Prompts.Clear()
            OpenList(f, dir & "bad.csv")
            Assert.Contains("is not a valid CTR List file", String.Join(" ", Prompts))
            Assert.Equal(3, Rows(f, "freqList").Length)
            Assert.Equal(path, f.stListFileName)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub AdifRulesTagCaseLengthsQslAndUserTags()
        Dim dir As String = TempDir()
        Dim f As CTR = StartWithWindows()
        Try
            ' The first record uses lower-case tags and a lower-case "y", and leaves a space after
            ' the call. The second record has no <EOR> and ends the file.
            WithFileDialog(AdiFile(dir, "<call:4>G4AB <qsl_rcvd:1>y<QSL_SENT:1>N<GRIDSQUARE:4>IO91<band:3>20m<eor>", "<CALL:4>DL1X<GRIDSQUARE:4>JO62<SOTA_REF:8>G/LD-001"),
                           "Open", Sub() Menu(f, "mnuOpenLog").PerformClick())
            Dim r() As String = Rows(f, "logList")
            Assert.Equal(2, r.Length)
            ' The length counts the value's characters only: the space after G4AB is not read.
            Assert.Equal(New String() {"G4AB", "No", "Yes", "20m", "IO91", ""}, {Cell(f, 0, 1), Cell(f, 0, 10), Cell(f, 0, 11), Cell(f, 0, 12), Cell(f, 0, 17), Cell(f, 0, 18)})
            ' Unknown tags take the user tag boxes in order; a record without <EOR> at the end is read.
            Assert.Equal("GRIDSQUARE", Item(Of TextBox)(f, "txtLogEditTag1").Text)
            Assert.Equal("SOTA_REF", Item(Of TextBox)(f, "txtLogEditTag2").Text)
            Assert.Equal(New String() {"DL1X", "JO62", "G/LD-001"}, {Cell(f, 1, 1), Cell(f, 1, 17), Cell(f, 1, 18)})
            ' Saved again under the same tag names.
            WithFileDialog(dir & "saved.adi", "Save", Sub() Menu(f, "mnuSaveLog").PerformClick())
            ' On save, tags are written in upper case and in the program's own order: CALL,
            ' QSL_SENT, QSL_RCVD, BAND, then the user tags. The "y" is written back as "Y".
            Assert.Contains("<CALL:4>G4AB<QSL_SENT:1>N<QSL_RCVD:1>Y<BAND:3>20m<GRIDSQUARE:4>IO91<EOR>", IO.File.ReadAllText(dir & "saved.adi"))
            Assert.Contains("<CALL:4>DL1X<GRIDSQUARE:4>JO62<SOTA_REF:8>G/LD-001<EOR>", IO.File.ReadAllText(dir & "saved.adi"))
            ' A file cut off inside a tag is reported; the records before it stay.
            Prompts.Clear()
            ' The second record breaks off inside a tag. The notice says so, and the complete
            ' first record is still loaded.
            WithFileDialog(AdiFile(dir, "<CALL:4>K1AB<EOR>", "<CALL:4>W2XY<MOD"), "Open", Sub() Menu(f, "mnuOpenLog").PerformClick())
            Assert.Contains("could not be read completely", String.Join(" ", Prompts))
            Assert.Equal("K1AB", Cell(f, 0, 1))
        Finally
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' The four date menus act as one group. Each changes only how the date is shown; the ADIF file
    ''' always gets the same eight-digit date and six-digit time.
    ''' </summary>
    <Fact>
    Public Sub DateFormatMenusShowAndWriteTheAdifDate()
        Dim dir As String = TempDir()
        Dim f As CTR = StartWithWindows()
        Try
            Dim shown As New Dictionary(Of String, String) From {{"mnuMMDDYYYY", "03/05/2026 14:25:30"}, {"mnuDDMMYYYY", "05/03/2026 14:25:30"},
                                                                 {"mnuYYYYMMDD", "2026/03/05 14:25:30"}, {"mnuYYYYDDMM", "2026/05/03 14:25:30"}}
            For Each fmt As String In shown.Keys
                Menu(f, fmt).PerformClick()
                For Each other As String In shown.Keys
                    ' Exactly the clicked menu is checked and the other three are clear.
                    Assert.Equal(other = fmt, Menu(f, other).Checked)
                Next
                WithFileDialog(AdiFile(dir, "<CALL:4>G4AB<QSO_DATE:8>20260305<TIME_ON:6>142530<EOR>"), "Open", Sub() Menu(f, "mnuOpenLog").PerformClick())
                ' The log is reopened after each menu change, so the date column is checked in
                ' each format.
                Assert.Equal(shown(fmt), Cell(f, 0, 0))
                WithFileDialog(dir & fmt & ".adi", "Save", Sub() Menu(f, "mnuSaveLog").PerformClick())
                Assert.Contains("<QSO_DATE:8>20260305<TIME_ON:6>142530<CALL:4>G4AB<EOR>", IO.File.ReadAllText(dir & fmt & ".adi"))
            Next
            ' A typed 12-hour time is written as 24-hour; a date without / . or - is refused.
            Menu(f, "mnuMMDDYYYY").PerformClick()
            SelectRow(f, "grdLog", 0)
            Menu(f, "mnuLogEdit").PerformClick()
            ' A 12-hour time typed in the editor is saved as 24-hour: 2:05:09 PM becomes 140509.
            Item(Of TextBox)(f, "txtLogEditDate").Text = "3/5/2026 2:05:09 PM"
            Item(Of Button)(f, "btnLogEditOK").PerformClick()
            WithFileDialog(dir & "pm.adi", "Save", Sub() Menu(f, "mnuSaveLog").PerformClick())
            Assert.Contains("<QSO_DATE:8>20260305<TIME_ON:6>140509<CALL:4>G4AB<", IO.File.ReadAllText(dir & "pm.adi"))
            Menu(f, "mnuLogEdit").PerformClick()
            ' This text has no / . or - separator, which the test's comment calls a date the save
            ' refuses.
            Item(Of TextBox)(f, "txtLogEditDate").Text = "20260305 1425"
            Item(Of Button)(f, "btnLogEditOK").PerformClick()
            Prompts.Clear()
            WithFileDialog(dir & "bad.adi", "Save", Sub() Menu(f, "mnuSaveLog").PerformClick())
            Assert.Contains("Unknown Date Format", String.Join(" ", Prompts))
            ' The save stops at that notice before any record is written, so the file holds no
            ' CALL tag.
            Assert.DoesNotContain("<CALL:", IO.File.ReadAllText(dir & "bad.adi"))
            ' The log stays modified, and the cut-short file does not become the log file.
            Assert.True(Item(Of Label)(f, "lblLogModified").Visible)
            Assert.NotEqual(dir & "bad.adi", f.stLogFileName)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub DecimalCommaMenuSetsTheOffsetSeparator()
        Dim dir As String = TempDir()
        ' The thread culture is changed below, so it is saved here and restored in Finally.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim f As CTR = StartWithWindows()
        Try
            ' A user whose Windows writes 0,6 picks Decimal Comma.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Menu(f, "mnuDecimalComma").PerformClick()
            Assert.False(Menu(f, "mnuDecimalPeriod").Checked)
            ' The menu text shows which separator is in use.
            Assert.Equal("Decimal = ,", Menu(f, "mnuDecimalEquals").Text)
            ' A transmit offset keyed in with the comma opens on the keypad as it was keyed.
            CallPrivate(f, "txtTxOffset_GotFocus", f, EventArgs.Empty)
            ' The keypad's dot key types the chosen separator, a comma here. Opening the keypad
            ' again shows the offset just as it was keyed.
            For Each key As String In {"btnClr", "btn0", "btnDot", "btn6", "btnOK"}
                Item(Of Button)(f, key).PerformClick()
            Next
            Assert.Equal("0,6", Item(Of TextBox)(f, "txtTxOffset").Text)
            CallPrivate(f, "txtTxOffset_GotFocus", f, EventArgs.Empty)
            Assert.Equal("0,6", Item(Of TextBox)(f, "txtFreqInput").Text)
            Item(Of Button)(f, "btnEsc").PerformClick()
            OpenList(f, ListFile(dir, RepA))
            ' The file's 0.600 offset is shown with a comma.
            Assert.Equal("0,600", Rows(f, "freqList")(0).Split("|"c)(5))
            Menu(f, "mnuListEdit").PerformClick()
            Item(Of TextBox)(f, "txtListOffset").Text = "-1.5"
            Item(Of TextBox)(f, "txtListRxFreq").Text = "146,94"
            Item(Of Button)(f, "btnListEditOk").PerformClick()
            ' The typed "-1.5" is split into a "-" shift and a "1,5" offset. The receive frequency
            ' typed as "146,94" is stored with a period and without padding.
            Assert.Equal("1|Rep A|146.94|FM|-|1,5", String.Join("|", Rows(f, "freqList")(0).Split("|"c), 0, 6))
            ' The file always has a period.
            WithFileDialog(dir & "saved.csv", "Save", Sub() Menu(f, "mnuSaveList").PerformClick())
            ' The file always gets periods, whatever separator is shown.
            Assert.Contains("Rep A,146.94,FM,-,1.5,", IO.File.ReadAllText(dir & "saved.csv"))
            ' Back to the period.
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
            Menu(f, "mnuDecimalPeriod").PerformClick()
            Assert.False(Menu(f, "mnuDecimalComma").Checked)
            Assert.Equal("Decimal = .", Menu(f, "mnuDecimalEquals").Text)
            OpenList(f, dir & "saved.csv")
            ' With the period chosen again, the same file shows the offset as "1.5".
            Assert.Equal("1.5", Rows(f, "freqList")(0).Split("|"c)(5))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            CloseForm(f)
        End Try
    End Sub

    ''' <summary>
    ''' In the demo, a file longer than three rows or records loads only the first three and shows a
    ''' notice. Add is then refused, and the list editor does not open.
    ''' </summary>
    <Fact>
    Public Sub DemoKeepsThreeListRowsAndThreeLogEntries()
        Dim dir As String = TempDir()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(dir, RepA, Wwv, "C,3.5,CW,,,,,Freq,", "D,7.0,CW,,,,,Freq,"))
            Assert.Equal(3, Rows(f, "freqList").Length)
            Assert.Contains("limited to 3 frequencies", String.Join(" ", Prompts))
            Prompts.Clear()
            Menu(f, "mnuListAdd").PerformClick()
            Assert.Contains("limited to 3 frequencies", String.Join(" ", Prompts))
            Assert.Equal(3, Rows(f, "freqList").Length)
            Assert.False(Item(Of Panel)(f, "pnlEditList").Visible)
            Prompts.Clear()
            WithFileDialog(AdiFile(dir, "<CALL:2>K1<EOR>", "<CALL:2>K2<EOR>", "<CALL:2>K3<EOR>", "<CALL:2>K4<EOR>"), "Open", Sub() Menu(f, "mnuOpenLog").PerformClick())
            Assert.Equal(New String() {"K1", "K2", "K3"}, {Cell(f, 0, 1), Cell(f, 1, 1), Cell(f, 2, 1)})
            Assert.Equal(3, Rows(f, "logList").Length)
            Assert.Contains("limited to 3 entries in the log", String.Join(" ", Prompts))
            Prompts.Clear()
            Menu(f, "mnuLogAdd").PerformClick()
            Assert.Contains("limited to 3 log entries", String.Join(" ", Prompts))
            Assert.Equal(3, Rows(f, "logList").Length)
        Finally
            CloseForm(f)
        End Try
    End Sub

End Class
