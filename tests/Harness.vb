Imports System.Reflection

' Runs the program's own main form under test: answers its prompts as a user would and reaches
' the form's private members by name.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Harness

    ''' <summary>Replies to the next prompts, in order: a button's text, or "=text" typed into an
    ''' InputBox before OK. With none queued, a prompt is cancelled or closed.</summary>
    Public ReadOnly Answers As New Queue(Of String)
    ''' <summary>The text of every prompt answered, in order.</summary>
    Public ReadOnly Prompts As New List(Of String)
    Private WithEvents answerTimer As Timer
    Private shown As Form
    Private shownSince As Date
    Private mainForm As Form

    Public ReadOnly Property RootPath As String
        Get
            Return IO.Path.GetDirectoryName(GetType(CTR_PC.CTR).Assembly.Location) & "/"
        End Get
    End Property

    ''' <summary>Starts the form as the program does (Load and its prompts), in demo mode: the call
    ''' sign prompt and the key prompt are cancelled unless answers are queued.</summary>
    Public Function StartForm(Optional ByVal freshIni As Boolean = True) As CTR_PC.CTR
        If freshIni Then IO.File.Delete(RootPath & "CTR_ini.txt")
        Prompts.Clear()
        Dim f As New CTR_PC.CTR
        mainForm = f
        If answerTimer Is Nothing Then
            answerTimer = New Timer With {.Interval = 50}
            answerTimer.Start()
        End If
        f.Show()
        Pump(200)
        Return f
    End Function

    Public Sub CloseForm(ByVal f As Form)
        f.Dispose()
        Pump(50)
    End Sub

    Private Sub answerTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles answerTimer.Tick
        For Each dlg As Form In Application.OpenForms
            If dlg Is mainForm OrElse Not dlg.Visible OrElse Not dlg.Modal Then Continue For
            ' Mono's file dialog fills its list on a worker thread that fails if the dialog has
            ' closed first: wait for the list (or 5 s).
            If dlg IsNot shown Then
                shown = dlg
                shownSince = Date.Now
            End If
            Dim lists As List(Of ListView) = Controls(Of ListView)(dlg)
            If lists.Count > 0 AndAlso lists(0).Items.Count = 0 AndAlso Date.Now < shownSince.AddSeconds(5) Then Return
            Dim text As String = AllText(dlg)
            Prompts.Add(text)
            Dim answer As String = If(Answers.Count > 0, Answers.Dequeue(), "")
            If answer.StartsWith("=") Then
                For Each box As TextBox In Controls(Of TextBox)(dlg)
                    box.Text = answer.Substring(1)
                Next
                ' A file dialog's name box is an editable ComboBox.
                For Each box As ComboBox In Controls(Of ComboBox)(dlg)
                    If box.DropDownStyle = ComboBoxStyle.DropDown Then box.Text = answer.Substring(1)
                Next
                answer = "OK"
            End If
            For Each b As Button In Controls(Of Button)(dlg)
                If String.Compare(b.Text.Replace("&", ""), answer, True) = 0 OrElse (answer = "" And b.Text.Replace("&", "") = "Cancel") Then
                    b.PerformClick()
                    Return
                End If
            Next
            ' A dialog with no OK button (a file dialog's is Open or Save) takes its accept button.
            If answer = "OK" AndAlso dlg.AcceptButton IsNot Nothing Then
                dlg.AcceptButton.PerformClick()
                Return
            End If
            dlg.Close()
            Return
        Next
    End Sub

    Private Function Controls(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(Controls(Of T)(c))
        Next
        Return found
    End Function

    Private Function AllText(ByVal parent As Control) As String
        Dim s As String = parent.Text
        Dim msg As FieldInfo = parent.GetType().GetField("msgbox_text", Any)
        If msg IsNot Nothing Then s &= " " & CStr(msg.GetValue(parent))
        For Each c As Control In parent.Controls
            s &= " " & AllText(c)
        Next
        Return s
    End Function

    ''' <summary>Lets the form's timers and events run for about ms milliseconds.</summary>
    Public Sub Pump(ByVal ms As Integer)
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop While Date.Now < until
    End Sub

    ''' <summary>Pumps until the condition holds or the time runs out; returns the condition.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do Until condition()
            If Date.Now > until Then Return False
            Pump(20)
        Loop
        Return True
    End Function

    Private Const Any As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>Calls a method of the form by name, private ones too.</summary>
    Public Function CallPrivate(ByVal obj As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return obj.GetType().GetMethod(name, Any).Invoke(obj, args)
    End Function

    ''' <summary>Reads a field of the form by name, private ones too.</summary>
    Public Function GetField(ByVal obj As Object, ByVal name As String) As Object
        Return obj.GetType().GetField(name, Any).GetValue(obj)
    End Function

    Public Sub SetField(ByVal obj As Object, ByVal name As String, ByVal value As Object)
        obj.GetType().GetField(name, Any).SetValue(obj, value)
    End Sub

    ''' <summary>A control or menu item of the form by name (WithEvents fields are properties).</summary>
    Public Function Item(Of T)(ByVal obj As Object, ByVal name As String) As T
        Return CType(obj.GetType().GetProperty(name, Any).GetValue(obj), T)
    End Function

End Module
