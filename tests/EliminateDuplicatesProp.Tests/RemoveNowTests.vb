Imports System.IO
Imports Xunit

''' <summary>Remove Now on each item tab: only the planted duplicates go.</summary>
<Xunit.Collection("Page")>
Public Class RemoveNowTests

    ''' <summary>
    ''' The bundle licence enables every tab, including the across-folders tab 7.
    ''' </summary>
    Private Shared ReadOnly Bundle As String() = {"DuplicateEliminatorBundle"}

    ''' <summary>
    ''' The folder label of the tab, named with tab index plus one, shows the result summary after
    ''' Remove Now.
    ''' </summary>
    Private Shared Function Summary(ByVal harness As PageHarness, ByVal tab As Integer) As String
        Return harness.Find(Of Label)("lblFolderName" & (tab + 1)).Text
    End Function

    <Fact>
    Public Sub EmailDuplicatesAreDeletedReportedAndTheReportOpens()
        Using harness As New PageHarness("RemoveEmails.xml", Bundle)
            ' ScanFolder applies the Inbox choice and clears Dialogs, so only Remove Now's own
            ' dialogs are counted below.
            harness.ScanFolder(0, "Inbox")
            ' OK closes the first dialog and Yes answers the report question. RemoveNow fails if
            ' either answer is left unused.
            harness.RemoveNow(0, "OK", "Yes")
            Assert.Equal("Deleted 2 duplicate e-mails in 1 folder.", Summary(harness, 0))
            Assert.Equal(2, harness.Dialogs.Count)
            Assert.Equal("Eliminate Duplicates: Deleted 2 duplicate e-mails in 1 folder." & vbNewLine & "Would you like to see a report showing the differences?", harness.Dialogs(1))
            Assert.Equal("Lunch,Lunch,Report,Report", harness.Remaining("Inbox"))
            ' Four items remain, and only the second still has an attachment. Skipping two bodies
            ' checks that both later items stay even though they differ only in body.
            Assert.Equal(",1,,", harness.Remaining("Inbox", "Attachments"))
            Assert.Equal("Figures,Other figures", String.Join(",", harness.Remaining("Inbox", "Body").Split(","c).Skip(2)))
            Dim report As String = File.ReadAllText(ElnetoShared.CYSUtil.YSUtil_GetAppDataFolder() & "Eliminate Duplicates Report.txt")
            Assert.Contains("*** Starting Duplicate Eliminator ***", report)
            Assert.Contains("Eliminated Count: 2 items have been eliminated", report)
        End Using
    End Sub

    <Fact>
    Public Sub ContactDuplicatesAreMovedToTheMoveToFolder()
        Using harness As New PageHarness("RemoveContacts.xml", Bundle)
            harness.Tabs.SelectedIndex = 1
            ' The move-to folder is picked before ScanFolder, so ScanFolder's Apply saves it
            ' together with the scanned folder.
            harness.ChooseFolders("Old Contacts")
            harness.Click("cmdMoveTo2")
            harness.ScanFolder(1, "Contacts")
            harness.RemoveNow(1, "OK", "No")
            Assert.Equal("Moved 1 duplicate contact in 1 folder.", Summary(harness, 1))
            Assert.Equal("(555) 123-4567,555 123-4567", harness.Remaining("Contacts", "BusinessTelephoneNumber"))
            ' The fax numbers are normalised before comparing, and the phone numbers are kept as
            ' stored. The two contacts left differ in these fields, so neither counts as a
            ' duplicate.
            Assert.Equal("555 000-1111,555 000-2222", harness.Remaining("Contacts", "BusinessFaxNumber").Replace("(555) ", "555 "))
            Assert.Equal("Ann", harness.Remaining("Old Contacts", "FirstName"))
        End Using
    End Sub

    <Theory>
    <InlineData(2, "RemoveAppointments.xml", "Calendar", "End", "Deleted 1 duplicate appointment in 1 folder.", "2024-05-01T10:30:00,2024-05-01T11:00:00")>
    <InlineData(3, "RemoveTasks.xml", "Tasks", "PercentComplete", "Deleted 1 duplicate task in 1 folder.", "0,50")>
    <InlineData(4, "RemoveNotes.xml", "Notes", "Color", "Deleted 1 duplicate note in 1 folder.", "1,3")>
    <InlineData(5, "RemoveJournals.xml", "Journal", "Categories", "Deleted 1 duplicate journal item in 1 folder.", "Sales,Support")>
    <InlineData(6, "RemovePosts.xml", "Board", "SenderName", "Deleted 1 duplicate post in 1 folder.", "Ann,Cy")>
    Public Sub EachItemTypeLosesOnlyItsDuplicate(ByVal tab As Integer, ByVal mailbox As String, ByVal folder As String, ByVal field As String, ByVal summaryText As String, ByVal left As String)
        ' Each row gives the tab, the mailbox file, the folder, the field read back, the summary
        ' expected and the field values left after one duplicate goes.
        Using harness As New PageHarness(mailbox, Bundle)
            harness.ScanFolder(tab, folder)
            harness.RemoveNow(tab, "OK", "No")
            Assert.Equal(summaryText, Summary(harness, tab))
            Assert.Equal(left, harness.Remaining(folder, field))
        End Using
    End Sub

    <Theory>
    <InlineData(3, "RemoveTasks.xml", "Tasks", "DuplicateEliminatorTasks.TaskEliminateDuplicate")>
    <InlineData(4, "RemoveNotes.xml", "Notes", "DuplicateEliminatorNotes.NoteEliminateDuplicate")>
    Public Sub ADeleteTheMailboxRefusesIsReportedByTheComparer(ByVal tab As Integer, ByVal mailbox As String, ByVal folder As String, ByVal caption As String)
        Using harness As New PageHarness(mailbox, Bundle)
            harness.ScanFolder(tab, folder)
            ' A directory put at the mailbox's path makes the delete fail on save. Only OK is
            ' queued, for the comparer's error dialog.
            File.Delete(harness.MailboxPath)
            Directory.CreateDirectory(harness.MailboxPath)
            Try
                harness.RemoveNow(tab, "OK")
            Finally
                ' Removing the directory leaves no file at that path, and Dispose's File.Delete
                ' does not fail on a missing file.
                Directory.Delete(harness.MailboxPath)
            End Try
            ' The caption is the comparer's name, and the message must name the line number the
            ' failure was recorded at.
            Assert.Contains(harness.Dialogs, Function(d) d.StartsWith(caption & ": Error processing types") AndAlso d.Contains("LastLineNumber: 28"))
            Dim report As String = File.ReadAllText(ElnetoShared.CYSUtil.YSUtil_GetAppDataFolder() & "Eliminate Duplicates Report.txt")
            Assert.Contains("Data error occurred.", report)
        End Using
    End Sub

    <Fact>
    Public Sub AcrossFoldersRemovesCopiesOfTheOriginalsFromTheOtherFolder()
        Using harness As New PageHarness("RemoveAcross.xml", Bundle)
            harness.ScanFolder(7, "Inbox")
            harness.ChooseFolders("Archive")
            harness.Click("cmdAcrossDuplicateFolders")
            ' The across folder is chosen after ScanFolder's Apply, so it needs its own Apply
            ' before Remove Now reads the settings.
            CType(harness.Page, ElnetoInterfaceEngine.IModulePropAPI).Apply()
            harness.RemoveNow(7, "OK", "No")
            Assert.Equal("Deleted 1 duplicate e-mail in 1 folder.", Summary(harness, 7))
            ' The Inbox item stays as the original while its copy in Archive goes. Archive keeps
            ' only the item that differs.
            Assert.Equal("Total 10", harness.Remaining("Inbox", "Body"))
            Assert.Equal("Total 12", harness.Remaining("Archive", "Body"))
        End Using
    End Sub

End Class
