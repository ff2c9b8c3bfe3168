''' <summary>
''' Choosing sound files, saving and loading sound lists, and the access-code tab, answering Main's
''' dialogs as a user would. Each test gives the grids back as it found them.
''' </summary>
<Collection("Program")>
Public Class SoundListTests
    Implements IDisposable

    ''' <summary>
    ''' Shared with the other classes of the Program collection.
    ''' </summary>
    Private ReadOnly P As ProgramFixture
    Private ReadOnly Folder As String
    Private ReadOnly Kept As List(Of Object())

    Public Sub New(P As ProgramFixture)
        Me.P = P
        ' xUnit makes one instance per test, so each test gets its own folder of lists, under
        ' WorkDir.
        Folder = Directory.CreateDirectory(Path.Combine(P.WorkDir, "lists-" & Guid.NewGuid().ToString("N"))).FullName
        ' Each cell with its Value and Tag, taken on the program's thread before the test runs;
        ' Dispose writes them back.
        Kept = P.UI(Function() Cells().Select(Function(c) New Object() {c, c.Value, c.Tag}).ToList())
    End Sub

    Private Function Grid(Name As String) As DataGridView
        ' Found by name among all the form's nested controls, so a Theory can name its grid as a
        ' string.
        Return CType(P.Form.Controls.Find(Name, True)(0), DataGridView)
    End Function

    Private Function Cells() As IEnumerable(Of DataGridViewCell)
        Return {P.Form.DataGridView1, P.Form.DataGridView2, P.Form.DataGridView3}.SelectMany(Function(g) g.Rows.Cast(Of DataGridViewRow)()).SelectMany(Function(r) r.Cells.Cast(Of DataGridViewCell)())
    End Function

    ''' <summary>Item, Filename and the Filename's Tag of a row.</summary>
    Private Function Row(GridName As String, Index As Integer) As Object()
        Return P.UI(Function() New Object() {Grid(GridName).Rows(Index).Cells(0).Value, Grid(GridName).Rows(Index).Cells(2).Value, Grid(GridName).Rows(Index).Cells(2).Tag})
    End Function

    Private Function Setting(Name As String) As Object
        ' CallByName reads the My.Settings property of that name, on the program's thread.
        Return P.UI(Function() CallByName(QuariVio.My.Settings, Name, CallType.Get))
    End Function

    Private Function List(Name As String, ParamArray Lines As String()) As String
        Dim ListFile = Path.Combine(Folder, Name)
        ' Each string becomes one line: a header, the row count, then Item,Filename,path rows.
        File.WriteAllLines(ListFile, Lines)
        Return ListFile
    End Function

    <Theory>
    <InlineData("DataGridView1")>
    <InlineData("DataGridView2")>
    <InlineData("DataGridView3")>
    Public Sub BrowseShowsTheChosenFileAndKeepsItsFolderAndFilter(GridName As String)
        Dim Chosen = Path.Combine(Folder, "bell.wav")
        ' Ten zero bytes: the dialog only needs the file to exist.
        File.WriteAllBytes(Chosen, New Byte(9) {})
        ' Set to 1 first, so a 2 afterwards can come only from the choice made in the dialog.
        P.Run(Sub() QuariVio.My.Settings.SoundFilter = 1)
        ' A click on column 1 of row 3 opens the file dialog answered below.
        P.Answering(P.Calling(GridName & "_CellContentClick", P.Form, New DataGridViewCellEventArgs(1, 3)),
                    Sub(Dialog)
                        ' The filter box is the dialog's only two-item ComboBox; its index 1 is
                        ' kept as SoundFilter 2.
                        Dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.Items.Count = 2).SelectedIndex = 1
                        ProgramFixture.TypeAndEnter(Dialog, Chosen)
                    End Sub)
        ' The cell shows only the name; its Tag keeps the full path.
        Assert.Equal({"bell.wav", Chosen}, Row(GridName, 3).Skip(1))
        Assert.Equal(Folder, Setting("SoundDir"))
        Assert.Equal(2, Setting("SoundFilter"))
    End Sub

    <Theory>
    <InlineData("btnSave_Click", "DataGridView1", 80)>
    <InlineData("btnSaveNoiseFile_Click", "DataGridView2", 32)>
    Public Sub SaveWritesTheListOfTheGrid(HandlerName As String, GridName As String, Rows As Integer)
        Dim ListFile = Path.Combine(Folder, "saved.SGR")
        P.Run(Sub()
                  ' A path holding a comma checks that it is saved whole after the second comma.
                  Grid(GridName).Rows(1).Cells(2).Value = "two.snd"
                  Grid(GridName).Rows(1).Cells(2).Tag = "/sounds/a,b/two.snd"
              End Sub)
        P.Answering(P.Calling(HandlerName, P.Form, EventArgs.Empty), Sub(Dialog) ProgramFixture.TypeAndEnter(Dialog, ListFile))
        Dim Lines = File.ReadAllLines(ListFile)
        ' Only the end of the header is checked, not the text before it.
        Assert.EndsWith(" #Sound Filenames File", Lines(0))
        ' The count may be padded; one line follows for each row of the grid.
        Assert.Equal(CStr(Rows), Lines(1).Trim())
        Assert.Equal(Rows + 2, Lines.Length)
        ' A row without a file is its Item and two empty fields.
        Assert.Equal(Row(GridName, 0)(0) & ",,", Lines(2))
        Assert.Equal(Row(GridName, 1)(0) & ",two.snd,/sounds/a,b/two.snd", Lines(3))
        Assert.Equal(Folder, Setting("SoundGridDir"))
    End Sub

    <Theory>
    <InlineData("btnLoad_Click", "DataGridView1", "Numbers")>
    <InlineData("btnLoadNoises_Click", "DataGridView2", "Rewards")>
    Public Sub LoadFillsTheGridFromAListAndKeepsItsPath(HandlerName As String, GridName As String, KeptAs As String)
        ' Padding around fields and the count is trimmed away on load, and a path's own comma
        ' stays in the path.
        Dim ListFile = List("loaded.SGR", "1.0.0.0 #Sound Filenames File", " 3 ", "Bell One , bell.snd , /sounds/a,b/bell.snd", "Bell Two,chime.snd,/sounds/chime.snd", "Bell Three,,")
        ' Row 3 lies past the count of 3, so it must be left as it was.
        Dim Fourth = Row(GridName, 3)
        P.Answering(P.Calling(HandlerName, P.Form, EventArgs.Empty), Sub(Dialog) ProgramFixture.TypeAndEnter(Dialog, ListFile))
        Assert.Equal({"Bell One", "bell.snd", "/sounds/a,b/bell.snd"}, Row(GridName, 0))
        Assert.Equal({"Bell Two", "chime.snd", "/sounds/chime.snd"}, Row(GridName, 1))
        ' A row saved without a file loads without one, so that an upload skips it.
        Assert.Equal({"Bell Three", "", ""}, Row(GridName, 2))
        Assert.Equal(Fourth, Row(GridName, 3))
        ' Kept under Numbers or Rewards, the same settings that LoadNumbers and LoadNoises are
        ' given in the last test.
        Assert.Equal(ListFile, Setting(KeptAs))
    End Sub

    <Fact>
    Public Sub ALoadedListWhoseCountIsNoNumberLoadsNoRow()
        ' A count line that is no number stops the whole load, even of a valid row.
        Dim ListFile = List("no-count.SGR", "1.0.0.0 #Sound Filenames File", "two", "Bell One,bell.snd,/sounds/bell.snd")
        Dim First = Row("DataGridView1", 0)
        P.Answering(P.Calling("btnLoad_Click", P.Form, EventArgs.Empty), Sub(Dialog) ProgramFixture.TypeAndEnter(Dialog, ListFile))
        Assert.Equal(First, Row("DataGridView1", 0))
    End Sub

    <Fact>
    Public Sub AListLongerThanTheGridFillsItsRowsAndLeavesSaveWorking()
        ' 40 rows for a 32-row grid: only the first 32 are loaded, and saving straight after still
        ' writes them, past header and count.
        Dim Rows = Enumerable.Range(1, 40).Select(Function(n) $"Sound {n},s{n}.snd,/sounds/s{n}.snd").ToArray()
        Dim ListFile = List("long.SGR", {"1.0.0.0 #Sound Filenames File", "40"}.Concat(Rows).ToArray())
        Dim Saved = Path.Combine(Folder, "saved.SGR")
        P.Answering(P.Calling("btnLoadNoises_Click", P.Form, EventArgs.Empty), Sub(Dialog) ProgramFixture.TypeAndEnter(Dialog, ListFile))
        P.Answering(P.Calling("btnSaveNoiseFile_Click", P.Form, EventArgs.Empty), Sub(Dialog) ProgramFixture.TypeAndEnter(Dialog, Saved))
        Assert.Equal(Rows.Take(32), File.ReadAllLines(Saved).Skip(2))
    End Sub

    <Fact>
    Public Sub AWrongAccessCodeReturnsToCustomSoundsWhoseTabRestoresTheNarrowLayout()
        Dim Message As String = Nothing
        ' Selecting tab 1 and calling its click handler asks for an access code; the answers below
        ' are the code prompt, then the message box.
        P.Answering(Sub()
                        P.Form.TabControl1.SelectedIndex = 1
                        P.Calling("TabControl1_Click", P.Form, EventArgs.Empty)()
                    End Sub,
                    Sub(Dialog) ProgramFixture.TypeAndEnter(Dialog, "1234"),
                    Sub(Dialog)
                        ' Mono's message box keeps its text in msgbox_text.
                        Message = CStr(Dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Dialog))
                        Dialog.AcceptButton.PerformClick()
                    End Sub)
        Assert.Equal("Incorrect access code", Message)
        ' Back on tab 0, Custom Sounds, the tab StartTests finds selected at start.
        Assert.Equal(0, P.UI(Function() P.Form.TabControl1.SelectedIndex))
        ' Clicking the tab again with Custom Sounds selected sets the narrow layout checked next.
        P.Run(P.Calling("TabControl1_Click", P.Form, EventArgs.Empty))
        Assert.Equal(New Object() {588, 848, 471, 722, New Drawing.Point(508, 694)},
                     P.UI(Function() New Object() {P.Form.Width, P.Form.Height, P.Form.TabControl1.Width, P.Form.TabControl1.Height, P.Form.WiFiSymbol.Location}))
    End Sub

    <Fact>
    Public Sub BehindTheAccessCodeLoadNumbersAndLoadNoisesRefillTheGridsFromTheKeptLists()
        Dim Numbers = List("numbers.SGR", "1.0.0.0 #Sound Filenames File", "1", "Deutsch One,eins.snd,/sounds/eins.snd")
        Dim Rewards = List("rewards.SGR", "1.0.0.0 #Sound Filenames File", "1", "On Sound,on.snd,/sounds/on.snd")
        ' Sets both kept paths first, then runs LoadNumbers and LoadNoises, all in one call on the
        ' program's thread.
        Dim Reload = Sub(NumbersList As String, RewardsList As String)
                         P.Run(Sub()
                                   QuariVio.My.Settings.Numbers = NumbersList
                                   QuariVio.My.Settings.Rewards = RewardsList
                                   ' Calling with no arguments invokes a parameterless method by
                                   ' name.
                                   P.Calling("LoadNumbers")()
                                   P.Calling("LoadNoises")()
                               End Sub)
                     End Sub
        Reload(Numbers, Rewards)
        Assert.Equal({"Deutsch One", "eins.snd", "/sounds/eins.snd"}, Row("DataGridView1", 0))
        Assert.Equal({"On Sound", "on.snd", "/sounds/on.snd"}, Row("DataGridView2", 0))
        ' Kept lists that are missing leave the grids as they were.
        Reload(Path.Combine(Folder, "missing.SGR"), Path.Combine(Folder, "missing too.SGR"))
        Assert.Equal({"Deutsch One", "eins.snd", "/sounds/eins.snd"}, Row("DataGridView1", 0))
        Assert.Equal({"On Sound", "on.snd", "/sounds/on.snd"}, Row("DataGridView2", 0))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Writes back each kept Value and Tag, so rows that a load or browse filled are as they
        ' were for the next class.
        P.Run(Sub()
                  For Each Cell In Kept
                      CType(Cell(0), DataGridViewCell).Value = Cell(1)
                      CType(Cell(0), DataGridViewCell).Tag = Cell(2)
                  Next
              End Sub)
    End Sub
End Class
