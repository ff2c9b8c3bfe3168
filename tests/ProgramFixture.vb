''' <summary>
''' Starts the program once, as its users start it (its own My.Application start), in a working
''' folder of its own, and hands Main to the tests.
''' </summary>
Public Class ProgramFixture
    Implements IDisposable

    Public ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), "quarivio-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Form As QuariVio.Main
    Private ReadOnly Program As New Thread(Sub() GetType(QuariVio.Main).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}}))

    Public Sub New()
        Directory.CreateDirectory(WorkDir)
        Environment.CurrentDirectory = WorkDir
        ' My.Settings is kept under XDG_DATA_HOME: the tests start from its defaults, not from what
        ' an earlier run left in the user's own, such as a folder that no longer exists.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", WorkDir)
        Program.SetApartmentState(ApartmentState.STA)
        Program.IsBackground = True
        Program.Start()
        Form = WaitFor(Function() Application.OpenForms.OfType(Of QuariVio.Main)().FirstOrDefault(Function(f) f.IsHandleCreated))
        ' The folders that the dialogs open in, as a user who has used the program has them. With
        ' none, Mono's dialog opens in the last folder of its own user settings, or on a Desktop
        ' that may not exist, and then refuses every file typed with "... does not exist".
        Run(Sub()
                QuariVio.My.Settings.SoundDir = WorkDir
                QuariVio.My.Settings.SoundGridDir = WorkDir
            End Sub)
    End Sub

    Public Shared Function WaitFor(Of T)(Found As Func(Of T), Optional Seconds As Integer = 20) As T
        Dim Until = DateTime.Now.AddSeconds(Seconds)
        Do
            Dim Result = Found()
            If Result IsNot Nothing AndAlso Not Result.Equals(False) Then Return Result
            If DateTime.Now > Until Then Throw New TimeoutException()
            Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>Runs Code on the program's own thread and returns what it gives.</summary>
    Public Function UI(Of T)(Code As Func(Of T)) As T
        Return CType(Ended(Form, Form.BeginInvoke(Code)), T)
    End Function

    Public Sub Run(Code As Action)
        Ended(Form, Form.BeginInvoke(Code))
    End Sub

    ''' <summary>Waits for code started on the program's thread; fails, rather than hangs, on a dialog that no test answers.</summary>
    Private Function Ended(Owner As Control, Running As IAsyncResult) As Object
        If Not Running.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(60)) Then
            Throw New TimeoutException("Still open: " & String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Text)))
        End If
        Return Owner.EndInvoke(Running)
    End Function

    ''' <summary>Calls one of Main's methods by name, such as the event handler of a button.</summary>
    Public Function Calling(Name As String, ParamArray Args As Object()) As Action
        Dim Method = GetType(QuariVio.Main).GetMethod(Name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
        Return Sub() Method.Invoke(Form, Args)
    End Function

    ''' <summary>
    ''' Starts Action on the program's thread and answers each dialog that it shows, in order, then
    ''' waits for the action to end.
    ''' </summary>
    Public Sub Answering(Action As Action, ParamArray Answers As Action(Of Form)())
        Dim Running = Form.BeginInvoke(Action)
        For Each Answer In Answers
            Dim Dialog = WaitFor(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot Form AndAlso f.Visible))
            Ended(Dialog, Dialog.BeginInvoke(Sub() Answer(Dialog)))
            WaitFor(Function() Not Application.OpenForms.Cast(Of Form)().Contains(Dialog))
        Next
        Ended(Form, Running)
    End Sub

    ''' <summary>Types Text into the box of Dialog that has the focus and presses Enter.</summary>
    Public Shared Sub TypeAndEnter(Dialog As Form, Text As String)
        Dialog.ActiveControl.Text = Text
        Dialog.AcceptButton.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Run(Sub() Form.Close())
        ' The program saves its settings into WorkDir as it ends.
        Program.Join(TimeSpan.FromSeconds(20))
        Directory.Delete(WorkDir, True)
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
