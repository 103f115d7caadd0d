''' <summary>
''' Starts the setup program the way its users do, on a thread of its own, reaches the window it
''' shows (GUI's default instance) and answers its message boxes. Every wait has a time limit.
''' </summary>
Module Program

    Public Gui As Outlaws_NGI.GUI
    Public SplashShown As Boolean
    Private UiThread As Thread
    Private ReadOnly Starting As New AutoResetEvent(False)
    Private ReadOnly Stopped As New ManualResetEvent(True)

    ''' <summary>
    ''' Runs the program's own start (application framework, splash Init, main form GUI) and waits
    ''' until GUI has faded in and Init is closed.
    ''' </summary>
    Public Sub Start()
        Dim Registry As String = Path.Combine(Path.GetTempPath(), "outlawsngi-tests-registry")
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Registry)
        Directory.CreateDirectory(Path.Combine(Registry, "LocalMachine", "software", "wow6432node"))

        If UiThread Is Nothing Then
            UiThread = New Thread(AddressOf Runs) With {.IsBackground = True}
            UiThread.SetApartmentState(ApartmentState.STA)
            UiThread.Start()
        End If
        Gui = Nothing
        SplashShown = False
        Stopped.Reset()
        Starting.Set()
        WaitFor(Function()
                    If OpenForm(Function(Open) Open.Name = "Init" AndAlso Open.Visible) IsNot Nothing Then SplashShown = True
                    Return Gui IsNot Nothing AndAlso Gui.lblStatus.IsHandleCreated AndAlso OnUi(Function() Gui.Opacity >= 0.95) AndAlso
                        OpenForm(Function(Open) Open.Name = "Init" AndAlso Not Open.IsDisposed) Is Nothing
                End Function)
    End Sub

    ''' <summary>
    ''' Mono's Windows Forms posts the end of a run to the first thread that showed a window, so
    ''' every run of the program in this process is made on this one thread. Each run gets a new
    ''' application object, as a new process would.
    ''' </summary>
    Private Sub Runs()
        Do
            ' Between runs the thread idles as a desktop would: what the last run's install thread
            ' still posts to it, such as a late Application.Exit, is taken in and dropped here.
            Do Until Starting.WaitOne(20)
                Application.DoEvents()
            Loop
            Try
                Gui = Outlaws_NGI.My.MyProject.Forms.GUI
                Call New Outlaws_NGI.My.MyApplication().Run(New String() {})
            Finally
                Stopped.Set()
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' True once the program has ended, i.e. its application framework returned.
    ''' </summary>
    Public Function Ended() As Boolean
        Return Stopped.WaitOne(TimeSpan.FromSeconds(20))
    End Function

    ''' <summary>
    ''' Closes the window where the program still runs, and waits for it and its install to end.
    ''' </summary>
    Public Sub Finish()
        If Not Stopped.WaitOne(0) Then Ui(Sub() Gui.Close())
        If Not Ended() Then Throw New TimeoutException("The program did not end.")
        WaitFor(Function() Not Gui.Wizard.IsBusy)
    End Sub

    ''' <summary>
    ''' Queues an action on the window's thread, as a user's input would come. Mono does not note
    ''' the thread of a form's own handle, so a control on it carries the call.
    ''' </summary>
    Public Sub Ui(ByVal Action As Action)
        Gui.lblStatus.BeginInvoke(Action)
    End Sub

    ''' <summary>
    ''' Reads from the window on its thread, after the actions queued before.
    ''' </summary>
    Public Function OnUi(Of T)(ByVal Read As Func(Of T)) As T
        Return CType(Gui.lblStatus.Invoke(Read), T)
    End Function

    ''' <summary>
    ''' Raises a control's event as its input would, e.g. "OnClick" or "OnMouseEnter".
    ''' </summary>
    Public Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        Ui(Sub() Fire(Target, Method, Args))
    End Sub

    ''' <summary>
    ''' Raises the event at once; for use on the window's thread.
    ''' </summary>
    Public Sub Fire(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        GetType(Control).GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {Args})
    End Sub

    Public Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim Limit As Date = Date.Now.AddSeconds(20)
        Do Until Condition()
            If Date.Now > Limit Then Throw New TimeoutException()
            Thread.Sleep(20)
        Loop
    End Sub

    Public Function OpenForm(ByVal Fits As Func(Of Form, Boolean)) As Form
        Try
            For Each Open As Form In Application.OpenForms
                If Fits(Open) Then Return Open
            Next
        Catch ex As InvalidOperationException
            ' The list changed on another thread; the next look finds it.
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Waits until a form that Fits is open and returns it.
    ''' </summary>
    Public Function WaitForForm(ByVal Fits As Func(Of Form, Boolean)) As Form
        Dim Found As Form = Nothing
        WaitFor(Function()
                    Found = OpenForm(Fits)
                    Return Found IsNot Nothing
                End Function)
        Return Found
    End Function

    ''' <summary>
    ''' Waits for the open, unanswered message box whose text begins with Text and answers it.
    ''' </summary>
    Public Sub Answer(ByVal Text As String, ByVal Result As DialogResult)
        Close(WaitForForm(Function(Open) Open.GetType().Name = "MessageBoxForm" AndAlso Open.Controls(0).IsHandleCreated AndAlso Open.DialogResult = DialogResult.None AndAlso
                              CStr(Open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Open)).StartsWith(Text)), Result)
    End Sub

    ''' <summary>
    ''' Closes a dialog with Result, on its thread (through its first control, as in Ui), and waits
    ''' until it is gone, as a user would before the next click.
    ''' </summary>
    Public Sub Close(ByVal Dialog As Form, ByVal Result As DialogResult)
        Dialog.Controls(0).Invoke(New Action(Sub() Dialog.DialogResult = Result))
        WaitFor(Function() Dialog.IsDisposed OrElse Not Dialog.Visible)
    End Sub

    ''' <summary>
    ''' Runs a command of the host, such as mount, and fails when it does.
    ''' </summary>
    Public Sub Host(ByVal Command As String, ByVal Arguments As String)
        Using Started As Process = Process.Start(New ProcessStartInfo(Command, Arguments) With {.UseShellExecute = False})
            Started.WaitForExit()
            Assert.Equal(0, Started.ExitCode)
        End Using
    End Sub

    Public Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "outlawsngi-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

End Module
