''' <summary>
''' Checks the program's first state as the shared fixture started it: title, selected tab, the
''' starting item lists of the three grids and the red icon. Every value is read in one call on the
''' program's thread, then asserted on the test thread.
''' </summary>
<Collection("Program")>
Public Class StartTests
    Private ReadOnly P As ProgramFixture

    Public Sub New(P As ProgramFixture)
        Me.P = P
    End Sub

    Private Shared Function Items(Grid As DataGridView) As String()
        ' The grid's empty new-row line, if shown, is left out so only listed items count.
        Return Grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToArray()
    End Function

    <Fact>
    Public Sub StartOpensMainWithItsGridsFilledAndTheRedIcon()
        Dim Shown = P.UI(Function() New Object() {P.Form.Text, P.Form.TabControl1.SelectedTab.Text, Items(P.Form.DataGridView1), Items(P.Form.DataGridView2), Items(P.Form.DataGridView3), CType(P.Form.WiFiSymbol.BackgroundImage, Drawing.Bitmap).GetPixel(0, 0).ToArgb()})
        Assert.Equal("8 Colour Wire Free Controller - Programmer", Shown(0))
        Assert.Equal("Custom Sounds", Shown(1))
        Dim Languages = CType(Shown(2), String())
        Assert.Equal(80, Languages.Length)
        ' Five languages of 16 rows each: every 16th row starts a language, and row 79 is the
        ' last.
        Assert.Equal({"Deutsch One", "English One", "Espanol One", "Francais One", "Nederlands One", "Nederlands White"}, {Languages(0), Languages(16), Languages(32), Languages(48), Languages(64), Languages(79)})
        Dim Standard = CType(Shown(3), String())
        Assert.Equal(32, Standard.Length)
        Assert.Equal({"On Sound", "Reward 1", "Notes 1", "Cust 8"}, {Standard(0), Standard(6), Standard(16), Standard(31)})
        Assert.Equal({"Cust 1", "Cust 2", "Cust 3", "Cust 4", "Cust 5", "Cust 6", "Cust 7", "Cust 8"}, CType(Shown(4), String()))
        Assert.Equal(Drawing.Color.Red.ToArgb(), Shown(5))
    End Sub
End Class
