' Restores the duplicate-elimination settings for eight item categories (email, contacts,
' appointments, tasks, notes, journals, posts and a cross-folder "across" mode) from the Visual
' Basic application settings store through GetSetting, with every value filed under the title
' returned by CYSUtil.YSUtil_GetAppTitle. Each category follows the same path: rebuild its folder
' dictionary in m_duplicatesFolderList and fill the matching list control, rebuild its
' single-entry move-to collection in m_moveToFolderList and text box, pick the delete or move
' radio button, then copy each comparison flag into m_options and its check box. The across
' category also loads a second folder set into m_duplicatesAcrossFolderList. These shared fields
' are replaced rather than merged, so any code that reads them afterwards sees only what this call
' loaded. After all categories are read, the first visible tab page is selected; a runtime error
' anywhere jumps to one handler that reports it and stops loading.
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports System.Collections.ObjectModel
Imports ElnetoShared
Imports ElnetoRegistration
Imports ElnetoInterfaceEngine
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1List

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads the categories in a fixed order: email, contacts, appointments, tasks, notes,
    ''' journals, posts, across. Calling it again reloads everything from storage, because each
    ''' collection is recreated and each list is cleared before it is filled, so nothing accumulates
    ''' across calls.
    ''' </summary>
    Public Sub LoadValues()
        ' Unstructured error handling: an exception anywhere below, including a failed conversion
        ' of a stored string to Integer or Boolean, transfers control to ErrorHandler, and nothing
        ' resumes after it.
        On Error GoTo ErrorHandler

        'Duplicates Email
        m_maxDuplicates = GetSetting(CYSUtil.YSUtil_GetAppTitle, "EliminateDuplicates", "MaxDuplicates", 1000)
        ' GetSetting returns a String ("1000" when no value is stored, taken from the Integer
        ' default), and the text box shows the field just assigned. These two values live under
        ' section "EliminateDuplicates", not under the per-category "DuplicateEmailEliminator"
        ' section used below.
        txtMaxDuplicatesEx.Text = m_maxDuplicates
        ' When the key is absent the time window is 0. Like the duplicate limit, it is held both
        ' in a field and in its text box.
        m_compareWithinSeconds = GetSetting(CYSUtil.YSUtil_GetAppTitle, "EliminateDuplicates", "CompareWithinSeconds", 0)
        ' The text box is filled from the field rather than from storage directly, so the two
        ' start out equal.
        txtCompareWithinSeconds.Text = m_compareWithinSeconds

        ' A new dictionary replaces the one from any previous call. Keys are EntryId & ":" &
        ' StoreId, so EntryId "A1" with StoreId "S9" gives key "A1:S9". The display name is not
        ' part of the key, so two folders with the same name but different ids are both kept.
        m_duplicatesFolderList(m_emailIndex) = New Dictionary(Of String, CFolder)

        ' The list is set to one headerless column stretched to the full width.
        lstFolderName1.ColumnHeaders = False
        lstFolderName1.ExtendRightColumn = True
        ' Emptied before filling so that a repeated load does not append every name a second time.
        lstFolderName1.ClearItems()

        ' The count is stored as text and converted to Integer on assignment. When the key is
        ' absent, the default "0" makes the loop run zero times (0 To -1), leaving the dictionary
        ' and the list empty. A non-numeric stored value raises a conversion error and goes to the
        ' handler.
        Dim lFolderCount As Integer = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "FolderCount", "0")
        Dim oCFolder As CFolder
        Dim x As Integer
        ' Entries use a zero-based suffix. With FolderCount 2, the loop reads FolderName0,
        ' FolderEntryId0 and FolderStoreId0, then the same three keys ending in 1. A missing key
        ' comes back as "".
        For x = 0 To lFolderCount - 1
            oCFolder = New CFolder
            oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "FolderName" & x, "")
            oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "FolderEntryId" & x, "")
            oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "FolderStoreId" & x, "")
            ' Dictionary.Add raises an exception if the key already exists. For example, two
            ' entries whose EntryId and StoreId are both absent both map to ":". The handler then
            ' ends the whole load, so later entries and later categories are not read.
            m_duplicatesFolderList(m_emailIndex).Add(oCFolder.EntryId & ":" & oCFolder.StoreId, oCFolder)
            ' The list receives only the display name. The dictionary key is not stored with the
            ' list row.
            lstFolderName1.AddItem(oCFolder.Name)
            ' Clearing the local variable does not affect the folder object, which stays
            ' referenced by the dictionary.
            oCFolder = Nothing
        Next

        ' The move-to target comes from three keys without an index suffix. When none of them is
        ' stored, all three fields are "".
        oCFolder = New CFolder
        oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "MoveToFolderName", "")
        oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "MoveToFolderEntryId", "")
        oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "MoveToFolderStoreId", "")
        ' The collection is recreated and given exactly one folder, even when that folder is all
        ' empty strings, so after this point the email slot never holds an empty collection.
        m_moveToFolderList(m_emailIndex) = New Collection(Of CFolder)
        m_moveToFolderList(m_emailIndex).Add(oCFolder)
        oCFolder = Nothing
        ' Reads MoveToFolderName a second time with the same default, so the box matches the Name
        ' just placed in the collection unless storage changes between the two reads.
        txtMoveTo1.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "MoveToFolderName", "")

        Dim duplicatesDelete As Boolean
        ' The stored string is converted to Boolean on assignment. The default "True" selects
        ' delete mode when nothing is stored, and "False" selects move mode. Text that is neither
        ' raises an error.
        duplicatesDelete = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "DuplicatesDelete", "True")
        ' Email sets both radio buttons explicitly, so the result does not depend on how the
        ' buttons are grouped on the form.
        If duplicatesDelete = True Then
            optDelete1.Checked = True
            optMove1.Checked = False
        Else
            optDelete1.Checked = False
            optMove1.Checked = True
        End If

        ' Each comparison option follows one pattern: the raw stored string goes into m_options at
        ' (category index, option index), and Translate turns it into the check box state. The
        ' field and the check box therefore start from the same stored value.
        Dim lOption As String

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeSubject", "True")
        ' m_options keeps the string as read ("True" by default), not the translated CheckState
        ' value.
        m_options(m_emailIndex, m_emailOption_subject) = lOption
        chkSubject.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeBody", "True")
        m_options(m_emailIndex, m_emailOption_body) = lOption
        chkBody.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeAttachmentsCount", "True")
        m_options(m_emailIndex, m_emailOption_attachments) = lOption
        chkAttachmentsCount.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeSenderName", "True")
        m_options(m_emailIndex, m_emailOption_senderName) = lOption
        chkSenderName.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeImportance", "True")
        m_options(m_emailIndex, m_emailOption_importance) = lOption
        chkImportance.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeSentTime", "True")
        m_options(m_emailIndex, m_emailOption_sentTime) = lOption
        chkSentTime.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeReceivedTime", "True")
        m_options(m_emailIndex, m_emailOption_receivedTime) = lOption
        chkReceivedTime.CheckState = Translate(lOption)

        ' Recipient names default to "False", the only email option that is off when no value is
        ' stored.
        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeRecipientsName", "False")
        m_options(m_emailIndex, m_emailOption_recipientsName) = lOption
        chkRecipientsName.CheckState = Translate(lOption)

        '********************************************************************************
        'Duplicates Contacts
        m_duplicatesFolderList(m_contactsIndex) = New Dictionary(Of String, CFolder)

        ' Contacts repeat the email steps under section "DuplicateContactsEliminator". They write
        ' to the m_contactsIndex slot of each shared collection and use the controls numbered 2.
        lstFolderName2.ColumnHeaders = False
        lstFolderName2.ExtendRightColumn = True
        lstFolderName2.ClearItems()

        ' The count variable is reused; the email count is overwritten before this loop starts.
        lFolderCount = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "FolderCount", "0")
        For x = 0 To lFolderCount - 1
            oCFolder = New CFolder
            oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "FolderName" & x, "")
            oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "FolderEntryId" & x, "")
            oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "FolderStoreId" & x, "")
            ' Same key scheme and the same duplicate-key behaviour as the email loop, applied to
            ' the contacts dictionary.
            m_duplicatesFolderList(m_contactsIndex).Add(oCFolder.EntryId & ":" & oCFolder.StoreId, oCFolder)
            lstFolderName2.AddItem(oCFolder.Name)
            oCFolder = Nothing
        Next

        oCFolder = New CFolder
        oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "MoveToFolderName", "")
        oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "MoveToFolderEntryId", "")
        oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "MoveToFolderStoreId", "")
        ' Like email, the contacts slot ends up with exactly one move-to folder, whether or not
        ' any of its keys are stored.
        m_moveToFolderList(m_contactsIndex) = New Collection(Of CFolder)
        m_moveToFolderList(m_contactsIndex).Add(oCFolder)
        oCFolder = Nothing
        txtMoveTo2.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "MoveToFolderName", "")

        duplicatesDelete = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "DuplicatesDelete", "True")
        ' Only the chosen button is set here. The other one becomes unchecked only through
        ' WinForms radio grouping, which requires both buttons to share a container with AutoCheck
        ' on.
        If duplicatesDelete = True Then
            optDelete2.Checked = True
        Else
            optMove2.Checked = True
        End If

        ' Contact options from first name through business fax default to "True".
        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeFirstName", "True")
        m_options(m_contactsIndex, m_contactOption_firstName) = lOption
        chkFirstName.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeLastName", "True")
        m_options(m_contactsIndex, m_contactOption_lastName) = lOption
        chkLastName.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeCompanyName", "True")
        m_options(m_contactsIndex, m_contactOption_companyName) = lOption
        chkCompanyName.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeBusinessAddress", "True")
        m_options(m_contactsIndex, m_contactOption_businessAddr) = lOption
        chkBusinessAddress.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeHomeAddress", "True")
        m_options(m_contactsIndex, m_contactOption_homeAddr) = lOption
        chkHomeAddress.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeBusinessTelephone", "True")
        m_options(m_contactsIndex, m_contactOption_businessPhone) = lOption
        chkBusinessTelephone.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeBusinessFax", "True")
        m_options(m_contactsIndex, m_contactOption_businessFax) = lOption
        chkBusinessFax.CheckState = Translate(lOption)

        ' Notes area, email address, home phone, mobile phone and file-as default to "False", so
        ' with no stored settings these five fields are left out of contact comparison.
        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeNotesArea", "False")
        m_options(m_contactsIndex, m_contactOption_notesArea) = lOption
        chkNotesArea.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeEmailAddress", "False")
        m_options(m_contactsIndex, m_contactOption_email) = lOption
        chkEmailAddress.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeHomePhone", "False")
        m_options(m_contactsIndex, m_contactOption_homePhone) = lOption
        chkHomePhone.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeMobilePhone", "False")
        m_options(m_contactsIndex, m_contactOption_mobilePhone) = lOption
        chkMobilePhone.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeFileAs", "False")
        m_options(m_contactsIndex, m_contactOption_fileAs) = lOption
        chkFileAs.CheckState = Translate(lOption)

        '********************************************************************************
        'Duplicates Appointment
        m_duplicatesFolderList(m_appointmentsIndex) = New Dictionary(Of String, CFolder)

        ' Appointments use section "DuplicateAppointmentsEliminator", slot m_appointmentsIndex and
        ' the controls numbered 3.
        lstFolderName3.ColumnHeaders = False
        lstFolderName3.ExtendRightColumn = True
        lstFolderName3.ClearItems()

        ' Same count rule: an absent key gives zero folders, and non-numeric text goes to the
        ' handler.
        lFolderCount = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "FolderCount", "0")
        For x = 0 To lFolderCount - 1
            oCFolder = New CFolder
            oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "FolderName" & x, "")
            oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "FolderEntryId" & x, "")
            oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "FolderStoreId" & x, "")
            m_duplicatesFolderList(m_appointmentsIndex).Add(oCFolder.EntryId & ":" & oCFolder.StoreId, oCFolder)
            lstFolderName3.AddItem(oCFolder.Name)
            oCFolder = Nothing
        Next

        oCFolder = New CFolder
        oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "MoveToFolderName", "")
        oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "MoveToFolderEntryId", "")
        oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "MoveToFolderStoreId", "")
        m_moveToFolderList(m_appointmentsIndex) = New Collection(Of CFolder)
        m_moveToFolderList(m_appointmentsIndex).Add(oCFolder)
        oCFolder = Nothing
        txtMoveTo3.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "MoveToFolderName", "")

        duplicatesDelete = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "DuplicatesDelete", "True")
        ' Same one-sided radio selection as contacts.
        If duplicatesDelete = True Then
            optDelete3.Checked = True
        Else
            optMove3.Checked = True
        End If

        ' All eight appointment options default to "True".
        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeSubject", "True")
        ' The setting is read again for m_options instead of reusing lOption. Both reads use the
        ' same key and default, so the field and the check box agree as long as storage does not
        ' change between them.
        m_options(m_appointmentsIndex, m_apptOption_subject) = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeSubject", "True")
        chkAppointmentSubject.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeLocation", "True")
        m_options(m_appointmentsIndex, m_apptOption_location) = lOption
        chkLocation.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeStart", "True")
        m_options(m_appointmentsIndex, m_apptOption_start) = lOption
        chkStart.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeEnd", "True")
        m_options(m_appointmentsIndex, m_apptOption_end) = lOption
        chkEnd.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeBody", "True")
        m_options(m_appointmentsIndex, m_apptOption_body) = lOption
        chkAppointmentBody.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeCategories", "True")
        m_options(m_appointmentsIndex, m_apptOption_categories) = lOption
        chkCategories.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeRecurrenceState", "True")
        m_options(m_appointmentsIndex, m_apptOption_recurrenceState) = lOption
        chkRecurrenceState.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeRequiredAttendees", "True")
        m_options(m_appointmentsIndex, m_apptOption_requiredAttendees) = lOption
        chkRequiredAttendees.CheckState = Translate(lOption)

        '********************************************************************************
        'Duplicates Tasks
        m_duplicatesFolderList(m_tasksIndex) = New Dictionary(Of String, CFolder)

        ' Tasks use section "DuplicateEliminatorTasks", whose word order differs from the email,
        ' contacts and appointments sections. A section name must match exactly the one the values
        ' were saved under, or every value here falls back to its default.
        lstFolderName4.ColumnHeaders = False
        lstFolderName4.ExtendRightColumn = True
        lstFolderName4.ClearItems()

        ' With the count absent, the tasks list stays empty, but the move-to folder and options
        ' below are still loaded.
        lFolderCount = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "FolderCount", "0")
        For x = 0 To lFolderCount - 1
            oCFolder = New CFolder
            oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "FolderName" & x, "")
            oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "FolderEntryId" & x, "")
            oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "FolderStoreId" & x, "")
            m_duplicatesFolderList(m_tasksIndex).Add(oCFolder.EntryId & ":" & oCFolder.StoreId, oCFolder)
            lstFolderName4.AddItem(oCFolder.Name)
            oCFolder = Nothing
        Next

        oCFolder = New CFolder
        oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "MoveToFolderName", "")
        oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "MoveToFolderEntryId", "")
        oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "MoveToFolderStoreId", "")
        m_moveToFolderList(m_tasksIndex) = New Collection(Of CFolder)
        m_moveToFolderList(m_tasksIndex).Add(oCFolder)
        oCFolder = Nothing
        txtMoveTo4.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "MoveToFolderName", "")

        duplicatesDelete = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "DuplicatesDelete", "True")
        If duplicatesDelete = True Then
            optDelete4.Checked = True
        Else
            optMove4.Checked = True
        End If

        ' All eight task options default to "True".
        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeSubject", "True")
        ' A second read of the same key, as with the appointment subject; the same agreement
        ' condition applies.
        m_options(m_tasksIndex, m_taskOption_subject) = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeSubject", "True")
        chkTaskSubject.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeDueDate", "True")
        m_options(m_tasksIndex, m_taskOption_dueDate) = lOption
        chkTaskDueDate.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeStartDate", "True")
        m_options(m_tasksIndex, m_taskOption_startDate) = lOption
        chkTaskStartDate.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeStatus", "True")
        m_options(m_tasksIndex, m_taskOption_status) = lOption
        chkTaskStatus.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeImportance", "True")
        m_options(m_tasksIndex, m_taskOption_importance) = lOption
        chkTaskImportance.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludePercentComplete", "True")
        m_options(m_tasksIndex, m_taskOption_percentComplete) = lOption
        chkTaskPercentComplete.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeOwner", "True")
        m_options(m_tasksIndex, m_taskOption_owner) = lOption
        chkTaskOwner.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeBody", "True")
        m_options(m_tasksIndex, m_taskOption_body) = lOption
        chkTaskBody.CheckState = Translate(lOption)


        '********************************************************************************
        'Duplicates Notes
        m_duplicatesFolderList(m_notesIndex) = New Dictionary(Of String, CFolder)

        ' Notes use section "DuplicateEliminatorNotes", slot m_notesIndex and the controls
        ' numbered 5.
        lstFolderName5.ColumnHeaders = False
        lstFolderName5.ExtendRightColumn = True
        lstFolderName5.ClearItems()

        lFolderCount = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "FolderCount", "0")
        For x = 0 To lFolderCount - 1
            oCFolder = New CFolder
            oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "FolderName" & x, "")
            oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "FolderEntryId" & x, "")
            oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "FolderStoreId" & x, "")
            m_duplicatesFolderList(m_notesIndex).Add(oCFolder.EntryId & ":" & oCFolder.StoreId, oCFolder)
            lstFolderName5.AddItem(oCFolder.Name)
            oCFolder = Nothing
        Next

        oCFolder = New CFolder
        oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "MoveToFolderName", "")
        oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "MoveToFolderEntryId", "")
        oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "MoveToFolderStoreId", "")
        m_moveToFolderList(m_notesIndex) = New Collection(Of CFolder)
        m_moveToFolderList(m_notesIndex).Add(oCFolder)
        oCFolder = Nothing
        txtMoveTo5.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "MoveToFolderName", "")

        duplicatesDelete = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "DuplicatesDelete", "True")
        ' Same one-sided radio selection as contacts.
        If duplicatesDelete = True Then
            optDelete5.Checked = True
        Else
            optMove5.Checked = True
        End If

        ' Only three note options are kept (subject, color, body), and all default to "True".
        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "IncludeSubject", "True")
        ' A second read of the same key, as with the appointment and task subjects.
        m_options(m_notesIndex, m_noteOption_subject) = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "IncludeSubject", "True")
        chkNoteSubject.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "IncludeColor", "True")
        m_options(m_notesIndex, m_noteOption_color) = lOption
        chkNoteColor.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "IncludeBody", "True")
        m_options(m_notesIndex, m_noteOption_body) = lOption
        chkNoteBody.CheckState = Translate(lOption)

        '********************************************************************************
        'Duplicate Journals
        m_duplicatesFolderList(m_journalsIndex) = New Dictionary(Of String, CFolder)

        ' Journals use section "DuplicateEliminatorJournals" and the controls numbered 6.
        lstFolderName6.ColumnHeaders = False
        lstFolderName6.ExtendRightColumn = True
        lstFolderName6.ClearItems()

        lFolderCount = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "FolderCount", "0")
        For x = 0 To lFolderCount - 1
            oCFolder = New CFolder
            oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "FolderName" & x, "")
            oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "FolderEntryId" & x, "")
            oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "FolderStoreId" & x, "")
            m_duplicatesFolderList(m_journalsIndex).Add(oCFolder.EntryId & ":" & oCFolder.StoreId, oCFolder)
            lstFolderName6.AddItem(oCFolder.Name)
            oCFolder = Nothing
        Next

        oCFolder = New CFolder
        oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "MoveToFolderName", "")
        oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "MoveToFolderEntryId", "")
        oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "MoveToFolderStoreId", "")
        m_moveToFolderList(m_journalsIndex) = New Collection(Of CFolder)
        m_moveToFolderList(m_journalsIndex).Add(oCFolder)
        oCFolder = Nothing
        txtMoveTo6.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "MoveToFolderName", "")

        duplicatesDelete = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "DuplicatesDelete", "True")
        If duplicatesDelete = True Then
            optDelete6.Checked = True
        Else
            optMove6.Checked = True
        End If

        ' All seven journal options default to "True", including contact names.
        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeSubject", "True")
        ' A second read of the same key; m_options and the check box match unless storage changes
        ' in between.
        m_options(m_journalsIndex, m_journalOption_subject) = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeSubject", "True")
        chkJournalSubject.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeBody", "True")
        m_options(m_journalsIndex, m_journalOption_body) = lOption
        chkJournalBody.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeAttachmentsCount", "True")
        m_options(m_journalsIndex, m_journalOption_attachmentsCount) = lOption
        chkJournalAttachmentsCount.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeCategories", "True")
        m_options(m_journalsIndex, m_journalOption_categories) = lOption
        chkJournalCategories.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeStart", "True")
        m_options(m_journalsIndex, m_journalOption_start) = lOption
        chkJournalStart.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeEnd", "True")
        m_options(m_journalsIndex, m_journalOption_end) = lOption
        chkJournalEnd.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeContactNames", "True")
        m_options(m_journalsIndex, m_journalOption_contactNames) = lOption
        chkJournalContactNames.CheckState = Translate(lOption)

        '********************************************************************************
        'Duplicates Posts
        m_duplicatesFolderList(m_postsIndex) = New Dictionary(Of String, CFolder)

        ' Posts use section "DuplicateEliminatorPosts" and the controls numbered 7.
        lstFolderName7.ColumnHeaders = False
        lstFolderName7.ExtendRightColumn = True
        lstFolderName7.ClearItems()

        lFolderCount = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "FolderCount", "0")
        For x = 0 To lFolderCount - 1
            oCFolder = New CFolder
            oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "FolderName" & x, "")
            oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "FolderEntryId" & x, "")
            oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "FolderStoreId" & x, "")
            m_duplicatesFolderList(m_postsIndex).Add(oCFolder.EntryId & ":" & oCFolder.StoreId, oCFolder)
            lstFolderName7.AddItem(oCFolder.Name)
            oCFolder = Nothing
        Next

        oCFolder = New CFolder
        oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "MoveToFolderName", "")
        oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "MoveToFolderEntryId", "")
        oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "MoveToFolderStoreId", "")
        m_moveToFolderList(m_postsIndex) = New Collection(Of CFolder)
        m_moveToFolderList(m_postsIndex).Add(oCFolder)
        oCFolder = Nothing
        txtMoveTo7.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "MoveToFolderName", "")

        duplicatesDelete = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "DuplicatesDelete", "True")
        If duplicatesDelete = True Then
            ' Like email, posts set both radio buttons explicitly.
            optDelete7.Checked = True
            optMove7.Checked = False
        Else
            optDelete7.Checked = False
            optMove7.Checked = True
        End If

        ' The seven post options match the email list except for recipient names, and all default
        ' to "True".
        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeSubject", "True")
        m_options(m_postsIndex, m_postOption_subject) = lOption
        chkPostSubject.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeBody", "True")
        m_options(m_postsIndex, m_postOption_body) = lOption
        chkPostBody.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeAttachmentsCount", "True")
        m_options(m_postsIndex, m_postOption_attachmentsCount) = lOption
        chkPostAttachmentsCount.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeSenderName", "True")
        m_options(m_postsIndex, m_postOption_senderName) = lOption
        chkPostSenderName.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeImportance", "True")
        m_options(m_postsIndex, m_postOption_importance) = lOption
        chkPostImportance.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeSentTime", "True")
        m_options(m_postsIndex, m_postOption_sentTime) = lOption
        chkPostSentTime.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeReceivedTime", "True")
        m_options(m_postsIndex, m_postOption_receivedTime) = lOption
        chkPostReceivedTime.CheckState = Translate(lOption)

        '********************************************************************************
        'Duplicates Across

        m_duplicatesFolderList(m_acrossIndex) = New Dictionary(Of String, CFolder)

        ' The across category has two folder lists. This first one fills
        ' m_duplicatesFolderList(m_acrossIndex) from FolderCount and the FolderName keys and is
        ' shown in lstFolderName8.
        lstFolderName8.ColumnHeaders = False
        lstFolderName8.ExtendRightColumn = True
        lstFolderName8.ClearItems()

        ' Read from section "DuplicateEliminatorAcross", which also holds the second folder set
        ' under different key names.
        lFolderCount = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "FolderCount", "0")
        For x = 0 To lFolderCount - 1
            oCFolder = New CFolder
            oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "FolderName" & x, "")
            oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "FolderEntryId" & x, "")
            oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "FolderStoreId" & x, "")
            m_duplicatesFolderList(m_acrossIndex).Add(oCFolder.EntryId & ":" & oCFolder.StoreId, oCFolder)
            lstFolderName8.AddItem(oCFolder.Name)
            oCFolder = Nothing
        Next

        ' The second across folder set is a separate dictionary outside the indexed collections,
        ' recreated on every call.
        m_duplicatesAcrossFolderList = New Dictionary(Of String, CFolder)

        lstAcrossFolderName.ColumnHeaders = False
        lstAcrossFolderName.ExtendRightColumn = True
        lstAcrossFolderName.ClearItems()

        Dim lAcrossFolderCount As Integer
        ' Every key in this set carries the "Across" prefix (AcrossFolderCount, AcrossFolderName0,
        ' and so on) in the same section, so the two across sets do not overwrite each other in
        ' storage. An absent count again means zero entries.
        lAcrossFolderCount = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "AcrossFolderCount", "0")
        For x = 0 To lAcrossFolderCount - 1
            oCFolder = New CFolder
            oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "AcrossFolderName" & x, "")
            oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "AcrossFolderEntryId" & x, "")
            oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "AcrossFolderStoreId" & x, "")
            ' A key repeated within this set raises the same Add error. The same folder may still
            ' appear in both across sets, because they are separate dictionaries.
            m_duplicatesAcrossFolderList.Add(oCFolder.EntryId & ":" & oCFolder.StoreId, oCFolder)
            lstAcrossFolderName.AddItem(oCFolder.Name)
            oCFolder = Nothing
        Next

        oCFolder = New CFolder
        oCFolder.Name = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "MoveToFolderName", "")
        oCFolder.EntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "MoveToFolderEntryId", "")
        oCFolder.StoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "MoveToFolderStoreId", "")
        ' The across category has a single move-to target, kept in the indexed collection rather
        ' than with the second folder set.
        m_moveToFolderList(m_acrossIndex) = New Collection(Of CFolder)
        m_moveToFolderList(m_acrossIndex).Add(oCFolder)
        oCFolder = Nothing
        txtMoveTo8.Text = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "MoveToFolderName", "")

        duplicatesDelete = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "DuplicatesDelete", "True")
        ' Both radio buttons are set explicitly, as for email and posts.
        If duplicatesDelete = True Then
            optDelete8.Checked = True
            optMove8.Checked = False
        Else
            optDelete8.Checked = False
            optMove8.Checked = True
        End If

        ' Across options mirror the email options and their defaults, so with nothing stored all
        ' are on except recipient names.
        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeSubject", "True")
        m_options(m_acrossIndex, m_acrossOption_subject) = lOption
        chkAcrossSubject.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeBody", "True")
        m_options(m_acrossIndex, m_acrossOption_body) = lOption
        chkAcrossBody.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeAttachmentsCount", "True")
        m_options(m_acrossIndex, m_acrossOption_attachmentsCount) = lOption
        chkAcrossAttachmentsCount.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeSenderName", "True")
        m_options(m_acrossIndex, m_acrossOption_senderName) = lOption
        chkAcrossSenderName.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeImportance", "True")
        m_options(m_acrossIndex, m_acrossOption_importance) = lOption
        chkAcrossImportance.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeSentTime", "True")
        m_options(m_acrossIndex, m_acrossOption_sentTime) = lOption
        chkAcrossSentTime.CheckState = Translate(lOption)

        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeReceivedTime", "True")
        m_options(m_acrossIndex, m_acrossOption_receivedTime) = lOption
        chkAcrossReceivedTime.CheckState = Translate(lOption)

        ' Recipient names default to "False" here too.
        lOption = GetSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeRecipientsName", "False")
        m_options(m_acrossIndex, m_acrossOption_recipientsName) = lOption
        chkAcrossRecipientsName.CheckState = Translate(lOption)

        Dim iTab As Int16
        ' The same numbers serve as category indexes and as tab page indexes. Pages are checked
        ' from m_emailIndex upward, and the first visible one is selected; for example, if the
        ' email page is hidden and the contacts page is visible, the contacts page is selected. If
        ' no page in the range is visible, the selection is left unchanged.
        For iTab = m_emailIndex To m_acrossIndex
            If vsIndexTab1.TabPages(iTab).Visible = True Then
                vsIndexTab1.SelectedIndex = iTab
                Exit For
            End If
        Next

        ' Keeps a successful load from falling through into the handler and showing an error
        ' message.
        Exit Sub
ErrorHandler:
        ' Shows Err.Description under the caption "EliminateDuplicates.LoadValues" and then ends
        ' the method. Fields and controls already set keep their new values, and those not yet
        ' reached keep whatever they held before the call.
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, _
        MsgBoxStyle.OkOnly, "EliminateDuplicates.LoadValues")

    End Sub


End Class
