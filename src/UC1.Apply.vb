' Writes the duplicate-elimination settings to the per-user settings store, through the VB
' SaveSetting function, with the application title as the application name. Apply first writes two
' global thresholds. It then writes one section per item category, in order: mail, contacts,
' appointments, tasks, notes, journals, posts and the cross-folder search. Each section takes its
' data from fields the control fills elsewhere: the folder lists, the move-to folder lists, the
' m_options grid and the optDelete radio buttons. Apply clears m_isDirty only after every write
' succeeds, and any failure stops the remaining writes.
#Region " Option Statements "

Option Explicit On

#End Region

#Region " Imports Statements "


Imports ElnetoShared
Imports ElnetoInterfaceEngine

Imports C1.Win.C1Command
Imports C1.Win.C1List
Imports C1.Win.C1Input

#End Region

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl
    Implements ElnetoInterfaceEngine.IModulePropAPI

#Region " IModulePropAPI - Methods "

    ' Saves current settings
    Public Sub Apply() Implements ElnetoInterfaceEngine.IModulePropAPI.Apply
        ' Any error from here on jumps to ErrHandler and skips every later write. Values already
        ' written stay in the store and the rest keep their previous contents, so a failed Apply
        ' can leave a mix of old and new settings.
        On Error GoTo ErrHandler

        ' max duplicate threshold
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "EliminateDuplicates", "MaxDuplicates", m_maxDuplicates)

        ' Compare within seconds threshold
        m_compareWithinSeconds = txtCompareWithinSeconds.Text
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "EliminateDuplicates", "CompareWithinSeconds", m_compareWithinSeconds)

        ' index numbers the folder keys inside one section. It is reset to 0 before each later
        ' section, so every section's keys start again at FolderName0.
        Dim index As Integer = 0
        ' Mail
        If m_duplicatesFolderList(m_emailIndex) IsNot Nothing Then
            ' FolderCount is written first and is the only thing that says how many numbered
            ' entries are valid. Numbered keys from an earlier, longer list are not removed here,
            ' so a reader must stop at this count. For example, a save of 3 folders followed by a
            ' save of 2 still leaves FolderName2 in the store.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "FolderCount", m_duplicatesFolderList(m_emailIndex).Count)
            ' The collection is walked with its own enumerator, so the numbered keys follow the
            ' collection's enumeration order, not any order in the user interface.
            With m_duplicatesFolderList(m_emailIndex).GetEnumerator
                While .MoveNext
                    With .Current
                        ' Each entry is a key/value pair, and only the value's Name, EntryId and
                        ' StoreId are stored; the key itself is not saved. With two folders this
                        ' writes FolderName0, FolderEntryId0, FolderStoreId0, then the same three
                        ' keys ending in 1, and index finishes at 2, matching FolderCount.
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "FolderName" & index, .Value.Name)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "FolderEntryId" & index, .Value.EntryId)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "FolderStoreId" & index, .Value.StoreId)
                        ' The index advances once per folder, after all three of its keys are
                        ' written, so the name, entry id and store id of one folder always share
                        ' the same suffix.
                        index = index + 1
                    End With
                End While
                ' The enumerator is disposed only when the loop finishes normally; an error inside
                ' the loop leaves through the handler instead.
                .Dispose()
            End With
        Else
            ' A list that was never created is saved as a count of zero. Any numbered keys from an
            ' earlier save are left in place, and the zero count makes them invalid.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "FolderCount", 0)
        End If

        ' The two keys are always written as opposite strings, so exactly one of DuplicatesDelete
        ' and DuplicatesMove reads "True". An unchecked delete button is treated as move.
        If optDelete1.Checked = True Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "DuplicatesDelete", "True")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "DuplicatesMove", "False")
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "DuplicatesDelete", "False")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "DuplicatesMove", "True")
        End If

        ' Only the first entry of the move-to list is stored. When the list is Nothing, the three
        ' MoveTo keys are not written and keep whatever an earlier save put there. An empty but
        ' existing list makes item 0 fail, which sends control to the handler.
        If m_moveToFolderList(m_emailIndex) IsNot Nothing Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "MoveToFolderName", m_moveToFolderList(m_emailIndex)(0).Name)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "MoveToFolderEntryId", m_moveToFolderList(m_emailIndex)(0).EntryId)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "MoveToFolderStoreId", m_moveToFolderList(m_emailIndex)(0).StoreId)
        End If

        ' Each Include flag comes from the m_options grid: the row is the category index and the
        ' column is the option constant. Each value is written as held in the grid, so the stored
        ' form depends on the grid's element type.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeSubject", m_options(m_emailIndex, m_emailOption_subject))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeBody", m_options(m_emailIndex, m_emailOption_body))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeAttachmentsCount", m_options(m_emailIndex, m_emailOption_attachments))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeSenderName", m_options(m_emailIndex, m_emailOption_senderName))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeImportance", m_options(m_emailIndex, m_emailOption_importance))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeSentTime", m_options(m_emailIndex, m_emailOption_sentTime))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeReceivedTime", m_options(m_emailIndex, m_emailOption_receivedTime))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEmailEliminator", "IncludeRecipientsName", m_options(m_emailIndex, m_emailOption_recipientsName))

        ' The contacts section repeats the mail layout under its own section name. This section
        ' name and the mail one use the Duplicate...Eliminator pattern, while the later sections
        ' use DuplicateEliminator..., so a reader must use each exact string.
        index = 0
        ' Contacts
        If m_duplicatesFolderList(m_contactsIndex) IsNot Nothing Then
            ' The contacts count and numbered folder keys follow the same scheme as mail, and the
            ' numbering restarts at 0 because index was just reset.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "FolderCount", m_duplicatesFolderList(m_contactsIndex).Count)
            With m_duplicatesFolderList(m_contactsIndex).GetEnumerator
                While .MoveNext
                    With .Current
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "FolderName" & index, .Value.Name)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "FolderEntryId" & index, .Value.EntryId)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "FolderStoreId" & index, .Value.StoreId)
                        index = index + 1
                    End With
                End While
                .Dispose()
            End With
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "FolderCount", 0)
        End If

        ' Contacts keep their own delete/move choice in optDelete2, independent of the mail
        ' buttons, and the two strings are again always opposite.
        If optDelete2.Checked = True Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "DuplicatesDelete", "True")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "DuplicatesMove", "False")
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "DuplicatesDelete", "False")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "DuplicatesMove", "True")
        End If

        ' As with mail, only item 0 of the contacts move-to list is saved, and a Nothing list
        ' leaves the previous MoveTo keys unchanged.
        If m_moveToFolderList(m_contactsIndex) IsNot Nothing Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "MoveToFolderName", m_moveToFolderList(m_contactsIndex)(0).Name)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "MoveToFolderEntryId", m_moveToFolderList(m_contactsIndex)(0).EntryId)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "MoveToFolderStoreId", m_moveToFolderList(m_contactsIndex)(0).StoreId)
        End If

        ' Twelve contact comparison flags are written, each read from the contacts row of
        ' m_options by its own column constant.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeFirstName", m_options(m_contactsIndex, m_contactOption_firstName))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeLastName", m_options(m_contactsIndex, m_contactOption_lastName))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeCompanyName", m_options(m_contactsIndex, m_contactOption_companyName))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeBusinessAddress", m_options(m_contactsIndex, m_contactOption_businessAddr))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeHomeAddress", m_options(m_contactsIndex, m_contactOption_homeAddr))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeBusinessTelephone", m_options(m_contactsIndex, m_contactOption_businessPhone))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeBusinessFax", m_options(m_contactsIndex, m_contactOption_businessFax))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeNotesArea", m_options(m_contactsIndex, m_contactOption_notesArea))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeEmailAddress", m_options(m_contactsIndex, m_contactOption_email))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeHomePhone", m_options(m_contactsIndex, m_contactOption_homePhone))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeMobilePhone", m_options(m_contactsIndex, m_contactOption_mobilePhone))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateContactsEliminator", "IncludeFileAs", m_options(m_contactsIndex, m_contactOption_fileAs))

        ' Appointment settings go under their own section, again starting their folder numbering
        ' at 0.
        index = 0
        ' Appointments/Calendar
        If m_duplicatesFolderList(m_appointmentsIndex) IsNot Nothing Then
            ' The appointments count comes from the same per-category list array as the other
            ' sections, indexed by m_appointmentsIndex.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "FolderCount", m_duplicatesFolderList(m_appointmentsIndex).Count)
            With m_duplicatesFolderList(m_appointmentsIndex).GetEnumerator
                While .MoveNext
                    With .Current
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "FolderName" & index, .Value.Name)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "FolderEntryId" & index, .Value.EntryId)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "FolderStoreId" & index, .Value.StoreId)
                        index = index + 1
                    End With
                End While
                .Dispose()
            End With
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "FolderCount", 0)
        End If

        ' optDelete3 decides the appointments delete/move pair, and every setting saved stores
        ' both keys.
        If optDelete3.Checked = True Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "DuplicatesDelete", "True")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "DuplicatesMove", "False")
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "DuplicatesDelete", "False")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "DuplicatesMove", "True")
        End If

        ' Only the first appointments move-to folder is recorded. If that list was never set,
        ' earlier values stay in the store.
        If m_moveToFolderList(m_appointmentsIndex) IsNot Nothing Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "MoveToFolderName", m_moveToFolderList(m_appointmentsIndex)(0).Name)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "MoveToFolderEntryId", m_moveToFolderList(m_appointmentsIndex)(0).EntryId)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "MoveToFolderStoreId", m_moveToFolderList(m_appointmentsIndex)(0).StoreId)
        End If


        ' Eight appointment flags are read from the appointments row of m_options; key names such
        ' as IncludeSubject repeat across sections and are kept apart only by the section name.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeSubject", m_options(m_appointmentsIndex, m_apptOption_subject))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeLocation", m_options(m_appointmentsIndex, m_apptOption_location))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeStart", m_options(m_appointmentsIndex, m_apptOption_start))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeEnd", m_options(m_appointmentsIndex, m_apptOption_end))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeBody", m_options(m_appointmentsIndex, m_apptOption_body))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeCategories", m_options(m_appointmentsIndex, m_apptOption_categories))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeRecurrenceState", m_options(m_appointmentsIndex, m_apptOption_recurrenceState))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateAppointmentsEliminator", "IncludeRequiredAttendees", m_options(m_appointmentsIndex, m_apptOption_requiredAttendees))

        ' From tasks onward the section names follow the DuplicateEliminator... pattern, which any
        ' code reading them back must match exactly.
        index = 0
        ' Tasks
        If m_duplicatesFolderList(m_tasksIndex) IsNot Nothing Then
            ' The task folder count and the numbered keys below it use the same rule: the count
            ' bounds which numbered keys are valid.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "FolderCount", m_duplicatesFolderList(m_tasksIndex).Count)
            With m_duplicatesFolderList(m_tasksIndex).GetEnumerator
                While .MoveNext
                    With .Current
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "FolderName" & index, .Value.Name)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "FolderEntryId" & index, .Value.EntryId)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "FolderStoreId" & index, .Value.StoreId)
                        index = index + 1
                    End With
                End While
                .Dispose()
            End With
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "FolderCount", 0)
        End If

        ' The task delete/move pair comes from optDelete4.
        If optDelete4.Checked = True Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "DuplicatesDelete", "True")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "DuplicatesMove", "False")
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "DuplicatesDelete", "False")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "DuplicatesMove", "True")
        End If

        ' Only the first task move-to folder is saved, and only when that list exists.
        If m_moveToFolderList(m_tasksIndex) IsNot Nothing Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "MoveToFolderName", m_moveToFolderList(m_tasksIndex)(0).Name)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "MoveToFolderEntryId", m_moveToFolderList(m_tasksIndex)(0).EntryId)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "MoveToFolderStoreId", m_moveToFolderList(m_tasksIndex)(0).StoreId)
        End If


        ' Eight task flags are written from the tasks row of m_options.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeSubject", m_options(m_tasksIndex, m_taskOption_subject))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeDueDate", m_options(m_tasksIndex, m_taskOption_dueDate))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeStartDate", m_options(m_tasksIndex, m_taskOption_startDate))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeStatus", m_options(m_tasksIndex, m_taskOption_status))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeImportance", m_options(m_tasksIndex, m_taskOption_importance))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludePercentComplete", m_options(m_tasksIndex, m_taskOption_percentComplete))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeOwner", m_options(m_tasksIndex, m_taskOption_owner))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorTasks", "IncludeBody", m_options(m_tasksIndex, m_taskOption_body))

        ' The notes section is written with the same folder, action and move-to layout as the
        ' sections above.
        index = 0
        ' Notes 
        If m_duplicatesFolderList(m_notesIndex) IsNot Nothing Then
            ' The notes folder count is saved first, then one numbered group of three keys per
            ' folder, starting at 0.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "FolderCount", m_duplicatesFolderList(m_notesIndex).Count)
            With m_duplicatesFolderList(m_notesIndex).GetEnumerator
                While .MoveNext
                    With .Current
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "FolderName" & index, .Value.Name)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "FolderEntryId" & index, .Value.EntryId)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "FolderStoreId" & index, .Value.StoreId)
                        index = index + 1
                    End With
                End While
                .Dispose()
            End With
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "FolderCount", 0)
        End If

        ' The notes delete/move pair comes from optDelete5.
        If optDelete5.Checked = True Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "DuplicatesDelete", "True")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "DuplicatesMove", "False")
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "DuplicatesDelete", "False")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "DuplicatesMove", "True")
        End If

        ' Only the first notes move-to folder is saved, and only when that list exists.
        If m_moveToFolderList(m_notesIndex) IsNot Nothing Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "MoveToFolderName", m_moveToFolderList(m_notesIndex)(0).Name)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "MoveToFolderEntryId", m_moveToFolderList(m_notesIndex)(0).EntryId)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "MoveToFolderStoreId", m_moveToFolderList(m_notesIndex)(0).StoreId)
        End If

        ' Notes store just three comparison flags, all from the notes row of m_options.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "IncludeSubject", m_options(m_notesIndex, m_noteOption_subject))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "IncludeColor", m_options(m_notesIndex, m_noteOption_color))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorNotes", "IncludeBody", m_options(m_notesIndex, m_noteOption_body))

        ' The journals section restarts folder numbering at 0 and writes the same folder keys as
        ' the other sections.
        index = 0
        ' Journals
        If m_duplicatesFolderList(m_journalsIndex) IsNot Nothing Then
            ' The journal folder count comes from m_duplicatesFolderList at m_journalsIndex.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "FolderCount", m_duplicatesFolderList(m_journalsIndex).Count)
            With m_duplicatesFolderList(m_journalsIndex).GetEnumerator
                While .MoveNext
                    With .Current
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "FolderName" & index, .Value.Name)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "FolderEntryId" & index, .Value.EntryId)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "FolderStoreId" & index, .Value.StoreId)
                        index = index + 1
                    End With
                End While
                .Dispose()
            End With
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "FolderCount", 0)
        End If

        ' The journal delete/move pair comes from optDelete6.
        If optDelete6.Checked = True Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "DuplicatesDelete", "True")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "DuplicatesMove", "False")
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "DuplicatesDelete", "False")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "DuplicatesMove", "True")
        End If

        ' Only the first journal move-to folder is recorded. A Nothing list leaves the stored
        ' MoveTo keys untouched.
        If m_moveToFolderList(m_journalsIndex) IsNot Nothing Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "MoveToFolderName", m_moveToFolderList(m_journalsIndex)(0).Name)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "MoveToFolderEntryId", m_moveToFolderList(m_journalsIndex)(0).EntryId)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "MoveToFolderStoreId", m_moveToFolderList(m_journalsIndex)(0).StoreId)
        End If

        ' Seven journal flags are written from the journals row of m_options.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeSubject", m_options(m_journalsIndex, m_journalOption_subject))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeBody", m_options(m_journalsIndex, m_journalOption_body))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeAttachmentsCount", m_options(m_journalsIndex, m_journalOption_attachmentsCount))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeCategories", m_options(m_journalsIndex, m_journalOption_categories))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeStart", m_options(m_journalsIndex, m_journalOption_start))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeEnd", m_options(m_journalsIndex, m_journalOption_end))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorJournals", "IncludeContactNames", m_options(m_journalsIndex, m_journalOption_contactNames))

        ' The posts section uses the same layout as the others, with its own section name.
        index = 0
        ' Posts
        If m_duplicatesFolderList(m_postsIndex) IsNot Nothing Then
            ' The posts folder count bounds the numbered post folder keys written in the loop
            ' below.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "FolderCount", m_duplicatesFolderList(m_postsIndex).Count)
            With m_duplicatesFolderList(m_postsIndex).GetEnumerator
                While .MoveNext
                    With .Current
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "FolderName" & index, .Value.Name)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "FolderEntryId" & index, .Value.EntryId)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "FolderStoreId" & index, .Value.StoreId)
                        index = index + 1
                    End With
                End While
                .Dispose()
            End With
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "FolderCount", 0)
        End If

        ' The posts delete/move pair comes from optDelete7.
        If optDelete7.Checked = True Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "DuplicatesDelete", "True")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "DuplicatesMove", "False")
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "DuplicatesDelete", "False")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "DuplicatesMove", "True")
        End If

        ' Only the first posts move-to folder is saved, and only when that list exists.
        If m_moveToFolderList(m_postsIndex) IsNot Nothing Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "MoveToFolderName", m_moveToFolderList(m_postsIndex)(0).Name)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "MoveToFolderEntryId", m_moveToFolderList(m_postsIndex)(0).EntryId)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "MoveToFolderStoreId", m_moveToFolderList(m_postsIndex)(0).StoreId)
        End If

        ' Seven post flags are written from the posts row of m_options.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeSubject", m_options(m_postsIndex, m_postOption_subject))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeBody", m_options(m_postsIndex, m_postOption_body))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeAttachmentsCount", m_options(m_postsIndex, m_postOption_attachmentsCount))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeSenderName", m_options(m_postsIndex, m_postOption_senderName))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeImportance", m_options(m_postsIndex, m_postOption_importance))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeSentTime", m_options(m_postsIndex, m_postOption_sentTime))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorPosts", "IncludeReceivedTime", m_options(m_postsIndex, m_postOption_receivedTime))

        ' The cross-folder section stores two separate folder sets: this one, from the shared
        ' per-category array, and a second one from m_duplicatesAcrossFolderList below.
        index = 0
        ' Across folders
        If m_duplicatesFolderList(m_acrossIndex) IsNot Nothing Then
            ' These keys use the plain FolderCount/FolderName names, like the other sections, so
            ' they are told apart from the second set only by key prefix.
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "FolderCount", m_duplicatesFolderList(m_acrossIndex).Count)
            With m_duplicatesFolderList(m_acrossIndex).GetEnumerator
                While .MoveNext
                    With .Current
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "FolderName" & index, .Value.Name)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "FolderEntryId" & index, .Value.EntryId)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "FolderStoreId" & index, .Value.StoreId)
                        index = index + 1
                    End With
                End While
                .Dispose()
            End With
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "FolderCount", 0)
        End If

        ' The counter is reset again so the second set is numbered from AcrossFolderName0,
        ' independent of how many folders the first set wrote.
        index = 0
        ' This list is a separate field, not an element of m_duplicatesFolderList. It is saved
        ' under AcrossFolderCount and Across-prefixed keys so both sets can share one section
        ' without overwriting each other.
        If m_duplicatesAcrossFolderList IsNot Nothing Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "AcrossFolderCount", m_duplicatesAcrossFolderList.Count)
            With m_duplicatesAcrossFolderList.GetEnumerator
                While .MoveNext
                    With .Current
                        ' Each entry again supplies Name, EntryId and StoreId from its value; the
                        ' key part of the pair is not saved.
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "AcrossFolderName" & index, .Value.Name)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "AcrossFolderEntryId" & index, .Value.EntryId)
                        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "AcrossFolderStoreId" & index, .Value.StoreId)
                        index = index + 1
                    End With
                End While
                .Dispose()
            End With
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "AcrossFolderCount", 0)
        End If

        ' The cross-folder delete/move pair comes from optDelete8.
        If optDelete8.Checked = True Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "DuplicatesDelete", "True")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "DuplicatesMove", "False")
        Else
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "DuplicatesDelete", "False")
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "DuplicatesMove", "True")
        End If

        ' The cross-folder move-to target is the first item of the list at m_acrossIndex, and it
        ' is skipped when that list is Nothing.
        If m_moveToFolderList(m_acrossIndex) IsNot Nothing Then
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "MoveToFolderName", m_moveToFolderList(m_acrossIndex)(0).Name)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "MoveToFolderEntryId", m_moveToFolderList(m_acrossIndex)(0).EntryId)
            SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "MoveToFolderStoreId", m_moveToFolderList(m_acrossIndex)(0).StoreId)
        End If

        ' The cross-folder option columns 1 to 7 use the same keys as the posts section, and
        ' column 8 the recipients key of the mail section.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeSubject", m_options(m_acrossIndex, m_acrossOption_subject))
        ' Each cross-folder flag comes from the across row of m_options, one per column constant,
        ' using the key names given above.
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeBody", m_options(m_acrossIndex, m_acrossOption_body))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeAttachmentsCount", m_options(m_acrossIndex, m_acrossOption_attachmentsCount))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeSenderName", m_options(m_acrossIndex, m_acrossOption_senderName))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeImportance", m_options(m_acrossIndex, m_acrossOption_importance))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeSentTime", m_options(m_acrossIndex, m_acrossOption_sentTime))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeReceivedTime", m_options(m_acrossIndex, m_acrossOption_receivedTime))
        SaveSetting(CYSUtil.YSUtil_GetAppTitle, "DuplicateEliminatorAcross", "IncludeRecipientsName", m_options(m_acrossIndex, m_acrossOption_recipientsName))

        ' The dirty flag is cleared only after every section has been written. A failure anywhere
        ' above leaves it unchanged, so the control still reports unsaved changes.
        m_isDirty = False

        ' Without this exit, a successful save would fall through into the handler and show an
        ' error message.
        Exit Sub

' Reached only through On Error; the remaining writes are skipped and m_isDirty keeps its earlier
' value.
ErrHandler:
        ' The message shows the runtime error's description and names the routine. The error is
        ' not raised to the caller, so code that calls Apply cannot tell from the call itself that
        ' the save failed.
        CYSUtil.YSUtil_MsgBox("Error occurred saving settings.  Reason: " & Err.Description, 0, "EliminateDuplicates.Apply")

    End Sub


#End Region

End Class
