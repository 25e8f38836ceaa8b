Imports CTR_PC

Public Class StartupTests

    <Fact>
    Public Sub StartBuildsTheFormAndRunsLoadInDemoMode()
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
            Assert.Equal(1, f.inDemoCntr)
            Assert.True(Item(Of Button)(f, "btnOnLine").Visible)
        Finally
            CloseForm(f)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsSavedAreRestoredAndEachStartCountsADemoSession()
        Dim f As CTR = StartForm()
        Item(Of ComboBox)(f, "cboRadio").SelectedIndex = f.inIcom
        f.SerialPort.ComPort = 7
        f.SerialPort.BaudRate = 4800
        f.inScanSpeed = 750
        Item(Of MenuItem)(f, "mnuShowLog").Checked = True
        CallPrivate(f, "SaveIniFile")
        CloseForm(f)

        f = StartForm(freshIni:=False)
        Try
            Assert.Equal(f.inIcom, Item(Of ComboBox)(f, "cboRadio").SelectedIndex)
            Assert.Equal(7, f.SerialPort.ComPort)
            Assert.Equal(4800, f.SerialPort.BaudRate)
            Assert.Equal(750, f.inScanSpeed)
            Assert.True(Item(Of MenuItem)(f, "mnuShowLog").Checked)
            Assert.Equal(2, f.inDemoCntr)
        Finally
            CloseForm(f)
        End Try
    End Sub

End Class
