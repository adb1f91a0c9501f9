Imports ElnetoInterfaceEngine
Imports Xunit

''' <summary>The engine's calls on the page: load, SetHost and dirty marking.</summary>
Public Class HostCallTests

    <Fact>
    Public Sub LoadShowsStringsAndSavedSettingsAndIsNotDirty()
        PageHarness.ClearSettings()
        SaveSetting("Eliminate Duplicates", "DuplicateEmailEliminator", "IncludeSubject", "False")
        Using harness As New PageHarness(clear:=False)
            Assert.Equal(PageHarness.LangString(4), harness.Find(Of Button)("cmdChooseFolder1").Text)
            Assert.Equal(PageHarness.LangString(79), harness.Tabs.Text)
            Assert.False(harness.Find(Of CheckBox)("chkSubject").Checked)
            Assert.True(harness.Find(Of CheckBox)("chkBody").Checked)
            Assert.False(CType(harness.Page, IModulePropAPI).Dirty)
            Assert.Equal(0, harness.Host.StatusChanges)
            Assert.Empty(harness.Dialogs)
        End Using
    End Sub

    <Fact>
    Public Sub TickingABoxMarksThePageDirtyAndTellsTheHost()
        Using harness As New PageHarness()
            harness.Tick("chkBody", False)
            Assert.True(CType(harness.Page, IModulePropAPI).Dirty)
            Assert.Equal(1, harness.Host.StatusChanges)
        End Using
    End Sub

End Class
