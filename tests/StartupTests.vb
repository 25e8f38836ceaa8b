Imports CTR_PC

Public Class StartupTests

    <Fact>
    Public Sub StartBuildsTheFormAndRunsLoadInDemoMode()
        ' The queued answers are used in order by the load prompts, and the lowercase call sign
        ' given here is expected back upper-cased in the call sign box below.
        Answers.Enqueue("OK")
        Answers.Enqueue("=n0test")
        Dim f As CTR = StartForm()
        Try
            Dim menus As New List(Of String)
            For Each m As MenuItem In f.Menu.MenuItems
                menus.Add(Trim(m.Text))
            Next
            Assert.Equal(New String() {"File", "Comm", "Scan", "Window", "Keyer"}, menus.ToArray())
            Assert.Equal("CTR-PC " & f.stVersion, f.Text)
            ' No ini file: its message, the call sign, the key prompt (cancelled), the demo message.
            Assert.Contains("Enter your Call Sign", Prompts(1))
            Assert.Contains("Enter your Registration Key", Prompts(2))
            Assert.Contains("5 demo session(s) left", Prompts(3))
            Assert.Equal("N0TEST", Item(Of TextBox)(f, "txtcall").Text)
            ' A first start with no ini file leaves the demo session counter at one.
            Assert.Equal(1, f.inDemoCntr)
            Assert.True(Item(Of Button)(f, "btnOnLine").Visible)
        Finally
            ' Closing in Finally means a failed assertion still closes the form before the next
            ' test starts.
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub ExitSavesTheSettingsTheNextStartRestoresAndCountsADemoSession()
        Dim f As CTR = StartForm()
        ' The radio index is taken from the form's own field, so the restored value below is
        ' checked against that same field.
        Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inIcom
        f.SerialPort.ComPort = 7
        f.SerialPort.BaudRate = 4800
        f.inScanSpeed = 750
        Item(Of MenuItem)(f, "mnuShowLog").Checked = True
        Item(Of MenuItem)(f, "mnuCtrlExit").PerformClick()
        ' Clicking the exit menu item must dispose the form and write the ini file under RootPath.
        Assert.True(f.IsDisposed)
        Assert.True(IO.File.Exists(RootPath & "CTR_ini.txt"))

        ' Keeping the ini file from the first run is what lets the saved settings and demo count
        ' carry over.
        f = StartForm(freshIni:=False)
        Try
            Assert.Equal(f.inIcom, Item(Of ComboBox)(f, "cboRadio").SelectedIndex)
            Assert.Equal(7, f.SerialPort.ComPort)
            Assert.Equal(4800, f.SerialPort.BaudRate)
            Assert.Equal(750, f.inScanSpeed)
            Assert.True(Item(Of MenuItem)(f, "mnuShowLog").Checked)
            ' The counter goes from one to two because it was saved at exit and counted again on
            ' this second start.
            Assert.Equal(2, f.inDemoCntr)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub ListLogAndDXButtonsShowAndHideTheirWindows()
        Dim f As CTR = StartForm()
        Try
            ' Each pair holds a button name and the name of the group box it toggles.
            For Each pair In New String()() {New String() {"btnShowList", "gbxList"}, New String() {"btnShowLog", "gbxLog"}, New String() {"btnShowDX", "gbxDx"}}
                Dim window As GroupBox = Item(Of GroupBox)(f, pair(1))
                ' Checking against the starting visibility lets the test pass whether the window
                ' begins shown or hidden.
                Dim before As Boolean = window.Visible
                Item(Of Button)(f, pair(0)).PerformClick()
                Assert.NotEqual(before, window.Visible)
                Item(Of Button)(f, pair(0)).PerformClick()
                Assert.Equal(before, window.Visible)
            Next
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub LockDisablesTheTuningControlsAndUnlockEnablesThem()
        Dim f As CTR = StartForm()
        Try
            Dim lock As Button = Item(Of Button)(f, "btnLock")
            lock.PerformClick()
            ' While locked, the button's text offers the opposite action.
            Assert.Equal("Unlock", lock.Text)
            Assert.False(Item(Of TextBox)(f, "txtFreq").Enabled)
            Assert.False(Item(Of ComboBox)(f, "cboBand").Enabled)
            lock.PerformClick()
            Assert.True(Item(Of TextBox)(f, "txtFreq").Enabled)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Dim f As CTR = StartForm()
        Try
            Item(Of MenuItem)(f, "mnuAbout").PerformClick()
            ' The About text is taken from the most recent prompt.
            Assert.Contains("About CTR-PC " & f.stVersion, Prompts(Prompts.Count - 1))
        Finally
            CloseForm(f)
        End Try
    End Sub

End Class
