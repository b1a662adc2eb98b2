Imports System.Reflection

''' <summary>
''' Drives the program's windows as a person would, from a timer on the test's own thread: each
''' step answers the next window that needs an answer. A window left unanswered ends the run with a
''' failure instead of waiting.
''' </summary>
Public Module Gui
    ''' <summary>Answers a window that Matches; the step is taken before it acts, since acting may open the next window.</summary>
    Public Class [Step]
        Public Matches As Func(Of Form, Boolean)
        Public Act As Action(Of Form)
    End Class

    Public ReadOnly Data As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")

    ''' <summary>Starts the main window as Main does and answers its windows with the steps.</summary>
    Public Sub Start(ByVal ParamArray steps() As [Step])
        Dim main As New frmCorOutMain
        ' Main's own form takes the default instance because Main is its entry point; here the
        ' entry point is the test runner's, so the form is handed over.
        frmCorOutMain.DefInstance = main
        Run(Sub() Application.Run(main), steps)
    End Sub

    ''' <summary>Runs a job of the open main window (a menu or button) and answers its windows.</summary>
    Public Sub Act(ByVal job As Action, ByVal ParamArray steps() As [Step])
        Run(job, steps)
    End Sub

    Private Sub Run(ByVal job As Action, ByVal steps() As [Step])
        Dim failure As Exception = Nothing
        Dim index As Integer = 0
        Dim clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Dim timer As New Timer
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(s, e)
                                                                   If failure Is Nothing Then failure = e.Exception
                                                                   CloseAll()
                                                               End Sub
        AddHandler Application.ThreadException, onError
        timer.Interval = 100
        AddHandler timer.Tick, Sub(s, e)
                                   Dim forms As Form() = OpenForms()
                                   If index < steps.Length AndAlso forms.Length > 0 AndAlso steps(index).Matches(forms(forms.Length - 1)) Then
                                       index += 1
                                       Dim answer As [Step] = steps(index - 1)
                                       Dim top As Form = forms(forms.Length - 1)
                                       ' Posted, so that this tick ends before the answer opens a window of its own.
                                       top.BeginInvoke(Sub()
                                                           Try
                                                               answer.Act(top)
                                                           Catch ex As Exception
                                                               onError(Nothing, New Threading.ThreadExceptionEventArgs(ex))
                                                           End Try
                                                       End Sub)
                                   End If
                                   If clock.Elapsed.TotalSeconds > 120 AndAlso failure Is Nothing Then
                                       failure = New TimeoutException("no answer for step " & index & "; open: " & String.Join(", ", Array.ConvertAll(forms, Function(f As Form) f.Name & "/" & f.Text)))
                                   End If
                                   ' After a failure, a window that opens later (the main window after the welcome screen) is closed too.
                                   If failure IsNot Nothing Then CloseAll()
                               End Sub
        timer.Start()
        Try
            job()
        Catch ex As Exception
            If failure Is Nothing Then failure = ex
        End Try
        timer.Stop()
        timer.Dispose()
        RemoveHandler Application.ThreadException, onError
        If failure IsNot Nothing Then Throw New Exception("the job failed", failure)
        Assert.Equal(steps.Length, index)
    End Sub

    Private Function OpenForms() As Form()
        Dim forms(Application.OpenForms.Count - 1) As Form
        CType(Application.OpenForms, ICollection).CopyTo(forms, 0)
        Return Array.FindAll(forms, Function(f As Form) f.Visible)
    End Function

    Private Sub CloseAll()
        For Each f As Form In OpenForms()
            f.DialogResult = DialogResult.Cancel
            f.Close()
        Next
    End Sub

    ''' <summary>A step for a window of type T: runs the action on it.</summary>
    Public Function OnForm(Of T As Form)(ByVal action As Action(Of T)) As [Step]
        Return New [Step] With {.Matches = Function(f As Form) TypeOf f Is T, .Act = Sub(f As Form) action(CType(f, T))}
    End Function

    ''' <summary>A step for a file dialog: types the file name and presses Open or Save.</summary>
    Public Function Pick(ByVal fileName As String) As [Step]
        Return New [Step] With {.Matches = Function(f As Form) f.GetType().FullName.StartsWith("System.Windows.Forms.CommonDialog"),
                                .Act = Sub(f As Form)
                                           For Each c As Control In f.Controls
                                               If c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then c.Text = fileName
                                           Next
                                           Button(f, "Open", "Save").PerformClick()
                                       End Sub}
    End Function

    ''' <summary>A step for a message box: presses the button with this text.</summary>
    Public Function Press(ByVal text As String) As [Step]
        Return New [Step] With {.Matches = Function(f As Form) f.GetType().FullName.Contains("MessageBox"),
                                .Act = Sub(f As Form) Button(f, text).PerformClick()}
    End Function

    ''' <summary>A step for the module window: ticks the named modules only, then Continue.</summary>
    Public Function Modules(ByVal ParamArray names() As String) As [Step]
        Return OnForm(Of frmModuleSelection)(Sub(f)
                                                 For Each c As Control In f.Controls
                                                     If TypeOf c Is ListView Then
                                                         For Each item As ListViewItem In CType(c, ListView).Items
                                                             If item.Index > 0 Then item.Checked = Array.IndexOf(names, item.Text) >= 0
                                                         Next
                                                     End If
                                                 Next
                                                 Button(f, "Continue").PerformClick()
                                             End Sub)
    End Function

    Public Function Button(ByVal f As Control, ByVal ParamArray texts() As String) As Button
        For Each c As Control In f.Controls
            If TypeOf c Is Button AndAlso Array.IndexOf(texts, c.Text) >= 0 Then Return CType(c, Button)
        Next
        Throw New ArgumentException("no button " & texts(0) & " on " & f.Text)
    End Function

    ''' <summary>Raises a control's event as a mouse would, e.g. Raise(link, "OnClick", EventArgs.Empty).</summary>
    Public Sub Raise(ByVal c As Control, ByVal handler As String, ByVal e As EventArgs)
        c.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Type() {e.GetType()}, Nothing).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>A list file naming the sample runs, as the program reads it, in a new folder; it ends in a blank line, as an editor may leave it.</summary>
    Public Function SampleList() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "corout-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim lines As New List(Of String)
        For i As Integer = 1 To 3
            File.Copy(Path.Combine(Data, "run" & i & ".out"), Path.Combine(folder, "run" & i & ".out"))
            lines.Add(Path.Combine(folder, "run" & i & ".dat"))
        Next
        lines.Add("")
        File.WriteAllLines(Path.Combine(folder, "study.inp"), lines)
        Return Path.Combine(folder, "study.inp")
    End Function
End Module
