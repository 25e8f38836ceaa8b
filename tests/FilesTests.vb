Imports CTR_PC

' Issue 6: the frequency list (CSV, grdList) and the station log (ADIF, grdLog): File New, Open and
' Save, the editors, the right-click menus, priority marks, sorting, tuning from a row, the
' Modified labels and save prompts, the date and decimal menus, and the demo limits.
Public Class FilesTests

    Private Const RepA As String = "Rep A,146.940,FM,-,0.600,T-Encode,100.0,Freq,note a"
    Private Const Wwv As String = "WWV,10.000,AM,,,,,Freq,"
    Private Const RepARow As String = "1|Rep A| 146.940.000|FM|-|0.600|T-Encode|100.0|Freq|note a"
    Private Const WwvRow As String = "2|WWV|  10.000.000|AM|||||Freq|"

    Private Function Menu(ByVal f As CTR, ByVal name As String) As MenuItem
        Return Item(Of MenuItem)(f, name)
    End Function

    Private Sub OpenList(ByVal f As CTR, ByVal path As String)
        WithFileDialog(path, "Open", Sub() Menu(f, "mnuOpenList").PerformClick())
        SelectRow(f, "grdList", 0)
    End Sub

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
            Menu(f, "mnuListToggleSel").PerformClick()
            Assert.True(Item(Of Label)(f, "lblListModified").Visible)
            WithFileDialog(dir & "saved.csv", "Save", Sub() Menu(f, "mnuSaveList").PerformClick())
            Assert.False(Item(Of Label)(f, "lblListModified").Visible)
            Assert.Equal("Name,RxFreq,RxMode,Shift,Offset,TnType,TnCode,Show,Notes" & vbLf &
                         "* Rep A, 146.940.000,FM,-,0.600,T-Encode,100.0,Freq,note a" & vbLf &
                         "WWV,  10.000.000,AM,,,,,Freq," & vbLf, IO.File.ReadAllText(dir & "saved.csv").Replace(vbCr, ""))
        Finally
            CloseForm(f)
        End Try
        ' The saved file is the one remembered in the settings, and it is opened at the next start.
        f = StartWithWindows(freshIni:=False)
        Try
            Assert.Equal(New String() {"1|* Rep A| 146.940.000|FM|-|0.600|T-Encode|100.0|Freq|note a", WwvRow}, Rows(f, "freqList"))
            Assert.Equal(dir & "saved.csv", Item(Of Label)(f, "lblListName").Text)
        Finally
            CloseForm(f)
        End Try
    End Sub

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
            Prompts.Clear()
            Answers.Enqueue("Cancel")
            Menu(f, "mnuNewList").PerformClick()
            Assert.Contains("has been modified. Do you want to save it?", Prompts(0))
            Assert.Equal(before, Rows(f, "freqList"))
            ' Open stops at the prompt too: no file dialog follows it.
            Prompts.Clear()
            Answers.Enqueue("Cancel")
            Menu(f, "mnuOpenList").PerformClick()
            Assert.Equal(1, Prompts.Count)
            Assert.Equal(before, Rows(f, "freqList"))
            Assert.True(Item(Of Label)(f, "lblListModified").Visible)
            ' No goes on without saving; the log, when modified, is asked about the same way.
            Answers.Enqueue("No")
            Menu(f, "mnuNewList").PerformClick()
            Assert.Equal(1, Rows(f, "freqList").Length)
            f.boLogModified = True
            Prompts.Clear()
            Answers.Enqueue("Cancel")
            Menu(f, "mnuNewLog").PerformClick()
            Assert.Contains("Log has been modified", Prompts(0))
            Assert.True(f.boLogModified)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub AddARowThroughTheEditor()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(TempDir(), RepA))
            Menu(f, "mnuListOpAdd").PerformClick()
            Assert.True(Item(Of Panel)(f, "pnlEditList").Visible)
            Assert.Equal("ADD", Item(Of TextBox)(f, "txtEditReturn").Text)
            Item(Of TextBox)(f, "txtListName").Text = "Net, Sunday"
            Item(Of TextBox)(f, "txtListRxFreq").Text = "7.074"
            Item(Of ComboBox)(f, "cboListRxMode").Text = "USB"
            Item(Of Button)(f, "btnListEditOk").PerformClick()
            Assert.False(Item(Of Panel)(f, "pnlEditList").Visible)
            Assert.Equal(New String() {RepARow, "2|Net_ Sunday|7.074|USB||||||"}, Rows(f, "freqList"))
            Assert.True(Item(Of Label)(f, "lblListModified").Visible)
            ' An empty name is taken as it is: the editor does not check it.
            Menu(f, "mnuListAdd").PerformClick()
            Item(Of TextBox)(f, "txtListName").Text = ""
            Item(Of TextBox)(f, "txtListRxFreq").Text = "3.5"
            Item(Of Button)(f, "btnListEditOk").PerformClick()
            Assert.Equal("3||3.5|LSB||||||", Rows(f, "freqList")(2))
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub EditARowWithApplyOkAndCancel()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(TempDir(), Wwv, RepA))
            SelectRow(f, "grdList", 1)
            CallPrivate(f, "grdList_DoubleClick", f, EventArgs.Empty)
            Assert.True(Item(Of Panel)(f, "pnlEditList").Visible)
            Assert.Equal("Rep A", Item(Of TextBox)(f, "txtListName").Text)
            Assert.Equal("-0.600", Item(Of TextBox)(f, "txtListOffset").Text)
            Assert.Equal("T-Encode", Item(Of ComboBox)(f, "cboListToneType").Text)
            Assert.Equal("100.0", Item(Of ComboBox)(f, "cboListTone").Text)
            Item(Of TextBox)(f, "txtListOffset").Text = "+5"
            Item(Of Button)(f, "btnListEditApply").PerformClick()
            Assert.True(Item(Of Panel)(f, "pnlEditList").Visible)
            Assert.Equal("2|Rep A| 146.940.000|FM|+|5|T-Encode|100.0||note a", Rows(f, "freqList")(1))
            Item(Of TextBox)(f, "txtListNotes").Text = "cancelled"
            Item(Of Button)(f, "btnListEditCancel").PerformClick()
            Assert.False(Item(Of Panel)(f, "pnlEditList").Visible)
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
            Menu(f, "mnuListOpDel").PerformClick()
            Assert.Equal(2, Rows(f, "freqList").Length)
            Prompts.Clear()
            Answers.Enqueue("Yes")
            Menu(f, "mnuListDel").PerformClick()
            Assert.Contains("delete Memory #1?", Prompts(0))
            Assert.Equal(New String() {"1|WWV|  10.000.000|AM|||||Freq|"}, Rows(f, "freqList"))
            Assert.True(Item(Of Label)(f, "lblListModified").Visible)
            ' The last row stays.
            Prompts.Clear()
            Menu(f, "mnuListDel").PerformClick()
            Assert.Contains("must contain at least one entry", Prompts(0))
        Finally
            CloseForm(f)
        End Try
    End Sub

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
            Menu(f, "mnuListToggleSel").PerformClick()
            Assert.Equal(New String() {"* Rep A", "WWV"}, Names(f))
            Menu(f, "mnuListUnSel").PerformClick()
            Assert.Equal(New String() {"Rep A", "WWV"}, Names(f))
            Assert.True(f.boListModified)
        Finally
            CloseForm(f)
        End Try
    End Sub

    Private Function Names(ByVal f As CTR) As String()
        Return Array.ConvertAll(Rows(f, "freqList"), Function(r) r.Split("|"c)(1))
    End Function

    <Fact>
    Public Sub SortMenusOrderByNameFrequencyAndMode()
        Dim f As CTR = StartWithWindows()
        Try
            OpenList(f, ListFile(TempDir(), "Bravo,14.200,USB,,,,,Freq,", "Alpha,146.940,FM,,,,,Freq,", "Charlie,7.074,LSB,,,,,Freq,"))
            Menu(f, "mnuListSortName").PerformClick()
            Assert.Equal(New String() {"Alpha", "Bravo", "Charlie"}, Names(f))
            Menu(f, "mnuListSortRxFreq").PerformClick()
            Assert.Equal(New String() {"Charlie", "Bravo", "Alpha"}, Names(f))
            Menu(f, "mnuListSortRxMode").PerformClick()
            Assert.Equal(New String() {"Alpha", "Charlie", "Bravo"}, Names(f))
            ' Row numbers stay in place; the list is marked modified.
            Assert.Equal("1", Rows(f, "freqList")(0).Split("|"c)(0))
            Assert.True(Item(Of Label)(f, "lblListModified").Visible)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub TrackSelectedTunesTheRadioFromARow()
        Dim f As CTR = StartWithWindows()
        Using radio As New StandInRadio("icom", "--freq 14074000")
            Try
                OpenList(f, ListFile(TempDir(), RepA, Wwv, ",3.5,CW,,,,,Freq,"))
                GoOnline(f, radio, f.inIcom)
                ' Track Selected on: a click on a row tunes the radio to it.
                If Not Menu(f, "mnuTrackSelected").Checked Then Menu(f, "mnuTrackSelected").PerformClick()
                SelectRow(f, "grdList", 1)
                CallPrivate(f, "grdList_Click", f, EventArgs.Empty)
                Assert.True(WaitFor(Function() radio.State.Contains("freq=10000000 mode=2 ")), radio.Log & " name=" & Item(Of Label)(f, "lblName").Text & " online=" & f.boOnLine)
                Assert.Equal("WWV", Item(Of Label)(f, "lblName").Text)
                Assert.Equal("M#2", Item(Of Label)(f, "lblMem").Text)
                ' The memory scroll bar steps to the next row when the scan type is the list; the
                ' row without a name shows the default name.
                Item(Of ComboBox)(f, "cboScanType").SelectedIndex = f.inScanList
                Item(Of VScrollBar)(f, "vscMem").Value = 1
                Assert.True(WaitFor(Function() radio.State.Contains("freq=3500000 mode=3 ")), radio.State)
                Assert.Equal(f.stDefaultName, Item(Of Label)(f, "lblName").Text)
                ' Off: a click tunes nothing.
                Menu(f, "mnuTrackSelected").PerformClick()
                SelectRow(f, "grdList", 1)
                CallPrivate(f, "grdList_Click", f, EventArgs.Empty)
                Pump(300)
                Assert.Contains("freq=3500000", radio.State)
                ' Send to radio in the editor sends the fields shown there.
                SelectRow(f, "grdList", 0)
                Menu(f, "mnuListEdit").PerformClick()
                Item(Of Button)(f, "btnEditSend2Radio").PerformClick()
                Assert.True(WaitFor(Function() radio.State.Contains("freq=146940000 mode=5 ")), radio.State)
                Assert.Equal("Rep A", Item(Of Label)(f, "lblName").Text)
            Finally
                Finish(f)
            End Try
        End Using
    End Sub

    ' ---- Station log ----

    Private Function AdiFile(ByVal dir As String, ByVal ParamArray records() As String) As String
        Dim path As String = dir & "log.adi"
        IO.File.WriteAllText(path, "Test log" & vbCrLf & "<EOH>" & vbCrLf & String.Join(vbCrLf, records) & vbCrLf)
        Return path
    End Function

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
            Assert.Equal("59", Item(Of TextBox)(f, "TxtLogEditRSTS").Text)
            Item(Of TextBox)(f, "txtLogEditCall").Text = "K1ABC"
            Item(Of Button)(f, "btnLogEditOK").PerformClick()
            Assert.False(Item(Of Panel)(f, "pnlEditLog").Visible)
            Assert.Equal(1, Rows(f, "logList").Length)
            Assert.Equal("K1ABC", Cell(f, 0, 1))
            Assert.True(Item(Of Label)(f, "lblLogModified").Visible)
            ' A second contact, with its name and QTH on the editor's QTH tab.
            Menu(f, "mnuLogAdd").PerformClick()
            Item(Of TabControl)(f, "tabLogEdit").SelectedTab = Item(Of TabPage)(f, "tabLogEditQTH")
            Item(Of TextBox)(f, "txtLogEditCall").Text = "W2XYZ"
            Item(Of TextBox)(f, "txtLogEditName").Text = "Ann"
            Item(Of TextBox)(f, "txtLogEditQTH").Text = "Paris, FR"
            Item(Of Button)(f, "btnLogEditOK").PerformClick()
            Assert.Equal(New String() {"W2XYZ", "Ann", "Paris_ FR"}, {Cell(f, 1, 1), Cell(f, 1, 7), Cell(f, 1, 8)})
            ' Double-click edits the current row.
            SelectRow(f, "grdLog", 0)
            CallPrivate(f, "grdLog_DoubleClick", f, EventArgs.Empty)
            Assert.Equal("K1ABC", Item(Of TextBox)(f, "txtLogEditCall").Text)
            Item(Of TabControl)(f, "tabLogEdit").SelectedTab = Item(Of TabPage)(f, "tabLogEditContest")
            Item(Of TextBox)(f, "txtLogEditCntstID").Text = "ARRL-FD"
            Item(Of Button)(f, "btnLogEditOK").PerformClick()
            Assert.Equal("ARRL-FD", Cell(f, 0, 14))
            ' Delete, from the right-click menu, after the question.
            Answers.Enqueue("Yes")
            Menu(f, "mnuLogOpDel").PerformClick()
            Assert.Equal(1, Rows(f, "logList").Length)
            Assert.Equal("W2XYZ", Cell(f, 0, 1))
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub LogSavedAsAdifOpensAgainWithTheSameRows()
        Dim dir As String = TempDir()
        Dim f As CTR = StartWithWindows()
        Try
            WithFileDialog(AdiFile(dir, "<call:5>K1ABC<QSO_DATE:8>20260305<TIME_ON:6>142530<FREQ:6:N>14.074<MODE:3>FT8<NAME:3>Bob<QSL_SENT:1>Y<EOR>",
                                   "<CALL:4>W2XY<QSO_DATE:8>20260306<TIME_ON:4>0910<COMMENTS:7>tnx QSO<EOR>"), "Open", Sub() Menu(f, "mnuOpenLog").PerformClick())
            Dim opened() As String = Rows(f, "logList")
            Assert.Equal("03/05/2026 14:25:30|K1ABC|14.074|FT8||||Bob|||Yes||||||||||", opened(0))
            Assert.Equal(2, opened.Length)
            Assert.Equal(dir & "log.adi", Item(Of Label)(f, "lblLogName").Text)
            WithFileDialog(dir & "saved.adi", "Save", Sub() Menu(f, "mnuSaveLog").PerformClick())
            Dim text As String = IO.File.ReadAllText(dir & "saved.adi")
            Assert.Contains("<EOH>", text)
            Assert.Contains("<QSO_DATE:8>20260305<TIME_ON:6>142530<CALL:5>K1ABC<FREQ:6>14.074<MODE:3>FT8<NAME:3>Bob<QSL_SENT:1>Y<EOR>", text)
            Assert.False(Item(Of Label)(f, "lblLogModified").Visible)
            Menu(f, "mnuNewLog").PerformClick()
            WithFileDialog(dir & "saved.adi", "Open", Sub() Menu(f, "mnuOpenLog").PerformClick())
            Assert.Equal(opened, Rows(f, "logList"))
        Finally
            CloseForm(f)
        End Try
    End Sub

End Class
