Imports System.IO
Imports Xunit

''' <summary>Remove Now on each item tab: only the planted duplicates go.</summary>
Public Class RemoveNowTests

    Private Shared ReadOnly Bundle As String() = {"DuplicateEliminatorBundle"}

    ''' <summary>Clicks Remove Now on the tab, answering the trial note and the report question.</summary>
    Private Shared Sub RemoveNow(ByVal harness As PageHarness, ByVal tab As Integer, Optional ByVal seeReport As String = "No")
        harness.Answer("OK")
        harness.Answer(seeReport)
        harness.Click("cmdDelete" & (tab + 1))
        Assert.Equal(0, harness.UnusedAnswers)
    End Sub

    Private Shared Function Summary(ByVal harness As PageHarness, ByVal tab As Integer) As String
        Return harness.Find(Of Label)("lblFolderName" & (tab + 1)).Text
    End Function

    <Fact>
    Public Sub EmailDuplicatesAreDeletedReportedAndTheReportOpens()
        Using harness As New PageHarness("RemoveEmails.xml", Bundle)
            harness.ScanFolder(0, "Inbox")
            RemoveNow(harness, 0, seeReport:="Yes")
            Assert.Equal("Deleted 2 duplicate e-mails in 1 folder.", Summary(harness, 0))
            Assert.Equal(3, harness.Dialogs.Count)
            Assert.Equal("Eliminate Duplicates: Deleted 2 duplicate e-mails in 1 folder." & vbNewLine & "Would you like to see a report showing the differences?", harness.Dialogs(2))
            Assert.Equal("Lunch,Lunch,Report,Report", harness.Remaining("Inbox"))
            Assert.Equal(",1,,", harness.Remaining("Inbox", "Attachments"))
            Assert.Equal("Figures,Other figures", String.Join(",", harness.Remaining("Inbox", "Body").Split(","c).Skip(2)))
            Dim report As String = File.ReadAllText(ElnetoShared.CYSUtil.YSUtil_GetAppDataFolder() & "Eliminate Duplicates Report.txt")
            Assert.Contains("*** Starting Duplicate Eliminator ***", report)
            Assert.Contains("Eliminated Count: 2 items have been eliminated", report)
        End Using
    End Sub

End Class
