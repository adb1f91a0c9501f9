Imports ElnetoInterfaceEngine
Imports Xunit

''' <summary>The checks that stop or bound a Remove Now run, and the trial and demo limits.</summary>
<Xunit.Collection("Page")>
Public Class RemoveRuleTests

    Private Shared ReadOnly Bundle As String() = {"DuplicateEliminatorBundle"}
    Private Const TrialNote As String = "Eliminate Duplicates: Note: The trial mode will only remove 100 duplicates."

    ''' <summary>
    ''' Builds the expected trial-limit text from the language table, with the literal 100 between
    ''' the two parts to match the trial cap.
    ''' </summary>
    Private Shared Function LimitMessage() As String
        Return PageHarness.LangString(101) & ": " & PageHarness.LangString(99) & "100" & PageHarness.LangString(100)
    End Function

    ''' <summary>Sets the Advanced tab's boxes as a user types them, leaving each box, then applies.</summary>
    Private Shared Sub SetAdvanced(ByVal harness As PageHarness, ByVal maxDuplicates As String, ByVal seconds As String)
        harness.Find(Of TextBox)("txtMaxDuplicatesEx").Text = maxDuplicates
        harness.Find(Of TextBox)("txtCompareWithinSeconds").Text = seconds
        ' Runs every validation handler as if focus had left each box, so the typed values reach
        ' the page before Apply commits them.
        harness.Window.ValidateChildren()
        ' Apply must follow the edits. Otherwise the run stops with the unapplied-changes warning
        ' that UnappliedChangesStopTheRun checks.
        CType(harness.Page, IModulePropAPI).Apply()
    End Sub

    <Fact>
    Public Sub UnappliedChangesStopTheRun()
        Using harness As New PageHarness("RemoveEmails.xml", Bundle)
            harness.ScanFolder(0, "Inbox")
            ' Unticking a field without applying leaves the page with pending changes, which is
            ' what blocks the run.
            harness.Tick("chkBody", False)
            harness.RemoveNow(0, "OK", "OK")
            ' The two OK answers match the two dialogs in order: the trial note, then the warning
            ' that Apply is needed.
            Assert.Equal({TrialNote, "Eliminate Duplicates: You must click Apply in order to continue."}, harness.Dialogs)
            ' Remaining returns the folder's surviving items as comma-separated text, so six
            ' entries means nothing was removed.
            Assert.Equal(6, harness.Remaining("Inbox").Split(","c).Length)
        End Using
    End Sub

    <Fact>
    Public Sub NoFieldTickedCancelsTheRun()
        Using harness As New PageHarness("RemoveEmails.xml", Bundle)
            harness.ScanFolder(0, "Inbox")
            For Each box As String In {"chkSubject", "chkBody", "chkAttachmentsCount", "chkSenderName", "chkImportance", "chkSentTime", "chkReceivedTime", "chkRecipientsName"}
                harness.Tick(box, False)
            Next
            ' Applying here rules out the unapplied-changes warning, so the dialog that follows
            ' can only come from having no comparison field ticked.
            CType(harness.Page, IModulePropAPI).Apply()
            ' The third answer, No, replies to the no-field dialog. Dialogs(1) is that message,
            ' and the status label falls back to language string 98.
            harness.RemoveNow(0, "OK", "OK", "No")
            Assert.Equal(PageHarness.LangString(104) & ": " & PageHarness.LangString(107) & vbCrLf & PageHarness.LangString(108), harness.Dialogs(1))
            Assert.Equal(PageHarness.LangString(98), harness.Find(Of Label)("lblFolderName1").Text)
            Assert.Equal(6, harness.Remaining("Inbox").Split(","c).Length)
        End Using
    End Sub

    <Fact>
    Public Sub MoveWithoutAMoveToFolderWarnsAndRemovesNothing()
        Using harness As New PageHarness("RemoveEmails.xml", Bundle)
            ' Move is chosen before scanning, and no move-to folder has been set.
            harness.Find(Of RadioButton)("optMove1").Checked = True
            harness.ScanFolder(0, "Inbox")
            harness.RemoveNow(0, "OK", "OK")
            Assert.Equal({TrialNote, PageHarness.LangString(91) & ": " & PageHarness.LangString(89) & vbNewLine & PageHarness.LangString(90)}, harness.Dialogs)
            Assert.Equal(6, harness.Remaining("Inbox").Split(","c).Length)
        End Using
    End Sub

    <Fact>
    Public Sub AMoveToFolderThatIsGoneWarnsAndRemovesNothing()
        ' Clearing the settings and then seeding them, with clear:=False below, makes the page
        ' load a move-to folder whose entry id the fixture does not contain.
        PageHarness.ClearSettings()
        SaveSetting("Eliminate Duplicates", "DuplicateEmailEliminator", "DuplicatesDelete", "False")
        SaveSetting("Eliminate Duplicates", "DuplicateEmailEliminator", "MoveToFolderName", "Gone")
        SaveSetting("Eliminate Duplicates", "DuplicateEmailEliminator", "MoveToFolderEntryId", "E-GONE")
        SaveSetting("Eliminate Duplicates", "DuplicateEmailEliminator", "MoveToFolderStoreId", "S1")
        Using harness As New PageHarness("RemoveEmails.xml", Bundle, clear:=False)
            harness.ScanFolder(0, "Inbox")
            harness.RemoveNow(0, "OK", "OK")
            Assert.Equal(PageHarness.LangString(95) & ": " & PageHarness.LangString(92) & "Gone" & PageHarness.LangString(93) & vbNewLine & PageHarness.LangString(94), harness.Dialogs(1))
            Assert.Equal(6, harness.Remaining("Inbox").Split(","c).Length)
        End Using
    End Sub

    <Fact>
    Public Sub MaximumDuplicatesStopsTheRun()
        Using harness As New PageHarness("RemoveEmails.xml", Bundle)
            harness.ScanFolder(0, "Inbox")
            ' A maximum of 1 stops the run after the first duplicate, leaving 5 of the 6 items.
            SetAdvanced(harness, "1", "0")
            harness.RemoveNow(0, "OK", "No")
            Assert.Equal("Deleted 1 duplicate e-mail in 1 folder.", harness.Find(Of Label)("lblFolderName1").Text)
            Assert.Equal(5, harness.Remaining("Inbox").Split(","c).Length)
        End Using
    End Sub

    <Fact>
    Public Sub TimesMatchOnlyWithinTheAppliedSeconds()
        Using harness As New PageHarness("RemoveWithinSeconds.xml", Bundle)
            harness.ScanFolder(0, "Inbox")
            SetAdvanced(harness, "1000", "30")
            ' With a 30-second window, only items whose times fall within 30 seconds count as
            ' duplicates, so three Hello items remain. Widening to 60 leaves two.
            harness.RemoveNow(0, "OK", "No")
            Assert.Equal("Hello,Hello,Hello", harness.Remaining("Inbox"))
            SetAdvanced(harness, "1000", "60")
            harness.RemoveNow(0, "OK", "No")
            Assert.Equal("Hello,Hello", harness.Remaining("Inbox"))
            ' Each run raises two dialogs, the trial note and the prompt answered No, so two runs
            ' give four.
            Assert.Equal(4, harness.Dialogs.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TheTrialExpiresAfterOneHundredRemovals()
        Using harness As New PageHarness("RemoveHundred.xml", Bundle)
            harness.ScanFolder(0, "Inbox")
            harness.RemoveNow(0, "OK", "No")
            ' The first run removes exactly the 100-duplicate trial allowance.
            Assert.Equal("Deleted 100 duplicate e-mails in 1 folder.", harness.Find(Of Label)("lblFolderName1").Text)
            ' The second run gets only one answer, because the limit message ends it. The two
            ' items left over are never removed.
            harness.RemoveNow(0, "OK")
            Assert.Equal(LimitMessage(), harness.Dialogs.Last())
            Assert.Equal(2, harness.Remaining("Inbox").Split(","c).Length)
        End Using
    End Sub

    <Fact>
    Public Sub TheDemoCountCarriesAcrossRuns()
        PageHarness.ClearSettings()
        ' Seeding this setting with 100 before the first run makes that run hit the limit at once,
        ' so it removes nothing.
        SaveSetting("Eliminate Duplicates", "Eliminate Duplicates", "WindowPositionSetting", "100")
        Using harness As New PageHarness("RemoveEmails.xml", Bundle, clear:=False)
            harness.ScanFolder(0, "Inbox")
            harness.RemoveNow(0, "OK", "OK", "No")
            Assert.Equal(LimitMessage(), harness.Dialogs(1))
            Assert.Equal(6, harness.Remaining("Inbox").Split(","c).Length)
        End Using
    End Sub

End Class
