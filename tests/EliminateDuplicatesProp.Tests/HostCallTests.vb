Imports System.IO
Imports ElnetoInterfaceEngine
Imports Xunit

''' <summary>The engine's calls on the page: load, SetHost and dirty marking.</summary>
<Xunit.Collection("Page")>
Public Class HostCallTests

    <Fact>
    Public Sub LoadShowsStringsAndSavedSettingsAndIsNotDirty()
        ' The harness skips clearing when clear:=False, so the settings are cleared here before
        ' one saved value is planted.
        PageHarness.ClearSettings()
        ' Only IncludeSubject is saved. The page must show chkSubject unticked while chkBody keeps
        ' its default tick.
        SaveSetting("Eliminate Duplicates", "DuplicateEmailEliminator", "IncludeSubject", "False")
        Using harness As New PageHarness(clear:=False)
            Assert.Equal(PageHarness.LangString(4), harness.Find(Of Button)("cmdChooseFolder1").Text)
            Assert.Equal(PageHarness.LangString(79), harness.Tabs.Text)
            Assert.False(harness.Find(Of CheckBox)("chkSubject").Checked)
            Assert.True(harness.Find(Of CheckBox)("chkBody").Checked)
            ' Putting saved values into controls during load must not count as a user change: the
            ' page is not dirty, the host gets no status change and no dialog opens.
            Assert.False(CType(harness.Page, IModulePropAPI).Dirty)
            Assert.Equal(0, harness.Host.StatusChanges)
            Assert.Empty(harness.Dialogs)
        End Using
    End Sub

    <Fact>
    Public Sub TickingABoxMarksThePageDirtyAndTellsTheHost()
        Using harness As New PageHarness()
            ' One tick gives exactly one dirty mark and one status call to the host.
            harness.Tick("chkBody", False)
            Assert.True(CType(harness.Page, IModulePropAPI).Dirty)
            Assert.Equal(1, harness.Host.StatusChanges)
        End Using
        ' A load that fails part way still leaves the user's changes counted.
        Dim lang As String = Path.Combine(Path.GetDirectoryName(GetType(ElnetoShared.CYSUtil).Assembly.Location), "EliminateDuplicates.lang")
        ' With the strings file moved away, loading shows an error dialog part way through. The
        ' Finally puts the file back, because later tests and LangString read it.
        File.Move(lang, lang & ".away")
        Try
            Using harness As New PageHarness()
                Assert.StartsWith("EliminateDuplicates.UserControl_Show: Error occurred at line 10.", harness.Dialogs(0))
                ' The box is toggled from whatever state the broken load left it in, so a real
                ' change always happens and must reach the host once.
                harness.Tick("chkBody", Not harness.Find(Of CheckBox)("chkBody").Checked)
                Assert.Equal(1, harness.Host.StatusChanges)
            End Using
        Finally
            File.Move(lang & ".away", lang)
        End Try
    End Sub

    <Theory>
    <InlineData(False, New String() {"DuplicateEliminatorBundle"}, "8", 8)>
    <InlineData(True, New String() {}, "8", 8)>
    <InlineData(True, New String() {"DuplicateEliminatorBundle"}, "0,1,2,3,4,5,6,7,8", 0)>
    <InlineData(True, New String() {"DuplicateEmailEliminator", "DuplicateEliminatorTasks"}, "0,3,8", 3)>
    Public Sub EnabledShowsTheTabsOfTheLicensedEditions(ByVal enable As Boolean, ByVal editions As String(), ByVal shown As String, ByVal selected As Integer)
        Using harness As New PageHarness(editions:=editions)
            CType(harness.Page, IModulePropAPI).Enabled = enable
            Dim tabs = harness.Tabs
            ' Tabs 0 to 8 are checked, and the indexes of the visible ones are joined. The first
            ' row shows that a disabled page shows only tab 8 even with the bundle licensed, and
            ' the second row shows the same for an enabled page with no licence.
            Assert.Equal(shown, String.Join(",", Enumerable.Range(0, 9).Where(Function(i) tabs.TabPages(i).TabVisible)))
            Assert.Equal(selected, tabs.SelectedIndex)
            Assert.Equal(enable, tabs.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub HotHelpGoesToTheHostOncePerControlUntilReset()
        Using harness As New PageHarness()
            ' Cleared so that only the mouse-overs below are counted.
            harness.Host.HotHelps.Clear()
            harness.MouseOver("chkSubject")
            ' The second pass over the same control sends nothing. After ResetHelpText answers
            ' "ok", the same control may send its help once more.
            harness.MouseOver("chkSubject")
            Assert.Equal({PageHarness.LangString(15)}, harness.Host.HotHelps)
            Assert.Equal("ok", CType(harness.Page, IModulePropAPI).SendPropMessage("ResetHelpText", ""))
            harness.MouseOver("chkSubject")
            Assert.Equal({PageHarness.LangString(15), PageHarness.LangString(15)}, harness.Host.HotHelps)
        End Using
    End Sub

    <Fact>
    Public Sub ApplySavesEverySettingForTheNextPage()
        Dim boxes As Dictionary(Of String, Boolean)
        Using harness As New PageHarness("Folders.xml", {"DuplicateEliminatorBundle"})
            ' The target state for each box is the opposite of its loaded state, so every saved
            ' value has to differ from what a fresh page shows.
            boxes = AllBoxes(harness).ToDictionary(Function(b) b.Name, Function(b) Not b.Checked)
            For Each box As CheckBox In AllBoxes(harness)
                harness.Tick(box.Name, boxes(box.Name))
            Next
            harness.Find(Of RadioButton)("optMove4").Checked = True
            harness.Find(Of TextBox)("txtMaxDuplicatesEx").Text = "250"
            harness.Find(Of TextBox)("txtCompareWithinSeconds").Text = "30"
            ' Validation runs before Apply so that the typed numbers are taken up by the page.
            harness.Window.ValidateChildren()
            CType(harness.Page, IModulePropAPI).Apply()
            Assert.False(CType(harness.Page, IModulePropAPI).Dirty)
        End Using
        Using harness As New PageHarness("Folders.xml", {"DuplicateEliminatorBundle"}, clear:=False)
            Assert.Empty(AllBoxes(harness).Where(Function(b) b.Checked <> boxes(b.Name)).Select(Function(b) b.Name))
            ' The count shows that AllBoxes found all 61 boxes, so the empty difference above
            ' cannot pass just because nothing was compared.
            Assert.Equal(61, boxes.Count)
            Assert.True(harness.Find(Of RadioButton)("optMove4").Checked)
            ' Tab 5 keeps Delete, so the Move choice saved for tab 4 stays on its own tab.
            Assert.True(harness.Find(Of RadioButton)("optDelete5").Checked)
            Assert.Equal("250", harness.Find(Of TextBox)("txtMaxDuplicatesEx").Text)
            Assert.Equal("30", harness.Find(Of TextBox)("txtCompareWithinSeconds").Text)
        End Using
    End Sub

    <Fact>
    Public Sub MaximumDuplicatesRefusesTextAndTakesANumber()
        Using harness As New PageHarness()
            Dim box As TextBox = harness.Find(Of TextBox)("txtMaxDuplicatesEx")
            box.Text = "abc"
            harness.Answer("OK")
            ' Text fails validation with one message box, which the queued OK closes. Dialogs then
            ' holds exactly that message.
            Assert.False(harness.Window.ValidateChildren())
            Assert.Equal({"EliminateDuplicates: " & PageHarness.LangString(83)}, harness.Dialogs)
            box.Text = "40"
            Assert.True(harness.Window.ValidateChildren())
            CType(harness.Page, IModulePropAPI).Apply()
            ' A number passes validation, and Apply writes it under the EliminateDuplicates
            ' section as MaxDuplicates.
            Assert.Equal("40", GetSetting("Eliminate Duplicates", "EliminateDuplicates", "MaxDuplicates"))
        End Using
    End Sub

    Private Shared Function AllBoxes(ByVal harness As PageHarness) As IEnumerable(Of CheckBox)
        ' Only two levels are searched: the direct children of each tab page, then the check boxes
        ' directly inside those. A box placed straight on a tab page or nested deeper is not
        ' collected. ToList gives the same boxes to every caller.
        Return harness.Tabs.TabPages.SelectMany(Function(p) p.Controls.Cast(Of Control)()).SelectMany(Function(g) g.Controls.OfType(Of CheckBox)()).ToList()
    End Function

End Class
