''' <summary>
''' Finding the controller and uploading sounds, on the stand-in controller (stubs/Controller) at
''' the far end of a socat pseudo-terminal pair whose near end is COM7 in the program's working
''' folder. The test host runs with stubs/modemlines.so preloaded (the README's test command).
''' </summary>
<Collection("Program")>
Public Class ControllerTests
    Implements IDisposable

    ''' <summary>
    ''' Shared by every class in the Program collection, so each test leaves the form ready for the
    ''' next.
    ''' </summary>
    Private ReadOnly P As ProgramFixture
    Private ReadOnly Started As New List(Of Process)
    Private ReadOnly FlashFile As String

    Public Sub New(P As ProgramFixture)
        Me.P = P
        FlashFile = Path.Combine(P.WorkDir, "flash.bin")
    End Sub

    Private Sub Start(FileName As String, Arguments As String)
        ' WorkDir is the program's current folder, so the links made here are where its port list
        ' looks.
        Started.Add(Process.Start(New ProcessStartInfo(FileName, Arguments) With {.WorkingDirectory = P.WorkDir, .UseShellExecute = False}))
    End Sub

    Private Sub LinkCom7()
        ' Raw and without echo, so bytes pass unchanged and nothing sent comes back.
        Start("socat", "PTY,link=COM7,raw,echo=0 PTY,link=controller,raw,echo=0")
        ' socat makes the links in its own time; nothing may open them before both exist.
        ProgramFixture.WaitFor(Function() File.Exists(Path.Combine(P.WorkDir, "COM7")) AndAlso File.Exists(Path.Combine(P.WorkDir, "controller")))
    End Sub

    Private Function Status() As String
        Return P.UI(Function() P.Form.ToolStripStatusLabel1.Text)
    End Function

    ''' <summary>Starts the stand-in controller on a flash of zeros, so that what is never erased reads 00, and waits for the scan to find it.</summary>
    Private Sub Connect()
        File.WriteAllBytes(FlashFile, New Byte(4 * 1024 * 1024 - 1) {})
        LinkCom7()
        Start("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Controller.exe") & """ controller flash.bin")
        ' The program's own scan finds COM7; the test only waits for the result.
        ProgramFixture.WaitFor(Function() Status() = "Connected on COM7")
    End Sub

    Private Function Sound(Name As String, Length As Integer) As String
        Dim SoundPath = Path.Combine(P.WorkDir, Name)
        ' Byte i is (i * 7 + Length) mod 256, so Length 254 gives 254, 5, 12 and so on, and a
        ' shifted byte shows.
        File.WriteAllBytes(SoundPath, Enumerable.Range(0, Length).Select(Function(i) CByte((i * 7 + Length) Mod 256)).ToArray())
        Return SoundPath
    End Function

    ''' <summary>A slot holds the size (file length + 2, high byte first), then the file's bytes.</summary>
    Private Shared Sub AssertInSlot(Flash As Byte(), Slot As Integer, SoundPath As String)
        Dim Bytes = File.ReadAllBytes(SoundPath)
        ' Slots are 12288 bytes apart: a 700-byte file in slot 195 starts at 2396160 with 02 BE,
        ' as 702 = &H2BE.
        Assert.Equal(New Byte() {CByte((Bytes.Length + 2) >> 8), CByte((Bytes.Length + 2) And &HFF)}, Flash.Skip(Slot * 12288).Take(2).ToArray())
        Assert.Equal(Bytes, Flash.Skip(Slot * 12288 + 2).Take(Bytes.Length).ToArray())
    End Sub

    Private Function Upload(Grid As DataGridView, Files As Dictionary(Of Integer, String), Click As Action) As String()
        Return P.UI(Function()
                        For Each Row In Files
                            ' The third cell's Tag holds the path that each sound is read from.
                            Grid.Rows(Row.Key).Cells(2).Tag = Row.Value
                        Next
                        Click()
                        For Each Row In Files
                            ' Cleared again so later tests find these rows without files.
                            Grid.Rows(Row.Key).Cells(2).Tag = Nothing
                        Next
                        Return New String() {P.Form.Messages.Text, P.Form.DataView.Text}
                    End Function)
    End Function

    <Fact>
    Public Sub AControllerFoundShowsConnectedAndTheGreenIcon()
        Connect()
        Dim Shown = P.UI(Function() New Object() {P.Form.AIOcomportName, CType(P.Form.WiFiSymbol.BackgroundImage, Drawing.Bitmap).GetPixel(0, 0), P.Form.WiFiSetupTimer.Enabled})
        Assert.Equal("COM7", Shown(0))
        Assert.Equal(Drawing.Color.FromArgb(0, &HA0, 0).ToArgb(), CType(Shown(1), Drawing.Color).ToArgb())
        ' Connected, the setup timer is stopped; not connected, it runs.
        Assert.False(CBool(Shown(2)))
    End Sub

    <Fact>
    Public Sub NoControllerShowsNotConnectedAndScansAgain()
        ' Cleared first, so the wait below sees a status set during this test.
        P.Run(Sub() P.Form.ToolStripStatusLabel1.Text = "")
        LinkCom7()
        ' Nobody answers at the far end: the probe's identity query arrives there and is left unanswered.
        Using FarEnd As New FileStream(Path.Combine(P.WorkDir, "controller"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
            Dim Query(4) As Byte
            Dim Have = 0
            ' Read may return fewer bytes than asked; the task lets a probe that never comes fail
            ' after 20 seconds instead of hanging.
            Assert.True(Tasks.Task.Run(Sub()
                                           Do While Have < 5
                                               Have += FarEnd.Read(Query, Have, 5 - Have)
                                           Loop
                                       End Sub).Wait(TimeSpan.FromSeconds(20)))
            Assert.Equal("$01M" & vbCr, Text.Encoding.ASCII.GetString(Query))
        End Using
        ProgramFixture.WaitFor(Function() Status() = "Not connected")
        Dim Shown = P.UI(Function() New Object() {CType(P.Form.WiFiSymbol.BackgroundImage, Drawing.Bitmap).GetPixel(0, 0), P.Form.WiFiSetupTimer.Enabled, P.Form.AIOconnected})
        Assert.Equal(Drawing.Color.Red.ToArgb(), CType(Shown(0), Drawing.Color).ToArgb())
        Assert.True(CBool(Shown(1)))
        Assert.False(CBool(Shown(2)))
    End Sub

    <Fact>
    Public Sub UploadPutsTheCustomSoundsWholeIntoTheirSlotsAndLogsIt()
        Connect()
        Dim ThreePages = Sound("three-pages.snd", 700), OnePage = Sound("one-page.snd", 254)
        ' On only around this upload, whose log is checked below.
        P.Run(Sub() P.Form.cbShowDebugging.Checked = True)
        ' Rows 0 and 2 are Cust 1 and Cust 3, so Cust n goes to slot 194 + n.
        Dim Shown = Upload(P.Form.DataGridView3, New Dictionary(Of Integer, String) From {{0, ThreePages}, {2, OnePage}}, Sub() P.Form.CustomUpload.PerformClick())
        P.Run(Sub() P.Form.cbShowDebugging.Checked = False)
        Dim Flash = File.ReadAllBytes(FlashFile)
        ' 700 bytes plus the 2-byte size spans three 256-byte pages; 254 plus 2 fills exactly one.
        AssertInSlot(Flash, 195, ThreePages)
        ' Cust 2 has no file: its slot is left unerased.
        Assert.All(Flash.Skip(196 * 12288).Take(12288), Sub(b) Assert.Equal(0, b))
        AssertInSlot(Flash, 197, OnePage)
        ' 249000 is hex for slot 195's address, 195 * 12288 = 2396160.
        Assert.Contains("Downloading: Cust 1" & vbCrLf & "Erasing sector 249000 -Ok", Shown(0))
        Assert.Contains("Write Page: Ok", Shown(0))
        ' The Download box shows the bytes sent of the last sound.
        Assert.Equal(String.Concat(File.ReadAllBytes(OnePage).Select(Function(b) b.ToString("X2"))), Shown(1).Replace(vbCrLf, "").Replace(" ", ""))
    End Sub

    <Fact>
    Public Sub AControllerThatStopsReplyingEndsTheUploadAsNotDownloaded()
        Connect()
        ' Stopped, the stand-in keeps its end of the port open but answers nothing.
        Process.Start("kill", "-STOP " & Started(1).Id).WaitForExit()
        Upload(P.Form.DataGridView3, New Dictionary(Of Integer, String) From {{0, Sound("unanswered.snd", 300)}}, Sub() P.Form.CustomUpload.PerformClick())
        ' Read once the upload returns; losing the connection is awaited after.
        Assert.Equal("Sounds Not Downloaded ", P.UI(Function() P.Form.ToolStripStatusLabel2.Text))
        ProgramFixture.WaitFor(Function() Status() = "Not connected")
    End Sub

    <Fact>
    Public Sub DownloadEnglishPutsTheLanguageSoundsIntoSlots16To31()
        Connect()
        Dim One = Sound("english-one.snd", 600), White = Sound("english-white.snd", 300)
        ' Button8_Click is not public, so Calling invokes it by name.
        Upload(P.Form.DataGridView1, New Dictionary(Of Integer, String) From {{16, One}, {31, White}}, P.Calling("Button8_Click", P.Form, EventArgs.Empty))
        Dim Flash = File.ReadAllBytes(FlashFile)
        AssertInSlot(Flash, 16, One)
        AssertInSlot(Flash, 31, White)
    End Sub

    <Fact>
    Public Sub DownloadRewardSoundsPutsThemIntoSlots177To184()
        Connect()
        Dim First = Sound("reward-1.snd", 520), Last = Sound("reward-8.snd", 1000)
        ' Rows 6 to 13 go to slots 177 to 184: slot = row + 171.
        Upload(P.Form.DataGridView2, New Dictionary(Of Integer, String) From {{6, First}, {13, Last}}, P.Calling("Button3_Click", P.Form, EventArgs.Empty))
        Dim Flash = File.ReadAllBytes(FlashFile)
        AssertInSlot(Flash, 177, First)
        AssertInSlot(Flash, 184, Last)
    End Sub

    ''' <summary>Ends socat and the stand-in, and lets the program's scan find that COM7 is gone.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Running In Started
            If Not Running.HasExited Then Running.Kill()
            Running.WaitForExit()
        Next
        ' Gone from the working folder, COM7 is no longer in the program's port list.
        File.Delete(Path.Combine(P.WorkDir, "COM7"))
        File.Delete(Path.Combine(P.WorkDir, "controller"))
        ' Connected, the program has this timer stopped, so it is restarted here.
        P.Run(Sub() P.Form.WiFiSetupTimer.Enabled = True)
        ProgramFixture.WaitFor(Function() Status() = "Not connected")
    End Sub
End Class
