Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Text
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program the way its My.Application does: OnCreateMainForm makes the default frmMain.
''' </summary>
Friend Class TestApplication
    Inherits HKIMEditor.My.MyApplication

    Public Function CreateMainForm() As frmMain
        OnCreateMainForm()
        Return CType(MainForm, frmMain)
    End Function
End Class

''' <summary>
''' Every form lives on one STA thread, so the program's default instances are shared by all tests.
''' Modal dialogs are answered from a timer that runs inside their message loop.
''' </summary>
Friend Module Ui
    Private ReadOnly Jobs As New BlockingCollection(Of Action)
    Private Worker As Thread
    Private ReadOnly Answers As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Private WithEvents Watcher As System.Windows.Forms.Timer
    Private StraySince As Date = Date.MaxValue
    Private Stray As String
    Private AnswerFailure As Exception
    Private ActiveBefore As Form

    Public ReadOnly UserProfile As String = Path.Combine(Path.GetTempPath(), "hkim-tests-" & Process.GetCurrentProcess().Id)
    Public ReadOnly UserDir As String = Path.Combine(UserProfile, "AppData", "LocalLow", "ELLATEC_HKIM")
    Public Const SystemDir As String = "/IME/ELLATEC_HKIM"

    ''' <summary>Runs a test body on the UI thread, then closes the program.</summary>
    Public Sub Run(ByVal body As Action)
        If Worker Is Nothing Then
            Worker = New Thread(Sub()
                                    For Each job As Action In Jobs.GetConsumingEnumerable()
                                        job()
                                    Next
                                End Sub)
            Worker.SetApartmentState(ApartmentState.STA)
            Worker.IsBackground = True
            Worker.Start()
        End If
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim()
            Jobs.Add(Sub()
                         Try
                             Stray = Nothing
                             AnswerFailure = Nothing
                             If Watcher Is Nothing Then Watcher = New System.Windows.Forms.Timer With {.Interval = 50}
                             Watcher.Start()
                             body()
                             If AnswerFailure IsNot Nothing Then ExceptionDispatchInfo.Capture(AnswerFailure).Throw()
                             If Stray IsNot Nothing Then Throw New Exception("Unanswered dialog " & Stray)
                             If Answers.Count > 0 Then Throw New Exception("No dialog for the answer to " & Answers.Peek().Key)
                         Catch ex As Exception
                             failure = If(AnswerFailure, ex)
                         Finally
                             Answers.Clear()
                             CloseProgram()
                             done.Set()
                         End Try
                     End Sub)
            If Not done.Wait(120000) Then Throw New TimeoutException("The UI thread did not finish.")
        End Using
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>Starts with a new user folder unless told otherwise, and waits for the tables.</summary>
    Public Function StartProgram(Optional ByVal freshUserFolder As Boolean = True) As frmMain
        If freshUserFolder AndAlso Directory.Exists(UserProfile) Then Directory.Delete(UserProfile, True)
        Environment.SetEnvironmentVariable("USERPROFILE", UserProfile)
        Dim main As frmMain = New TestApplication().CreateMainForm()
        main.Show()
        WaitLoaded(main)
        Return main
    End Function

    Public Sub WaitLoaded(ByVal main As frmMain)
        PumpUntil(Function() main.ToolStrip.Enabled AndAlso main.TabControl.Enabled)
    End Sub

    Private Sub CloseProgram()
        Dim main As frmMain = HKIMEditor.My.MyProject.Forms.m_frmMain
        If main IsNot Nothing AndAlso Not main.IsDisposed Then
            main.btnSave.Enabled = False
            main.Close()
            main.Dispose()
        End If
        ' Mono cannot dispose a form from the finalizer thread, so the dialogs go here.
        HKIMEditor.My.MyProject.Forms.frmEdit = Nothing
        HKIMEditor.My.MyProject.Forms.frmPPEdit = Nothing
        HKIMEditor.My.MyProject.Forms.frmInfo = Nothing
    End Sub

    Public Sub PumpUntil(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Throw New TimeoutException("Condition not met in time.")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Lets the program's timers (the filter's among them) run for a while.</summary>
    Public Sub Pump(ByVal milliseconds As Integer)
        Dim deadline As Date = Date.Now.AddMilliseconds(milliseconds)
        PumpUntil(Function() Date.Now >= deadline)
    End Sub

    ''' <summary>Queues an answer for the next modal form of that type (MessageBoxForm for MsgBox).</summary>
    Public Sub Answer(ByVal formType As String, ByVal act As Action(Of Form))
        Answers.Enqueue(New KeyValuePair(Of String, Action(Of Form))(formType, act))
    End Sub

    ''' <summary>Answers the next MsgBox with the button of that text, noting its title in seen.</summary>
    Public Sub AnswerMsgBox(ByVal button As String, Optional ByVal seen As List(Of String) = Nothing)
        Answer("MessageBoxForm", Sub(box)
                                     If seen IsNot Nothing Then seen.Add(box.Text)
                                     Press(box, button)
                                 End Sub)
    End Sub

    Public Sub Press(ByVal form As Form, ByVal text As String)
        For Each c As Control In AllControls(form)
            If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = text Then
                CType(c, Button).PerformClick()
                Return
            End If
        Next
        Throw New Exception("No button " & text & " on " & form.Text)
    End Sub

    Public Function AllControls(ByVal parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each c As Control In parent.Controls
            all.Add(c)
            all.AddRange(AllControls(c))
        Next
        Return all
    End Function

    ''' <summary>
    ''' Answers the dialog on top when it is the one expected next; a dialog that nothing answers for
    ''' ten seconds is closed and fails the test, so one test cannot hang the others.
    ''' </summary>
    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        If Application.OpenForms.Count = 0 Then Return
        Dim top As Form = Application.OpenForms(Application.OpenForms.Count - 1)
        ' A dialog is answered on the second tick that finds it active, once its Activated has run.
        Dim wasActive As Form = ActiveBefore
        ActiveBefore = Form.ActiveForm
        If TypeOf top Is frmMain OrElse Not top.Visible Then
            StraySince = Date.MaxValue
        ElseIf Answers.Count > 0 AndAlso top.GetType().Name = Answers.Peek().Key AndAlso Form.ActiveForm Is top AndAlso wasActive Is top Then
            StraySince = Date.MaxValue
            ActiveBefore = Nothing
            Dim act As Action(Of Form) = Answers.Dequeue().Value
            ' Posted, so that this tick returns before the answer opens another modal dialog.
            top.BeginInvoke(New Action(Sub()
                                           Try
                                               act(top)
                                           Catch ex As Exception
                                               If AnswerFailure Is Nothing Then AnswerFailure = ex
                                           End Try
                                       End Sub))
        ElseIf StraySince = Date.MaxValue Then
            StraySince = Date.Now
        ElseIf Date.Now > StraySince.AddSeconds(10) Then
            StraySince = Date.MaxValue
            Stray = top.GetType().Name & " """ & top.Text & """"
            top.DialogResult = DialogResult.Cancel
        End If
    End Sub

    ''' <summary>Raises a key on a control as the keyboard would.</summary>
    Public Sub SendKey(ByVal target As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, New Object() {New KeyEventArgs(key)})
    End Sub

    ''' <summary>Clicks a row as the mouse would: it alone is selected, then the list's Click runs.</summary>
    Public Sub ClickRow(ByVal lv As ListView, ByVal index As Integer)
        lv.SelectedItems.Clear()
        lv.Items(index).Selected = True
        lv.Items(index).Focused = True
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lv, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Types a path into a file dialog's name box and presses its button.</summary>
    Public Sub ChooseFile(ByVal dialog As Form, ByVal fileName As String, ByVal button As String)
        For Each c As Control In AllControls(dialog)
            If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList Then c.Text = fileName
        Next
        Press(dialog, button)
    End Sub

    Public Function ZipText(ByVal zip As Ionic.Zip.ZipFile, ByVal name As String) As String
        Using ms As New MemoryStream()
            zip(name).Extract(ms)
            Return Encoding.UTF8.GetString(ms.ToArray())
        End Using
    End Function

    Public Function ReadTable(ByVal folder As String, ByVal name As String) As String
        Return Encoding.Unicode.GetString(File.ReadAllBytes(Path.Combine(folder, name)))
    End Function

    Public Sub WriteTable(ByVal name As String, ByVal text As String)
        File.WriteAllBytes(Path.Combine(UserDir, name), Encoding.Unicode.GetBytes(text))
    End Sub

    Public Function Texts(ByVal lv As ListView, Optional ByVal column As Integer = 0) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(column).Text).ToArray()
    End Function
End Module
