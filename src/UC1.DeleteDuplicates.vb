Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports ElnetoInterfaceEngine
Imports ElnetoRegistration
Imports ElnetoShared
Imports C1.Win.C1Command

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl
    Implements ElnetoInterfaceEngine.IModulePropAPI

    ''' ***********************************************************
    ''' <summary>
    ''' Removes carriage returns, line feeds and spaces from a string.
    ''' </summary>
    ''' <param name="body">The string to clean up</param>
    ''' ***********************************************************
    Private Function StripCrLf(ByRef body As String) As String
        ' Spaces are removed everywhere, not only at the ends, so "a b" & vbCrLf becomes "ab". An
        ' empty string gives back an empty string.
        Dim result As String = Trim(Replace(body, vbCr, ""))
        result = Trim(Replace(result, vbLf, ""))
        result = Trim(Replace(result, " ", ""))
        Return result
    End Function

    ''' ***********************************************************
    ''' <summary>
    ''' Removes the parentheses from a telephone number.
    ''' </summary>
    ''' <param name="telephoneNumber">The telephone number to clean up</param>
    ''' ***********************************************************
    Private Function StripPunctuation(ByRef telephoneNumber As String) As String
        ' Only parentheses are removed. Inner spaces and dashes stay, so "(555) 123-4567" becomes
        ' "555 123-4567".
        Dim result As String = Replace(telephoneNumber, "(", "")
        result = Replace(result, ")", "")
        Return Trim(result)
    End Function

    ''' ***********************************************************
    ''' <summary>
    ''' Writes a message to the log and appends it to the report.
    ''' </summary>
    ''' <param name="title">The name of the calling method</param>
    ''' <param name="msg">The message to write</param>
    ''' ***********************************************************
    Private Sub WriteToLog(ByRef title As String, ByRef msg As String)
        Dim logger As CLog = New CLog()
        ' The entry is filed under the current m_section, and the section is appended to the title
        ' in parentheses.
        logger.SaveMessage(m_section, title & "(" & m_section & ")", msg, False)
        logger = Nothing
        ' True appends, so every log message also lands at the end of the report file.
        WriteToReport("Eliminate Duplicates Report.txt", msg, True)
    End Sub

    'Switch the settings section to the one belonging to the newly selected tab.
    Private Sub vsIndexTab1_SelectedIndexChanging(ByVal sender As Object, ByVal e As SelectedIndexChangingEventArgs) Handles vsIndexTab1.SelectedIndexChanging
        ' m_section names the settings section used for GetSetting and for logging. It changes
        ' before the new tab shows. An index outside 0-7 leaves it unchanged.
        If e.NewIndex = m_emailIndex Then
            m_section = "DuplicateEmailEliminator"
        ElseIf e.NewIndex = m_contactsIndex Then
            m_section = "DuplicateContactsEliminator"
        ElseIf e.NewIndex = m_appointmentsIndex Then
            m_section = "DuplicateAppointmentsEliminator"
        ElseIf e.NewIndex = m_tasksIndex Then
            m_section = "DuplicateEliminatorTasks"
        ElseIf e.NewIndex = m_notesIndex Then
            m_section = "DuplicateEliminatorNotes"
        ElseIf e.NewIndex = m_journalsIndex Then
            m_section = "DuplicateEliminatorJournals"
        ElseIf e.NewIndex = m_postsIndex Then
            m_section = "DuplicateEliminatorPosts"
        ElseIf e.NewIndex = m_acrossIndex Then
            m_section = "DuplicateEliminatorAcross"
        End If
    End Sub

    ''' ***********************************************************
    ''' <summary>
    ''' Main function for deleting duplicates.  This function figures out which tab is currently active
    '''  making corrections it's associated folder.
    ''' </summary>
    ''' <param name="indexType">The index number (0 being the Email index) of the type of tab</param>
    ''' ***********************************************************
    Private Sub DeleteDuplicates(ByRef indexType As Short)
        On Error GoTo local_err
        Dim newFolder As Outlook.MAPIFolder
        Dim moveToFolder As Outlook.MAPIFolder
        Dim moveToFolderEntryId As String
        Dim moveToFolderStoreId As String
        Dim duplicateFolderList As Dictionary(Of String, CFolder)
        Dim duplicatesEliminated As Integer
        Dim totalDuplicatesEliminated As Integer
        ' The selected tab chooses which controls are used, while indexType chooses which folder
        ' lists are used. The two are expected to point at the same tab.
        Dim vsIndexTab As Integer = vsIndexTab1.SelectedIndex  'determine which tab is active
        Dim canceled As Boolean
        Dim lineNumber As Integer
        Dim folder As CFolder
        Dim outlookFolder As Outlook.MAPIFolder
        Dim eapi As ElnetoInterfaceEngine.IEngineAPI
        Dim cFoldr As CFolder
        Dim title As String
        Dim msg As String
        Dim showReport As Boolean
        Dim numDuplicatesAcrossFoldersSelected As Integer
        Dim weSearchedAcrossFolders As Boolean
        Dim moveToTxtBox As C1.Win.C1Input.C1TextBox = Nothing
        Dim deleteBtn As C1.Win.C1Input.C1Button = Nothing
        Dim moveToOpt As RadioButton = Nothing 'This is set by each section of code
        Dim folderLbl As C1.Win.C1SuperTooltip.C1SuperLabel = Nothing

        'Find which tab is being used for their setting that is selected them assign the
        'various textboxes, buttons, etc...
        If vsIndexTab = m_emailIndex Then
            moveToTxtBox = txtMoveTo1
            deleteBtn = cmdDelete1
            moveToOpt = optDelete1
            folderLbl = lblFolderName1
        ElseIf vsIndexTab = m_contactsIndex Then
            moveToTxtBox = txtMoveTo2
            deleteBtn = cmdDelete2
            moveToOpt = optDelete2
            folderLbl = lblFolderName2
        ElseIf vsIndexTab = m_appointmentsIndex Then
            moveToTxtBox = txtMoveTo3
            deleteBtn = cmdDelete3
            moveToOpt = optDelete3
            folderLbl = lblFolderName3
        ElseIf vsIndexTab = m_tasksIndex Then
            moveToTxtBox = txtMoveTo4
            deleteBtn = cmdDelete4
            moveToOpt = optDelete4
            folderLbl = lblFolderName4
        ElseIf vsIndexTab = m_notesIndex Then
            moveToTxtBox = txtMoveTo5
            deleteBtn = cmdDelete5
            moveToOpt = optDelete5
            folderLbl = lblFolderName5
        ElseIf vsIndexTab = m_journalsIndex Then
            moveToTxtBox = txtMoveTo6
            deleteBtn = cmdDelete6
            moveToOpt = optDelete6
            folderLbl = lblFolderName6
        ElseIf vsIndexTab = m_postsIndex Then
            moveToTxtBox = txtMoveTo7
            deleteBtn = cmdDelete7
            moveToOpt = optDelete7
            folderLbl = lblFolderName7
        ElseIf vsIndexTab = m_acrossIndex Then
            moveToTxtBox = txtMoveTo8
            deleteBtn = cmdDelete8
            moveToOpt = optDelete8
            folderLbl = lblFolderName8
        End If

        ' lineNumber only marks progress. local_err shows its last value, so each value should
        ' stay unique within this method.
        lineNumber = 2
        eapi = m_host.engine

        'First, determine which folder you will be moving duplicate items to.
        If Not moveToOpt.Checked Then 'If they chose to delete, don't assign a folder nor check for content
            If Not m_moveToFolderList(indexType) Is Nothing Then
                ' The first entry of the move-to list wins. If it is Nothing, the folder is looked
                ' up from the EntryId and StoreId saved under the current m_section.
                cFoldr = m_moveToFolderList(indexType)(0)
                If cFoldr Is Nothing Then
                    'get the folder here
                    moveToFolderEntryId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "MoveToFolderEntryId")
                    moveToFolderStoreId = GetSetting(CYSUtil.YSUtil_GetAppTitle(), m_section, "MoveToFolderStoreId")
                    moveToFolder = eapi.YSGetFolder(moveToFolderEntryId, moveToFolderStoreId)
                Else
                    moveToFolder = eapi.YSGetFolder(cFoldr.EntryId, cFoldr.StoreId)
                End If
            Else
                moveToFolder = Nothing
            End If

            lineNumber = 4
            ' If the target folder cannot be resolved, the method warns and leaves before the
            ' button is disabled and before any item is touched.
            If moveToFolder Is Nothing Then
                If moveToTxtBox.Text = "" Then
                    MsgBox(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 89) & vbNewLine & _
                            CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 90), 0, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 91))
                Else
                    MsgBox(CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 92) & moveToTxtBox.Text & _
                           CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 93) & vbNewLine & _
                           CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 94), 0, CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 95))
                End If
                Exit Sub
            End If

        Else
            moveToFolder = Nothing
        End If

        lineNumber = 6
        deleteBtn.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 96)
        'Task with remove button disabled
        deleteBtn.Enabled = False

        canceled = False
        totalDuplicatesEliminated = 0
        ' m_everyOccurrence is reset at the start of every run.
        m_everyOccurrence = 0

        duplicateFolderList = m_duplicatesFolderList(indexType)

        ' Across folders, every folder in the top list is compared with every folder in
        ' m_duplicatesAcrossFolderList. The work grows as the product, so 3 top folders and 4
        ' bottom folders give up to 12 passes.
        If indexType = m_acrossIndex Then  'Most messy and time consuming part: Across folders.
            lineNumber = 8
            ' False starts a fresh report for the across-folder run. Later WriteToLog calls append
            ' to it.
            WriteToReport("Eliminate Duplicates Report.txt", "Starting To Eliminate Duplicates " & Now(), False)

            'Remove duplicates in the top folder list(first loop) which match the bottom folder list(second loop)
            For Each kvPair In duplicateFolderList
                lineNumber = 10
                folder = kvPair.Value
                outlookFolder = eapi.YSGetFolder(folder.EntryId, folder.StoreId)
                If Not outlookFolder Is Nothing Then
                    For Each kvPair2 In m_duplicatesAcrossFolderList
                        lineNumber = 12
                        cFoldr = kvPair2.Value
                        newFolder = eapi.YSGetFolder(cFoldr.EntryId, cFoldr.StoreId)
                        If Not newFolder Is Nothing Then
                            lineNumber = 14
                            weSearchedAcrossFolders = False
                            'This is an optimization for the time-consuming  across folders clean.
                            'Folder names, StoreIds, and EntryIds are the same, then by pass over across folders
                            If folder.Name = cFoldr.Name Then
                                If folder.EntryId = cFoldr.EntryId Then
                                    If folder.StoreId = cFoldr.StoreId Then
                                        lineNumber = 16
                                        weSearchedAcrossFolders = True
                                        WriteToLog("DeleteDuplicates", "Same folder name: " & folder.Name)
                                        'Examine the default item type of the folder, whether it be an email folder, contact folder, etc...
                                        If outlookFolder.DefaultItemType = Outlook.OlItemType.olPostItem Then
                                            ' The folder's default item type is checked here, and
                                            ' both branches make the same call with index 7.
                                            duplicatesEliminated = EliminateDuplicates(m_acrossIndex, outlookFolder, moveToFolder)
                                        Else
                                            duplicatesEliminated = EliminateDuplicates(m_acrossIndex, outlookFolder, moveToFolder)
                                        End If
                                    End If
                                End If
                            End If
                            If weSearchedAcrossFolders = False Then
                                lineNumber = 18
                                duplicatesEliminated = EliminateDuplicatesAcrossFolders(outlookFolder, newFolder, moveToFolder)
                            End If
                            'If duplicates eliminated equals -1 then they canceled the function.
                            If duplicatesEliminated = -1 Then
                                canceled = True
                                Exit For
                            End If
                            totalDuplicatesEliminated = totalDuplicatesEliminated + duplicatesEliminated
                        End If
                        ' COM folder references are dropped on each pass so that Outlook objects
                        ' are not held for the whole loop.
                        newFolder = Nothing
                        cFoldr = Nothing
                    Next kvPair2

                End If
                outlookFolder = Nothing
                folder = Nothing
                If canceled Then
                    Exit For
                End If
            Next kvPair
        Else
            lineNumber = 30
            'Loop through each folder that was selected on each chekcbox in the vsIndex Tab.
            For Each kvPair In duplicateFolderList
                lineNumber = 32
                folder = kvPair.Value
                outlookFolder = eapi.YSGetFolder(folder.EntryId, folder.StoreId)
                If Not outlookFolder Is Nothing Then
                    lineNumber = 34
                    duplicatesEliminated = EliminateDuplicates(indexType, outlookFolder, moveToFolder)
                    'If duplicates eliminated equals -1 then they canceled the function.
                    If duplicatesEliminated = -1 Then
                        canceled = True
                        Exit For
                    End If
                    totalDuplicatesEliminated = totalDuplicatesEliminated + duplicatesEliminated
                End If
                outlookFolder = Nothing
                folder = Nothing
            Next kvPair
        End If

        lineNumber = 40
        'Re-enable run button.
        deleteBtn.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 97)

        'Re-enable run button.
        deleteBtn.Enabled = True

        lineNumber = 42
        'Configure the Done message to be displayed on each tab, reminding the user to save to clean up the folder.
        If canceled Then
            ' A cancelled run shows only the cancel message, with no counts.
            msg = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 98)
        Else
            Dim msgTemp As String = ""
            'Print Message to label on each tab
            If indexType = m_emailIndex Then
                msgTemp = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 112)
            ElseIf indexType = m_contactsIndex Then
                msgTemp = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 113)
            ElseIf indexType = m_appointmentsIndex Then
                msgTemp = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 114)
            ElseIf indexType = m_tasksIndex Then
                msgTemp = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 122)
            ElseIf indexType = m_notesIndex Then
                msgTemp = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 123)
            ElseIf indexType = m_journalsIndex Then
                msgTemp = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 124)
            ElseIf indexType = m_postsIndex Then
                msgTemp = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 125)
            ElseIf indexType = m_acrossIndex Then
                msgTemp = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 126)
            End If

            'Only a minuscule difference in the message based on whether they chose to remove duplicates or move them
            If moveToFolder Is Nothing Then
                msg = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 115)
            Else
                msg = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 116)
            End If

            msg = msg & totalDuplicatesEliminated & CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 117) & msgTemp
            'Plural form when more than one item was handled
            If totalDuplicatesEliminated > 1 Then
                msg = msg & CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 120)
            End If
            lineNumber = 46
            'Separate between cases, for across folders as it is calculated differently.
            If indexType = m_acrossIndex Then
                numDuplicatesAcrossFoldersSelected = m_duplicatesAcrossFolderList.Count
            Else
                numDuplicatesAcrossFoldersSelected = duplicateFolderList.Count
            End If

            'Printing the number of folders (this also triggers the line for overview to print the word 'Overview')
            msg = msg & CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 118) & numDuplicatesAcrossFoldersSelected & CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 119)
            lineNumber = 48
            'Print folders in case of non-singular
            If numDuplicatesAcrossFoldersSelected > 1 Then
                msg = msg & CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 121)
            Else
                'Placed a period after the Overview statement to end the sentence if there is no folders to print
                msg = msg & "."
            End If
        End If

        ' The summary stays on the tab's label after the dialog closes.
        folderLbl.Text = msg

        'Prompt user to go to a report showing what was done.
        Dim answer As MsgBoxResult = MsgBox(msg & vbNewLine & "Would you like to see a report showing the differences?", _
               MsgBoxStyle.YesNo, "Eliminate Duplicates")

        If answer = MsgBoxResult.Yes Then
            ' The path is wrapped in quotes because the application data folder can contain
            ' spaces. ShellExecute opens the file with the program registered for .txt.
            Dim filespec As String = """" & CYSUtil.YSUtil_GetAppDataFolder(False) & "Eliminate Duplicates Report.txt" & """"
            ShellExecute(0, "open", filespec, "", "", SW_SHOWNORMAL)
        End If

        duplicateFolderList = Nothing
        eapi = Nothing

        Exit Sub

local_err:
        ' The message shows the last lineNumber reached and Err.Description. The run button is
        ' re-enabled, and Err.Clear then resets the error state before the method returns.
        CYSUtil.YSUtil_MsgBox("Error occurred at line " & lineNumber & ".  Reason: " & Err.Description, MsgBoxStyle.OkOnly, m_section & ".DeleteDuplicates")
        deleteBtn.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 97)
        deleteBtn.Enabled = True

        Err.Clear()

    End Sub

    ''' <summary>
    ''' Items that have no Unread property, or that refuse the change, are skipped silently because
    ''' of On Error Resume Next.
    ''' </summary>
    Private Sub MarkItemUnread(ByRef item As Object)
        'Clear the unread flag so the item no longer appears unopened in the folder in which it was moved to.
        On Error Resume Next
        item.Unread = False
    End Sub
    ''' ***********************************************************
    ''' <summary>
    ''' Generic method for deleting an item or moving it to a specified folder.
    ''' </summary>
    ''' <param name="item">The item to either delete or move</param>
    ''' <param name="moveToFolder">The folder in which to move the item.  This parameter should not
    '''     be passed if the purpose of this method is to delete an item.</param>
    ''' ***********************************************************
    Private Sub DeleteItem(ByRef item As Object, Optional ByRef moveToFolder As Outlook.MAPIFolder = Nothing)
        ' The trial count goes up once per item, before the item is moved or deleted. When
        ' CTrialException sets m_trialLimitReached, this item is still moved or deleted below.
        If (m_isInTrial) Then
            Try
                m_activation.IncrementTrialCount("Eliminate Duplicates", m_section, m_addInId)
            Catch e As CTrialException
                m_trialLimitReached = True
            Catch ex As Exception
                CYSUtil.YSUtil_MsgBox("Error Occurred.  Reason: " & ex.Message, MsgBoxResult.Ok, m_section & ".ExportVCard")
            End Try
        End If
        'Mark unread so that it no appears unopened in its moveToFolder.
        MarkItemUnread(item)
        'if they want to move to a folder(moveToFolder contains data) then simply move the item into the passed in
        'additional folder
        If Not moveToFolder Is Nothing Then
            item.Move(moveToFolder)
        Else
            'If the moveToFolder is nothing then they want to delete, so delete the item.
            item.Delete()
        End If
        ' Because item is ByRef, this also clears the caller's reference.
        item = Nothing

    End Sub

    ''' ***********************************************************
    ''' <summary>
    ''' Responsible for removing unwanted characters and forming a field which the user desires
    ''' to create a sortstring to order a comparison iteration.
    '''    Created for Contacts
    ''' </summary>
    ''' <param name="bodyString">The current string that is going to be searched for duplicates</param>
    ''' <param name="fieldString">The field to append to the current string that contains all other
    ''' desired search items.</param>
    ''' ***********************************************************
    Private Function SmartAppendSortField(ByRef bodyString As String, ByRef fieldString As String) As String
        ' An empty bodyString means no leading separator. So "" plus "[A]" gives "[A]", and "[A]"
        ' plus "[B]" gives "[A], [B]".
        SmartAppendSortField = ""
        If bodyString <> "" Then
            SmartAppendSortField = bodyString & ", "
        End If
        SmartAppendSortField = SmartAppendSortField & fieldString

    End Function

    ''' ***********************************************************
    ''' <summary>
    ''' Responsible for creating  a sort string to order a comparison iteration.  This string is
    ''' compromised based on the fields that the User selected to search for duplicate data
    '''    Created for:  Contacts
    ''' </summary>
    ''' ***********************************************************
    Private Function MakeContactSortString() As String
        Dim strTemp As String = ""
        Dim sortField As String

        'consider all fields that the user wants to search to eliminate duplicate items
        If m_options(m_contactsIndex, m_contactOption_companyName) = "True" Then            'CompanyName
            sortField = "[CompanyName]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_contactsIndex, m_contactOption_lastName) = "True" Then            'LastName
            sortField = "[LastName]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_contactsIndex, m_contactOption_firstName) = "True" Then             'FirstName
            sortField = "[FirstName]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_contactsIndex, m_contactOption_fileAs) = "True" Then            'FileAs
            sortField = "[FileAs]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If


        ' The first index of m_options is the tab index, 1 for contacts. The second index is the
        ' field option on that tab.
        If m_options(m_contactsIndex, m_contactOption_email) = "True" Then            'Email1Address
            sortField = "[Email1Address]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_contactsIndex, m_contactOption_email) = "True" Then            'Email2Address
            sortField = "[Email2Address]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_contactsIndex, m_contactOption_email) = "True" Then             'Email3Address
            sortField = "[Email3Address]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If
        MakeContactSortString = strTemp
    End Function    'MakeContactSortString

    ''' ***********************************************************
    ''' <summary>
    ''' Responsible for creating  a sort string to order a comparison iteration.  This string is
    ''' compromised based on the fields that the User selected to search for duplicate data.
    ''' Created for:  Emails and distribution lists
    ''' </summary>
    ''' ***********************************************************
    Private Function MakeEmailSortString() As String
        Dim strTemp As String = ""
        Dim sortField As String

        'consider all fields that the user wants to search to eliminate duplicate items
        If m_options(m_emailIndex, m_emailOption_subject) = "True" Then            'Subject
            sortField = "[Subject]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_emailIndex, m_emailOption_receivedTime) = "True" Then            'ReceivedTime
            sortField = "[ReceivedTime]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_emailIndex, m_emailOption_senderName) = "True" Then            'SenderName
            sortField = "[SenderName]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_emailIndex, m_emailOption_importance) = "True" Then             'Importance
            sortField = "[Importance]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_emailIndex, m_emailOption_sentTime) = "True" Then             'SentOn(Date)
            sortField = "[SentOn]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_emailIndex, m_emailOption_recipientsName) = "True" Then             'To
            sortField = "[To]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_emailIndex, m_emailOption_body) = "True" Then            'Body
            sortField = "[Body]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        MakeEmailSortString = strTemp
    End Function 'MakeEmailSortString

    ''' ***********************************************************
    ''' <summary>
    ''' Responsible for creating  a sort string to order a comparison iteration.  This string is
    ''' compromised based on the fields that the User selected to search for duplicate data
    ''' Created for:  Appointments
    ''' </summary>
    ''' ***********************************************************
    Private Function MakeApptSortString() As String
        Dim strTemp As String = ""
        Dim sortField As String

        'consider all fields that the user wants to search to eliminate duplicate items
        If m_options(m_appointmentsIndex, m_apptOption_subject) = "True" Then            'Subject
            sortField = "[Subject]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_appointmentsIndex, m_apptOption_start) = "True" Then            'Start
            sortField = "[Start]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_appointmentsIndex, m_apptOption_end) = "True" Then            'End
            sortField = "[End]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_appointmentsIndex, m_apptOption_requiredAttendees) = "True" Then             'RequiredAttendees
            sortField = "[RequiredAttendees]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If


        If m_options(m_appointmentsIndex, m_apptOption_location) = "True" Then             'Location
            sortField = "[Location]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_appointmentsIndex, m_apptOption_body) = "True" Then            'Body
            sortField = "[body]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        MakeApptSortString = strTemp
    End Function    'MakeApptSortString

    ''' ***********************************************************
    ''' <summary>
    ''' Responsible for creating  a sort string to order a comparison iteration.  This string is
    ''' compromised based on the fields that the User selected to search for duplicate data
    ''' Created for:  Tasks
    ''' </summary>
    ''' ***********************************************************
    Private Function MakeTaskSortString() As String
        Dim strTemp As String = ""
        Dim sortField As String

        'consider all fields that the user wants to search to eliminate duplicate items
        If m_options(m_tasksIndex, m_taskOption_subject) = "True" Then            'Subject
            sortField = "[Subject]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_tasksIndex, m_taskOption_dueDate) = "True" Then            'DueDate
            sortField = "[DueDate]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_tasksIndex, m_taskOption_startDate) = "True" Then             'StartDate
            sortField = "[StartDate]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_tasksIndex, m_taskOption_status) = "True" Then            'Status
            sortField = "[Status]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If


        If m_options(m_tasksIndex, m_taskOption_importance) = "True" Then             'Importance
            sortField = "[Importance]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_tasksIndex, m_taskOption_percentComplete) = "True" Then            'PercentComplete
            sortField = "[PercentComplete]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_tasksIndex, m_taskOption_owner) = "True" Then             'Owner
            sortField = "[Owner]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_tasksIndex, m_taskOption_body) = "True" Then             'Body
            sortField = "[Body]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        MakeTaskSortString = strTemp
    End Function    'MakeTaskSortString

    ''' ***********************************************************
    ''' <summary>
    ''' Responsible for creating  a sort string to order a comparison iteration.  This string is
    ''' compromised based on the fields that the User selected to search for duplicate data
    ''' Created for:  Notes and Sent
    ''' </summary>
    ''' ***********************************************************
    Private Function MakeNoteSortString() As String
        Dim strTemp As String = ""
        Dim sortField As String

        'consider all fields that the user wants to search to eliminate duplicate items
        If m_options(m_notesIndex, m_noteOption_subject) = "True" Then            'Subject
            sortField = "[Subject]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_notesIndex, m_noteOption_color) = "True" Then            'Color
            sortField = "[Color]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        If m_options(m_notesIndex, m_noteOption_body) = "True" Then             'Body
            sortField = "[Body]"
            strTemp = SmartAppendSortField(strTemp, sortField)
        End If

        MakeNoteSortString = strTemp
    End Function    'MakeNoteSortString

End Class
