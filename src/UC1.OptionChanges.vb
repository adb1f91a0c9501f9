#Region "Imports statements"

Option Strict Off
Option Explicit On

Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports ElnetoRegistration

#End Region

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl
    Implements IModulePropAPI

    ''' <summary>
    ''' Flags the page as modified and tells the host, unless a load is in progress.
    ''' RefreshErrorState runs in both cases, so error indicators stay current while values are
    ''' being loaded. The host is told only after SetHost has supplied one; before that only
    ''' m_isDirty changes.
    ''' </summary>
    Private Sub SetDirty()

        On Error GoTo ErrHandler

        ' Change events raised while UserControl_Show sets up the page pass through here. This
        ' guard keeps those events from marking the page modified or calling OnStatusChange.
        If Not m_initializing Then
            m_isDirty = True
            If m_host IsNot Nothing Then
                m_host.OnStatusChange()
            End If
        End If

        RefreshErrorState()
        Exit Sub
ErrHandler:
        ' Errors are reported to the user and not rethrown, so a failing host notification never
        ' aborts the change handler that called this.
        CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description,
            MsgBoxStyle.OkOnly, m_section & ".SetDirty")
    End Sub

    ''' <summary>
    ''' Every checkbox handler below follows one pattern. It stores "True" or "False" as text in
    ''' m_options(row, column), then calls SetDirty. Row 0 holds the message fields, row 1 contacts,
    ''' row 2 appointments, row 3 tasks, row 4 notes, row 5 journal, row 6 posts and row 7 the
    ''' across-folders fields. Columns start at 1. The value is stored even while loading, when
    ''' SetDirty leaves the modified flag alone.
    ''' </summary>
    Private Sub chkSubject_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSubject.CheckStateChanged
        ' With Option Strict Off, CheckState converts to Boolean. Unchecked (0) gives False, while
        ' both Checked (1) and Indeterminate (2) give True, so a three-state box in the middle
        ' state is stored as "True".
        If chkSubject.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_emailIndex, m_emailOption_subject) = "True"
        Else
            m_options(m_emailIndex, m_emailOption_subject) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkBody_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBody.CheckStateChanged
        If chkBody.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_emailIndex, m_emailOption_body) = "True"
        Else
            m_options(m_emailIndex, m_emailOption_body) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkAttachmentsCount_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAttachmentsCount.CheckStateChanged
        If chkAttachmentsCount.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_emailIndex, m_emailOption_attachments) = "True"
        Else
            m_options(m_emailIndex, m_emailOption_attachments) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkSenderName_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSenderName.CheckStateChanged
        If chkSenderName.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_emailIndex, m_emailOption_senderName) = "True"
        Else
            m_options(m_emailIndex, m_emailOption_senderName) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkImportance_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkImportance.CheckStateChanged
        If chkImportance.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_emailIndex, m_emailOption_importance) = "True"
        Else
            m_options(m_emailIndex, m_emailOption_importance) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkSentTime_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSentTime.CheckStateChanged
        If chkSentTime.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_emailIndex, m_emailOption_sentTime) = "True"
        Else
            m_options(m_emailIndex, m_emailOption_sentTime) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkReceivedTime_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReceivedTime.CheckStateChanged
        If chkReceivedTime.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_emailIndex, m_emailOption_receivedTime) = "True"
        Else
            m_options(m_emailIndex, m_emailOption_receivedTime) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkRecipientsName_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRecipientsName.CheckStateChanged
        If chkRecipientsName.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_emailIndex, m_emailOption_recipientsName) = "True"
        Else
            m_options(m_emailIndex, m_emailOption_recipientsName) = "False"
        End If

        SetDirty()
    End Sub

    ''' <summary>
    ''' Row 1 holds the contact fields, columns 1 to 12.
    ''' </summary>
    Private Sub chkFirstName_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFirstName.CheckStateChanged
        If chkFirstName.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_firstName) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_firstName) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkCompanyName_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCompanyName.CheckStateChanged
        If chkCompanyName.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_companyName) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_companyName) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkBusinessAddress_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBusinessAddress.CheckStateChanged
        If chkBusinessAddress.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_businessAddr) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_businessAddr) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkHomeAddress_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHomeAddress.CheckStateChanged
        If chkHomeAddress.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_homeAddr) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_homeAddr) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkBusinessTelephone_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBusinessTelephone.CheckStateChanged
        If chkBusinessTelephone.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_businessPhone) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_businessPhone) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkBusinessFax_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBusinessFax.CheckStateChanged
        If chkBusinessFax.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_businessFax) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_businessFax) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkNotesArea_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNotesArea.CheckStateChanged
        If chkNotesArea.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_notesArea) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_notesArea) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkEmailAddress_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEmailAddress.CheckStateChanged
        If chkEmailAddress.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_email) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_email) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkHomePhone_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHomePhone.CheckStateChanged
        If chkHomePhone.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_homePhone) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_homePhone) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkMobilePhone_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMobilePhone.CheckStateChanged
        If chkMobilePhone.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_mobilePhone) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_mobilePhone) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkLastName_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLastName.CheckStateChanged
        If chkLastName.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_lastName) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_lastName) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkFileAs_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFileAs.CheckStateChanged
        If chkFileAs.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_contactsIndex, m_contactOption_fileAs) = "True"
        Else
            m_options(m_contactsIndex, m_contactOption_fileAs) = "False"
        End If

        SetDirty()
    End Sub

    ''' <summary>
    ''' Row 2 holds the appointment fields, columns 1 to 8.
    ''' </summary>
    Private Sub chkAppointmentSubject_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAppointmentSubject.CheckStateChanged
        If chkAppointmentSubject.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_appointmentsIndex, m_apptOption_subject) = "True"
        Else
            m_options(m_appointmentsIndex, m_apptOption_subject) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkLocation_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLocation.CheckStateChanged
        If chkLocation.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_appointmentsIndex, m_apptOption_location) = "True"
        Else
            m_options(m_appointmentsIndex, m_apptOption_location) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkStart_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStart.CheckStateChanged
        If chkStart.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_appointmentsIndex, m_apptOption_start) = "True"
        Else
            m_options(m_appointmentsIndex, m_apptOption_start) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkEnd_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnd.CheckStateChanged
        If chkEnd.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_appointmentsIndex, m_apptOption_end) = "True"
        Else
            m_options(m_appointmentsIndex, m_apptOption_end) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkAppointmentBody_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAppointmentBody.CheckStateChanged
        If chkAppointmentBody.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_appointmentsIndex, m_apptOption_body) = "True"
        Else
            m_options(m_appointmentsIndex, m_apptOption_body) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkCategories_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCategories.CheckStateChanged
        If chkCategories.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_appointmentsIndex, m_apptOption_categories) = "True"
        Else
            m_options(m_appointmentsIndex, m_apptOption_categories) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkRecurrenceState_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRecurrenceState.CheckStateChanged
        If chkRecurrenceState.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_appointmentsIndex, m_apptOption_recurrenceState) = "True"
        Else
            m_options(m_appointmentsIndex, m_apptOption_recurrenceState) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkRequiredAttendees_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRequiredAttendees.CheckStateChanged
        If chkRequiredAttendees.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_appointmentsIndex, m_apptOption_requiredAttendees) = "True"
        Else
            m_options(m_appointmentsIndex, m_apptOption_requiredAttendees) = "False"
        End If

        SetDirty()
    End Sub

    ''' <summary>
    ''' Row 3 holds the task fields, columns 1 to 8.
    ''' </summary>
    Private Sub chkTaskSubject_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTaskSubject.CheckStateChanged
        If chkTaskSubject.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_tasksIndex, m_taskOption_subject) = "True"
        Else
            m_options(m_tasksIndex, m_taskOption_subject) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkTaskDueDate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTaskDueDate.CheckStateChanged
        If chkTaskDueDate.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_tasksIndex, m_taskOption_dueDate) = "True"
        Else
            m_options(m_tasksIndex, m_taskOption_dueDate) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkTaskStartDate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTaskStartDate.CheckStateChanged
        If chkTaskStartDate.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_tasksIndex, m_taskOption_startDate) = "True"
        Else
            m_options(m_tasksIndex, m_taskOption_startDate) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkTaskStatus_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTaskStatus.CheckStateChanged
        If chkTaskStatus.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_tasksIndex, m_taskOption_status) = "True"
        Else
            m_options(m_tasksIndex, m_taskOption_status) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkTaskImportance_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTaskImportance.CheckStateChanged
        If chkTaskImportance.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_tasksIndex, m_taskOption_importance) = "True"
        Else
            m_options(m_tasksIndex, m_taskOption_importance) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkTaskPercentComplete_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTaskPercentComplete.CheckStateChanged
        If chkTaskPercentComplete.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_tasksIndex, m_taskOption_percentComplete) = "True"
        Else
            m_options(m_tasksIndex, m_taskOption_percentComplete) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkTaskOwner_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTaskOwner.CheckStateChanged
        If chkTaskOwner.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_tasksIndex, m_taskOption_owner) = "True"
        Else
            m_options(m_tasksIndex, m_taskOption_owner) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkTaskBody_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTaskBody.CheckStateChanged
        If chkTaskBody.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_tasksIndex, m_taskOption_body) = "True"
        Else
            m_options(m_tasksIndex, m_taskOption_body) = "False"
        End If

        SetDirty()
    End Sub

    ''' <summary>
    ''' Row 4 holds the note fields. Subject is column 1, color column 2 and body column 3, so the
    ''' column order differs from the order of the handlers here.
    ''' </summary>
    Private Sub chkNoteSubject_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoteSubject.CheckStateChanged
        If chkNoteSubject.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_notesIndex, m_noteOption_subject) = "True"
        Else
            m_options(m_notesIndex, m_noteOption_subject) = "False"
        End If

        SetDirty()
    End Sub

    ''' <summary>
    ''' Body writes column 3, not 2. Column 2 belongs to chkNoteColor below.
    ''' </summary>
    Private Sub chkNoteBody_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoteBody.CheckStateChanged
        If chkNoteBody.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_notesIndex, m_noteOption_body) = "True"
        Else
            m_options(m_notesIndex, m_noteOption_body) = "False"
        End If

        SetDirty()
    End Sub


    ''' <summary>
    ''' Color writes column 2 of the note row.
    ''' </summary>
    Private Sub chkNoteColor_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNoteColor.CheckStateChanged
        If chkNoteColor.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_notesIndex, m_noteOption_color) = "True"
        Else
            m_options(m_notesIndex, m_noteOption_color) = "False"
        End If

        SetDirty()
    End Sub

    ''' <summary>
    ''' Row 5 holds the journal fields, columns 1 to 7.
    ''' </summary>
    Private Sub chkJournalSubject_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkJournalSubject.CheckStateChanged
        If chkJournalSubject.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_journalsIndex, m_journalOption_subject) = "True"
        Else
            m_options(m_journalsIndex, m_journalOption_subject) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkJournalBody_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkJournalBody.CheckStateChanged
        If chkJournalBody.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_journalsIndex, m_journalOption_body) = "True"
        Else
            m_options(m_journalsIndex, m_journalOption_body) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkJournalAttachmentsCount_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkJournalAttachmentsCount.CheckStateChanged
        If chkJournalAttachmentsCount.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_journalsIndex, m_journalOption_attachmentsCount) = "True"
        Else
            m_options(m_journalsIndex, m_journalOption_attachmentsCount) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkJournalCategories_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkJournalCategories.CheckStateChanged
        If chkJournalCategories.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_journalsIndex, m_journalOption_categories) = "True"
        Else
            m_options(m_journalsIndex, m_journalOption_categories) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkJournalStart_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkJournalStart.CheckStateChanged
        If chkJournalStart.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_journalsIndex, m_journalOption_start) = "True"
        Else
            m_options(m_journalsIndex, m_journalOption_start) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkJournalEnd_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkJournalEnd.CheckStateChanged
        If chkJournalEnd.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_journalsIndex, m_journalOption_end) = "True"
        Else
            m_options(m_journalsIndex, m_journalOption_end) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkJournalContactNames_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkJournalContactNames.CheckStateChanged
        If chkJournalContactNames.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_journalsIndex, m_journalOption_contactNames) = "True"
        Else
            m_options(m_journalsIndex, m_journalOption_contactNames) = "False"
        End If

        SetDirty()
    End Sub

    ''' <summary>
    ''' Row 6 holds the post fields, columns 1 to 7. It has no recipients column, unlike rows 0 and
    ''' 7.
    ''' </summary>
    Private Sub chkPostSubject_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPostSubject.CheckStateChanged
        If chkPostSubject.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_postsIndex, m_postOption_subject) = "True"
        Else
            m_options(m_postsIndex, m_postOption_subject) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkPostBody_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPostBody.CheckStateChanged
        If chkPostBody.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_postsIndex, m_postOption_body) = "True"
        Else
            m_options(m_postsIndex, m_postOption_body) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkPostAttachmentsCount_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPostAttachmentsCount.CheckStateChanged
        If chkPostAttachmentsCount.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_postsIndex, m_postOption_attachmentsCount) = "True"
        Else
            m_options(m_postsIndex, m_postOption_attachmentsCount) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkPostSenderName_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPostSenderName.CheckStateChanged
        If chkPostSenderName.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_postsIndex, m_postOption_senderName) = "True"
        Else
            m_options(m_postsIndex, m_postOption_senderName) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkPostImportance_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPostImportance.CheckStateChanged
        If chkPostImportance.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_postsIndex, m_postOption_importance) = "True"
        Else
            m_options(m_postsIndex, m_postOption_importance) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkPostSentTime_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPostSentTime.CheckStateChanged
        If chkPostSentTime.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_postsIndex, m_postOption_sentTime) = "True"
        Else
            m_options(m_postsIndex, m_postOption_sentTime) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkPostReceivedTime_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPostReceivedTime.CheckStateChanged
        If chkPostReceivedTime.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_postsIndex, m_postOption_receivedTime) = "True"
        Else
            m_options(m_postsIndex, m_postOption_receivedTime) = "False"
        End If

        SetDirty()
    End Sub

    ''' <summary>
    ''' Row 7 holds the fields compared across folders and uses the same column layout as row 0:
    ''' subject 1 through recipients 8.
    ''' </summary>
    Private Sub chkAcrossSubject_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAcrossSubject.CheckStateChanged
        If chkAcrossSubject.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_acrossIndex, m_acrossOption_subject) = "True"
        Else
            m_options(m_acrossIndex, m_acrossOption_subject) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkAcrossBody_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAcrossBody.CheckStateChanged
        If chkAcrossBody.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_acrossIndex, m_acrossOption_body) = "True"
        Else
            m_options(m_acrossIndex, m_acrossOption_body) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkAcrossAttachmentsCount_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAcrossAttachmentsCount.CheckStateChanged
        If chkAcrossAttachmentsCount.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_acrossIndex, m_acrossOption_attachmentsCount) = "True"
        Else
            m_options(m_acrossIndex, m_acrossOption_attachmentsCount) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkAcrossSenderName_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAcrossSenderName.CheckStateChanged
        If chkAcrossSenderName.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_acrossIndex, m_acrossOption_senderName) = "True"
        Else
            m_options(m_acrossIndex, m_acrossOption_senderName) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkAcrossImportance_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAcrossImportance.CheckStateChanged
        If chkAcrossImportance.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_acrossIndex, m_acrossOption_importance) = "True"
        Else
            m_options(m_acrossIndex, m_acrossOption_importance) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkAcrossSentTime_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAcrossSentTime.CheckStateChanged
        If chkAcrossSentTime.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_acrossIndex, m_acrossOption_sentTime) = "True"
        Else
            m_options(m_acrossIndex, m_acrossOption_sentTime) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkAcrossReceivedTime_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAcrossReceivedTime.CheckStateChanged
        If chkAcrossReceivedTime.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_acrossIndex, m_acrossOption_receivedTime) = "True"
        Else
            m_options(m_acrossIndex, m_acrossOption_receivedTime) = "False"
        End If

        SetDirty()
    End Sub

    Private Sub chkAcrossRecipientsName_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAcrossRecipientsName.CheckStateChanged
        If chkAcrossRecipientsName.CheckState Then
            'Default setting for avoid visual basic design editor error
            'If me is not in static blknk
            m_options(m_acrossIndex, m_acrossOption_recipientsName) = "True"
        Else
            m_options(m_acrossIndex, m_acrossOption_recipientsName) = "False"
        End If

        SetDirty()
    End Sub

    ''' <summary>
    ''' One handler serves all eight delete buttons. Switching a radio group raises CheckedChanged
    ''' on both the button turned off and the button turned on, so SetDirty can run twice for a
    ''' single click. That is harmless because it only sets a flag.
    ''' </summary>
    Private Sub optDelete_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDelete1.CheckedChanged, optDelete2.CheckedChanged, optDelete3.CheckedChanged, optDelete4.CheckedChanged, optDelete5.CheckedChanged, optDelete6.CheckedChanged, optDelete7.CheckedChanged, optDelete8.CheckedChanged
        SetDirty()
    End Sub

    ''' <summary>
    ''' Same pattern as the delete buttons. Either button of a pair changing marks the page
    ''' modified.
    ''' </summary>
    Private Sub optMove_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optMove1.CheckedChanged, optMove2.CheckedChanged, optMove3.CheckedChanged, optMove4.CheckedChanged, optMove5.CheckedChanged, optMove6.CheckedChanged, optMove7.CheckedChanged, optMove8.CheckedChanged
        SetDirty()
    End Sub

    Private Sub lstFolderName_Change(ByRef index As Short)
        SetDirty()
    End Sub

    ''' <summary>
    ''' No validation is attached to this box in this file, so any text, including an empty string,
    ''' only marks the page modified.
    ''' </summary>
    Private Sub txtCompareWithinSeconds_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCompareWithinSeconds.TextChanged
        SetDirty()
    End Sub

    ''' <summary>
    ''' Typing only marks the page modified. m_maxDuplicates changes only when the Validating
    ''' handler below accepts the text, so the flag can be set while the stored value still holds
    ''' the old number.
    ''' </summary>
    Private Sub txtMaxDuplicatesEx_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaxDuplicatesEx.TextChanged
        SetDirty()
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the box. An empty or non-numeric entry shows the localized help text
    ''' (string 83), sets Cancel and keeps focus in the box, so m_maxDuplicates keeps its previous
    ''' value. A numeric entry outside the Integer range, such as "3000000000", makes CInt raise an
    ''' overflow, and On Error sends that to the same message path. CInt rounds fractions to the
    ''' nearest even number: "2.5" stores 2 and "3.5" stores 4.
    ''' </summary>
    Private Sub txtMaxDuplicatesEx_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtMaxDuplicatesEx.Validating
        Dim Cancel As Boolean = eventArgs.Cancel
        On Error GoTo Bad_Number
        If IsNumeric(txtMaxDuplicatesEx.Text) Then
            m_maxDuplicates = CInt(txtMaxDuplicatesEx.Text)
        Else
' This label sits inside the Else block so that the non-numeric branch and the conversion error
' share one exit. Err.Clear below resets the error so nothing carries past this handler.
Bad_Number:
            MsgBox(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 83), MsgBoxStyle.MsgBoxSetForeground, "EliminateDuplicates")
            Cancel = True
            Err.Clear()
        End If
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' One handler covers all eight move-to boxes. Each keystroke marks the page modified.
    ''' </summary>
    Private Sub txtMoveTo_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMoveTo1.TextChanged, txtMoveTo2.TextChanged, txtMoveTo3.TextChanged, txtMoveTo4.TextChanged, txtMoveTo5.TextChanged, txtMoveTo6.TextChanged, txtMoveTo7.TextChanged, txtMoveTo8.TextChanged
        SetDirty()
    End Sub


    ''' <summary>
    ''' Runs on the Load event. m_initializing is set first so that control changes made while
    ''' loading do not mark the page modified.
    ''' </summary>
    Private Sub UserControl_Show() Handles MyBase.Load
        On Error GoTo ErrHandler
        m_initializing = True
        Dim nextStep As Integer

        CYSUtil.YSUtil_SetTheme(Me)

        ' m_section is assigned before any step that can fail. SetDirty's error messages use it as
        ' their caption prefix.
        m_section = "EliminateDuplicates"

        nextStep = 10
        ' Language strings are loaded before the help text and control captions are applied. The
        ' Validating handler above also reads m_langStrings for its message.
        CYSUtil.YSUtil_LoadLanguageStrings(m_langStrings, "EliminateDuplicates")

        nextStep = 12
        LoadHelpText()

        nextStep = 14
        SetControlsWithLocalStrings()

        nextStep = 16

        LoadValues()

        ' Error state is refreshed once after all values are in place, so it reflects the loaded
        ' settings and not a half-filled page.
        RefreshErrorState()

        nextStep = 18
        ' m_initializing is cleared before m_isDirty is reset. Any change event from this point on
        ' counts as a user change, and the page starts out unmodified.
        m_initializing = False
        m_isDirty = False

        Exit Sub
ErrHandler:

        CYSUtil.YSUtil_MsgBox("Error occurred at line " & nextStep & ".  Reason: " &
            Err.Description, , "EliminateDuplicates.UserControl_Show")
        ' The error is reported and cleared, and the page is left as far as loading got. Changes
        ' made from now on still mark the page modified.
        m_initializing = False
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Releases the eight entries of each per-row folder list, the across-folders list, the help
    ''' texts and the host reference.
    ''' </summary>
    Private Sub UserControl_Terminate()
        m_helpTexts = Nothing
        m_duplicatesFolderList(m_emailIndex) = Nothing
        m_duplicatesFolderList(m_contactsIndex) = Nothing
        m_duplicatesFolderList(m_appointmentsIndex) = Nothing
        m_duplicatesFolderList(m_tasksIndex) = Nothing
        m_duplicatesFolderList(m_notesIndex) = Nothing
        m_duplicatesFolderList(m_journalsIndex) = Nothing
        m_duplicatesFolderList(m_postsIndex) = Nothing
        m_duplicatesFolderList(m_acrossIndex) = Nothing
        m_moveToFolderList(m_emailIndex) = Nothing
        m_moveToFolderList(m_contactsIndex) = Nothing
        m_moveToFolderList(m_appointmentsIndex) = Nothing
        m_moveToFolderList(m_tasksIndex) = Nothing
        m_moveToFolderList(m_notesIndex) = Nothing
        m_moveToFolderList(m_journalsIndex) = Nothing
        m_moveToFolderList(m_postsIndex) = Nothing
        m_moveToFolderList(m_acrossIndex) = Nothing
        m_duplicatesAcrossFolderList = Nothing
        m_host = Nothing
    End Sub

    ''' <summary>
    ''' Stores the host that SetDirty notifies through OnStatusChange. Until this is called, changes
    ''' set m_isDirty but nobody is told.
    ''' </summary>
    Public Sub SetHost(ByRef theHost As Object) Implements IModulePropAPI.SetHost
        m_host = theHost
    End Sub

    ''' <summary>
    ''' Reports m_isDirty. It is True after any user change since the page finished loading, and
    ''' False right after load.
    ''' </summary>
    Public ReadOnly Property Dirty() As Boolean Implements IModulePropAPI.Dirty
        Get
            Dirty = m_isDirty
        End Get
    End Property

End Class
