' Helpers for the files tests: answers the program's own file dialogs (Mono's FileDialog), reads
' the list and log tables, selects grid rows.
Public Module FilesHarness

    Private Const Any As Reflection.BindingFlags = Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public

    ''' <summary>Runs action; the first file dialog it shows gets path typed into its file name box
    ''' and button ("Save", "Open" or "Cancel") clicked, other prompts are answered by Harness.
    ''' Mono's dialog lists the folder on a worker thread that posts back to the dialog, and a
    ''' dialog closed before that ends the process, so the answer waits a little.</summary>
    Public Sub WithFileDialog(ByVal path As String, ByVal button As String, ByVal action As Action)
        Dim harnessTimer As Timer = CType(GetType(Harness).GetProperty("answerTimer", Any).GetValue(Nothing), Timer)
        Dim harnessTick As Reflection.MethodInfo = GetType(Harness).GetMethod("answerTimer_Tick", Any)
        Dim seen As Date = Date.MaxValue
        Dim done As Boolean = False
        Dim mine As New Timer With {.Interval = 50}
        AddHandler mine.Tick,
            Sub()
                Dim dlg As Form = Nothing
                For Each frm As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                    If frm.Visible AndAlso frm.Modal Then
                        If Boxes(frm).Count > 0 Then dlg = frm
                    End If
                Next
                If dlg Is Nothing Then
                    harnessTick.Invoke(Nothing, New Object() {Nothing, EventArgs.Empty})
                    Return
                End If
                If done Then Return
                If seen = Date.MaxValue Then seen = Date.Now
                If Date.Now < seen.AddMilliseconds(600) Then Return
                done = True
                Prompts.Add(dlg.Text & " " & path)
                For Each box As ComboBox In Boxes(dlg)
                    box.Text = path
                Next
                For Each b As Button In Buttons(dlg)
                    If b.Text.Replace("&", "") = button Then b.PerformClick() : Exit For
                Next
            End Sub
        ' Mono's own notice that the folder its dialog remembers is gone can come up while the
        ' answer is being typed, so a second timer clicks it away.
        Dim guard As New Timer With {.Interval = 50}
        AddHandler guard.Tick,
            Sub()
                For Each frm As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                    If frm.Visible AndAlso frm.Modal AndAlso Notice(frm).Contains("does not exist") Then
                        For Each b As Button In Buttons(frm)
                            If b.Text = "OK" Then b.PerformClick() : Return
                        Next
                    End If
                Next
            End Sub
        ' The dialog falls back to the desktop folder when the folder it remembers is gone, and
        ' stops on a notice when that is missing too.
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        harnessTimer.Stop()
        mine.Start()
        guard.Start()
        Try
            action()
        Finally
            mine.Dispose()
            guard.Dispose()
            harnessTimer.Start()
        End Try
        Pump(300)
    End Sub

    Private Function Notice(ByVal box As Form) As String
        Dim msg As Reflection.FieldInfo = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
        If msg Is Nothing Then Return ""
        Return CStr(msg.GetValue(box))
    End Function

    ' The file name box is the dialog's only editable combo box (file type is a drop-down list).
    Private Function Boxes(ByVal parent As Control) As List(Of ComboBox)
        Dim found As New List(Of ComboBox)
        For Each c As Control In parent.Controls
            If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList Then found.Add(CType(c, ComboBox))
            found.AddRange(Boxes(c))
        Next
        Return found
    End Function

    Private Function Buttons(ByVal parent As Control) As List(Of Button)
        Dim found As New List(Of Button)
        For Each c As Control In parent.Controls
            If TypeOf c Is Button Then found.Add(CType(c, Button))
            found.AddRange(Buttons(c))
        Next
        Return found
    End Function

    ''' <summary>A fresh folder for one test's files. It is left in place: Mono's file dialog
    ''' remembers the last folder and stops on a notice when that folder is gone.</summary>
    Public Function TempDir() As String
        Dim d As String = IO.Path.Combine(IO.Path.GetTempPath(), "ctrpc-files-" & Guid.NewGuid().ToString("N").Substring(0, 8)) & "/"
        IO.Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>The rows of the form's frequency list ("freqList") or log ("logList"), each as its
    ''' cells joined by "|".</summary>
    Public Function Rows(ByVal f As CTR_PC.CTR, ByVal table As String) As String()
        Dim found As New List(Of String)
        For Each r As DataRow In CType(GetField(f, table), DataTable).Rows
            found.Add(String.Join("|", r.ItemArray))
        Next
        Return found.ToArray()
    End Function

    ''' <summary>Makes row the current row of grdList or grdLog, as a click on it does.</summary>
    Public Sub SelectRow(ByVal f As CTR_PC.CTR, ByVal grid As String, ByVal row As Integer)
        Dim g As DataGrid = Item(Of DataGrid)(f, grid)
        g.CurrentRowIndex = row
    End Sub

    ''' <summary>Starts the form with the list and log windows shown (Window menu).</summary>
    Public Function StartWithWindows(Optional ByVal freshIni As Boolean = True) As CTR_PC.CTR
        Dim f As CTR_PC.CTR = StartForm(freshIni)
        If Not Item(Of MenuItem)(f, "mnuShowList").Checked Then Item(Of MenuItem)(f, "mnuShowList").PerformClick()
        If Not Item(Of MenuItem)(f, "mnuShowLog").Checked Then Item(Of MenuItem)(f, "mnuShowLog").PerformClick()
        Pump(100)
        Return f
    End Function

    ''' <summary>Writes a list file with the header and the given rows.</summary>
    Public Function ListFile(ByVal dir As String, ByVal ParamArray lines() As String) As String
        Dim path As String = dir & "list.csv"
        IO.File.WriteAllText(path, "Name,RxFreq,RxMode,Shift,Offset,TnType,TnCode,Show,Notes" & vbCrLf & String.Join(vbCrLf, lines) & vbCrLf)
        Return path
    End Function

End Module
