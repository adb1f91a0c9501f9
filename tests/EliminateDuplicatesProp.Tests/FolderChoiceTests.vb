Imports C1.Win.C1List
Imports ElnetoInterfaceEngine
Imports Xunit

''' <summary>Choosing the folders to scan and the move-to folder, through the pickers.</summary>
<Xunit.Collection("Page")>
Public Class FolderChoiceTests

    ''' <summary>
    ''' Licensing the bundle makes the harness enable the page with every tab shown, so each tab's
    ''' pickers can be reached.
    ''' </summary>
    Private Shared ReadOnly Bundle As String() = {"DuplicateEliminatorBundle"}

    ''' <summary>
    ''' Joins the named list's items with commas in the list's own order, so "A,B" checks both
    ''' content and order, and an empty list gives "".
    ''' </summary>
    Private Shared Function Listed(ByVal harness As PageHarness, ByVal listName As String) As String
        Return String.Join(",", harness.Find(Of C1List)(listName).Items.Cast(Of String)())
    End Function

    <Fact>
    Public Sub ChooseFolderListsThePickedFolderAndMarksDirty()
        ' Tab index 2 is driven by the buttons and lists ending in 3: names carry the tab index
        ' plus one. The folder answer is queued before the click because the picker is modal, and
        ' the harness timer answers it while PerformClick waits.
        Using harness As New PageHarness("Folders.xml", Bundle)
            harness.Tabs.SelectedIndex = 2
            harness.ChooseFolders("Projects")
            harness.Click("cmdChooseFolder3")
            Assert.Equal("Projects", Listed(harness, "lstFolderName3"))
            ' Choosing a folder must mark the page dirty so that the host knows there is something
            ' to apply.
            Assert.True(CType(harness.Page, IModulePropAPI).Dirty)
        End Using
    End Sub

    <Fact>
    Public Sub ChooseMultiFolderListsTheTickedFoldersAndCancelKeepsThem()
        Using harness As New PageHarness("Folders.xml", Bundle)
            harness.Tabs.SelectedIndex = 5
            harness.ChooseFolders("Inbox", "Archive")
            harness.Click("cmdChooseMulti6")
            Assert.Equal("Inbox,Archive", Listed(harness, "lstFolderName6"))

            ' Pressing Cancel in the second picker must leave the earlier choice as it was.
            ' UnusedAnswers being 0 proves the picker really opened and took the Cancel.
            harness.Answer("Cancel")
            harness.Click("cmdChooseMulti6")
            Assert.Equal("Inbox,Archive", Listed(harness, "lstFolderName6"))
            Assert.Equal(0, harness.UnusedAnswers)
        End Using
    End Sub

    <Fact>
    Public Sub MoveToAFolderOfAnotherTypeAsksFirstAndSelectsMove()
        Using harness As New PageHarness("Folders.xml", Bundle)
            harness.Tabs.SelectedIndex = 1
            harness.ChooseFolders("Inbox")
            harness.Answer("No")
            harness.Click("cmdMoveTo2")
            ' The folder picker takes Dialogs(0), so the type question is entry 1. Its caption and
            ' text are built from strings-file entries around the picked folder's name. Answering
            ' No leaves the move-to box empty and Delete still chosen.
            Assert.Equal(PageHarness.LangString(85) & ": " & PageHarness.LangString(84) & "Inbox" & PageHarness.LangString(87), harness.Dialogs(1))
            Assert.Equal("", harness.Find(Of TextBox)("txtMoveTo2").Text)
            Assert.True(harness.Find(Of RadioButton)("optDelete2").Checked)

            ' Inbox again, answered Yes this time, so the folder is taken and the Move option is
            ' selected with it.
            harness.ChooseFolders("Inbox")
            harness.Answer("Yes")
            harness.Click("cmdMoveTo2")
            Assert.Equal("Inbox", harness.Find(Of TextBox)("txtMoveTo2").Text)
            Assert.True(harness.Find(Of RadioButton)("optMove2").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub AppliedFoldersAreListedAgainInANewPage()
        Using harness As New PageHarness("Folders.xml", Bundle)
            harness.Tabs.SelectedIndex = 7
            harness.ChooseFolders("Inbox", "Projects")
            harness.Click("cmdChooseMulti8")
            harness.ChooseFolders("Archive")
            harness.Click("cmdAcrossDuplicateFolders")
            ' This button replaces the across list with the single picked folder. The multi button
            ' next replaces it with two folders, listed as "Projects,Archive", which is tree order
            ' rather than the order they were passed in.
            Assert.Equal("Archive", Listed(harness, "lstAcrossFolderName"))
            harness.ChooseFolders("Archive", "Projects")
            harness.Click("cmdAcrossMultiFolders")
            harness.ChooseFolders("Archive")
            ' No Yes/No answer is queued here, so the move-to folder is expected to be taken on
            ' this tab without a type question.
            harness.Click("cmdMoveTo8")
            CType(harness.Page, IModulePropAPI).Apply()
        End Using
        ' clear:=False keeps the settings saved by Apply, so the new page must show every choice
        ' again.
        Using harness As New PageHarness("Folders.xml", Bundle, clear:=False)
            Assert.Equal("Inbox,Projects", Listed(harness, "lstFolderName8"))
            Assert.Equal("Projects,Archive", Listed(harness, "lstAcrossFolderName"))
            Assert.Equal("Archive", harness.Find(Of TextBox)("txtMoveTo8").Text)
            Assert.True(harness.Find(Of RadioButton)("optMove8").Checked)
        End Using
    End Sub

End Class
