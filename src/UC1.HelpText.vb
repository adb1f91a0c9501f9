' Builds, for the UC1 user control, a lookup from each control's Name to a help string obtained
' from YSUtil_GetHelpForControl, which is given m_langStrings and a fixed numeric index chosen per
' control. LoadHelpText fills m_helpTexts in one pass, computing every entry eagerly, so the texts
' reflect whatever m_langStrings holds at the moment of the call. The dictionary is keyed by Name
' strings rather than control references. Several controls share one index and therefore get
' identical text.
Option Strict Off
Option Explicit On

Imports ElnetoInterfaceEngine
Imports ElnetoRegistration
Imports ElnetoShared.CYSUtil

Partial Public Class UC1
	Inherits System.Windows.Forms.UserControl
#Region "Help texts."

	''' <summary>
	''' Recreates m_helpTexts from scratch and adds one entry per listed control, so it can be
	''' called again after m_langStrings changes to refresh every entry.
	''' </summary>
	Private Sub LoadHelpText()
		' A fresh Dictionary replaces any previous one; reusing the old instance would make each
		' repeated Add hit an existing key and throw ArgumentException.
		m_helpTexts = New Dictionary(Of String, String)
		' Keys are control Name strings, so every control listed must have a distinct Name; if two
		' shared a Name, the second Add would throw ArgumentException and abort the load partway,
		' leaving the remaining controls without entries.
		m_helpTexts.Add(frmWhereToScan1.Name, YSUtil_GetHelpForControl(m_langStrings, 0))  'Where To Scan
		m_helpTexts.Add(lstFolderName1.Name, YSUtil_GetHelpForControl(m_langStrings, 2)) 'Scan in subfolders
		m_helpTexts.Add(cmdChooseFolder1.Name, YSUtil_GetHelpForControl(m_langStrings, 3))  'Choose Folders.
		m_helpTexts.Add(cmdChooseMulti1.Name, YSUtil_GetHelpForControl(m_langStrings, 5)) 'Choose Multi-Folders.
		m_helpTexts.Add(frmDataToCompare1.Name, YSUtil_GetHelpForControl(m_langStrings, 7)) 'Which data to compare?
		m_helpTexts.Add(chkBody.Name, YSUtil_GetHelpForControl(m_langStrings, 9)) 'Body
		m_helpTexts.Add(chkSenderName.Name, YSUtil_GetHelpForControl(m_langStrings, 11)) 'Sender name
		m_helpTexts.Add(chkSentTime.Name, YSUtil_GetHelpForControl(m_langStrings, 13)) 'Sent time
		m_helpTexts.Add(chkSubject.Name, YSUtil_GetHelpForControl(m_langStrings, 15)) 'Subject
		m_helpTexts.Add(chkAttachmentsCount.Name, YSUtil_GetHelpForControl(m_langStrings, 17)) 'Number of Attachments
		m_helpTexts.Add(chkImportance.Name, YSUtil_GetHelpForControl(m_langStrings, 19)) 'Importance.
		m_helpTexts.Add(chkReceivedTime.Name, YSUtil_GetHelpForControl(m_langStrings, 21)) 'ReceivedTime.
		m_helpTexts.Add(chkRecipientsName.Name, YSUtil_GetHelpForControl(m_langStrings, 23)) 'Recipients
		m_helpTexts.Add(chkFirstName.Name, YSUtil_GetHelpForControl(m_langStrings, 25)) 'First Name
		m_helpTexts.Add(chkCompanyName.Name, YSUtil_GetHelpForControl(m_langStrings, 27)) 'Company Name
		m_helpTexts.Add(chkHomeAddress.Name, YSUtil_GetHelpForControl(m_langStrings, 29)) 'Home Address
		m_helpTexts.Add(chkBusinessAddress.Name, YSUtil_GetHelpForControl(m_langStrings, 31)) 'Business Address
		m_helpTexts.Add(chkBusinessTelephone.Name, YSUtil_GetHelpForControl(m_langStrings, 33)) 'Business Telephone
		m_helpTexts.Add(chkNotesArea.Name, YSUtil_GetHelpForControl(m_langStrings, 35)) 'Notes Area
		m_helpTexts.Add(chkBusinessFax.Name, YSUtil_GetHelpForControl(m_langStrings, 37)) 'Business Fax
		m_helpTexts.Add(chkEmailAddress.Name, YSUtil_GetHelpForControl(m_langStrings, 39)) 'Primary Email Address
		m_helpTexts.Add(chkHomePhone.Name, YSUtil_GetHelpForControl(m_langStrings, 41)) 'Home Phone Number
		m_helpTexts.Add(chkMobilePhone.Name, YSUtil_GetHelpForControl(m_langStrings, 43)) 'Mobile Phone Number
		' From here the entries carry no trailing label, and the index keeps rising by two per
		' control, 45 through 63.
		m_helpTexts.Add(chkLastName.Name, YSUtil_GetHelpForControl(m_langStrings, 45))
		m_helpTexts.Add(chkFileAs.Name, YSUtil_GetHelpForControl(m_langStrings, 47))
		m_helpTexts.Add(chkAppointmentSubject.Name, YSUtil_GetHelpForControl(m_langStrings, 49))
		m_helpTexts.Add(chkLocation.Name, YSUtil_GetHelpForControl(m_langStrings, 51))
		m_helpTexts.Add(chkStart.Name, YSUtil_GetHelpForControl(m_langStrings, 53))
		m_helpTexts.Add(chkEnd.Name, YSUtil_GetHelpForControl(m_langStrings, 55))
		m_helpTexts.Add(chkAppointmentBody.Name, YSUtil_GetHelpForControl(m_langStrings, 57))
		m_helpTexts.Add(chkRecurrenceState.Name, YSUtil_GetHelpForControl(m_langStrings, 59))
		m_helpTexts.Add(chkCategories.Name, YSUtil_GetHelpForControl(m_langStrings, 61))
		m_helpTexts.Add(chkRequiredAttendees.Name, YSUtil_GetHelpForControl(m_langStrings, 63))
		' The task, note, journal and post check boxes use consecutive indices instead, 132
		' through 156, one per control.
		m_helpTexts.Add(chkTaskSubject.Name, YSUtil_GetHelpForControl(m_langStrings, 132))
		m_helpTexts.Add(chkTaskDueDate.Name, YSUtil_GetHelpForControl(m_langStrings, 133))
		m_helpTexts.Add(chkTaskStartDate.Name, YSUtil_GetHelpForControl(m_langStrings, 134))
		m_helpTexts.Add(chkTaskStatus.Name, YSUtil_GetHelpForControl(m_langStrings, 135))
		m_helpTexts.Add(chkTaskImportance.Name, YSUtil_GetHelpForControl(m_langStrings, 136))
		m_helpTexts.Add(chkTaskPercentComplete.Name, YSUtil_GetHelpForControl(m_langStrings, 137))
		m_helpTexts.Add(chkTaskOwner.Name, YSUtil_GetHelpForControl(m_langStrings, 138))
		m_helpTexts.Add(chkTaskBody.Name, YSUtil_GetHelpForControl(m_langStrings, 139))
		m_helpTexts.Add(chkNoteSubject.Name, YSUtil_GetHelpForControl(m_langStrings, 140))
		m_helpTexts.Add(chkNoteColor.Name, YSUtil_GetHelpForControl(m_langStrings, 141))
		m_helpTexts.Add(chkNoteBody.Name, YSUtil_GetHelpForControl(m_langStrings, 142))
		m_helpTexts.Add(chkJournalSubject.Name, YSUtil_GetHelpForControl(m_langStrings, 143))
		m_helpTexts.Add(chkJournalBody.Name, YSUtil_GetHelpForControl(m_langStrings, 144))
		m_helpTexts.Add(chkJournalAttachmentsCount.Name, YSUtil_GetHelpForControl(m_langStrings, 145))
		m_helpTexts.Add(chkJournalCategories.Name, YSUtil_GetHelpForControl(m_langStrings, 146))
		m_helpTexts.Add(chkJournalStart.Name, YSUtil_GetHelpForControl(m_langStrings, 147))
		m_helpTexts.Add(chkJournalEnd.Name, YSUtil_GetHelpForControl(m_langStrings, 148))
		m_helpTexts.Add(chkJournalContactNames.Name, YSUtil_GetHelpForControl(m_langStrings, 149))
		m_helpTexts.Add(chkPostBody.Name, YSUtil_GetHelpForControl(m_langStrings, 150))
		m_helpTexts.Add(chkPostSenderName.Name, YSUtil_GetHelpForControl(m_langStrings, 151))
		m_helpTexts.Add(chkPostSentTime.Name, YSUtil_GetHelpForControl(m_langStrings, 152))
		m_helpTexts.Add(chkPostSubject.Name, YSUtil_GetHelpForControl(m_langStrings, 153))
		m_helpTexts.Add(chkPostAttachmentsCount.Name, YSUtil_GetHelpForControl(m_langStrings, 154))
		m_helpTexts.Add(chkPostImportance.Name, YSUtil_GetHelpForControl(m_langStrings, 155))
		m_helpTexts.Add(chkPostReceivedTime.Name, YSUtil_GetHelpForControl(m_langStrings, 156))
		' These three controls all pass index 199, so they receive the same help text; their Names
		' differ, so the keys do not collide.
		m_helpTexts.Add(lstAcrossFolderName.Name, YSUtil_GetHelpForControl(m_langStrings, 199))
		m_helpTexts.Add(cmdAcrossDuplicateFolders.Name, YSUtil_GetHelpForControl(m_langStrings, 199))
		m_helpTexts.Add(cmdAcrossMultiFolders.Name, YSUtil_GetHelpForControl(m_langStrings, 199))
		' Indices in this block are not ascending (80 comes before 65, 81 before 72), so a
		' control's index cannot be inferred from its position in the list; each must be read off
		' its own line.
		m_helpTexts.Add(frmHandlingDuplicates1.Name, YSUtil_GetHelpForControl(m_langStrings, 80)) 'What to do with duplicates?
		m_helpTexts.Add(cmdMoveTo1.Name, YSUtil_GetHelpForControl(m_langStrings, 65)) 'Move duplicates to this folder.
		m_helpTexts.Add(txtMoveTo1.Name, YSUtil_GetHelpForControl(m_langStrings, 67))
		m_helpTexts.Add(optMove1.Name, YSUtil_GetHelpForControl(m_langStrings, 68))
		m_helpTexts.Add(optDelete1.Name, YSUtil_GetHelpForControl(m_langStrings, 70)) 'Delete duplicates.
		m_helpTexts.Add(frmGoAndProgress1.Name, YSUtil_GetHelpForControl(m_langStrings, 81)) 'Ready to go.
		m_helpTexts.Add(cmdDelete1.Name, YSUtil_GetHelpForControl(m_langStrings, 72)) 'Run program and delete duplicate messages.
		m_helpTexts.Add(ProgressBar1.Name, YSUtil_GetHelpForControl(m_langStrings, 74))
		m_helpTexts.Add(lblFolderName1.Name, YSUtil_GetHelpForControl(m_langStrings, 75))
		' The label and its text box both use index 77, so the same help appears whichever of the
		' two is looked up.
		m_helpTexts.Add(lblMaxDuplicates.Name, YSUtil_GetHelpForControl(m_langStrings, 77))
		m_helpTexts.Add(txtMaxDuplicatesEx.Name, YSUtil_GetHelpForControl(m_langStrings, 77))
		' Likewise, two labels and a text box share index 200.
		m_helpTexts.Add(lblCompareWithinSeconds1.Name, YSUtil_GetHelpForControl(m_langStrings, 200))
		m_helpTexts.Add(lblCompareWithinSeconds2.Name, YSUtil_GetHelpForControl(m_langStrings, 200))
		' Last entry; a control not listed here has no key, so reading m_helpTexts through the
		' Dictionary indexer with its Name throws KeyNotFoundException, while TryGetValue returns
		' False.
		m_helpTexts.Add(txtCompareWithinSeconds.Name, YSUtil_GetHelpForControl(m_langStrings, 200))
	End Sub

#End Region

End Class
