' Drives the buttons of a tabbed user control that collects Outlook folders to scan, and a
' destination folder, for each item kind, then starts DeleteDuplicates for the selected tab. The
' folder pickers write into shared per-tab state (m_duplicatesFolderList,
' m_duplicatesAcrossFolderList, m_moveToFolderList), mirror the chosen names into that tab's list
' or text box, and call SetDirty. The delete handler first works out the installed module by
' reading .lic files beside the application, builds a fresh activation object from the resulting
' section and id, and applies the trial check. It runs DeleteDuplicates only when no unapplied
' changes remain. Handlers shared by eight buttons find their controls by comparing
' vsIndexTab1.SelectedIndex with the per-kind index fields.
Option Strict Off
Option Explicit On

Imports System.Collections.ObjectModel
Imports Microsoft.Office.Interop

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl
    Implements ElnetoInterfaceEngine.IModulePropAPI

    ''' <summary>
    ''' Maps the exact text "True" to 1 and any other text to 0, so a missing or differently worded
    ''' value counts as false.
    ''' </summary>
    Private Function Translate(ByRef myValue As String) As Integer
        If myValue = "True" Then
            Return 1
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Of all messages, only "ResetHelpText" has an effect: it clears m_lastHotHelp so the next
    ''' hot-help lookup starts fresh. theData is ignored, and the reply is "ok" for every message,
    ''' known or not.
    ''' </summary>
    Public Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String Implements ElnetoInterfaceEngine.IModulePropAPI.SendPropMessage
        If theMessage = "ResetHelpText" Then
            m_lastHotHelp = ""
        End If
        Return "ok"
    End Function

    ''' <summary>
    ''' Sets m_addInId and the shared m_section from the contents of the .lic files in the
    ''' application folder. Each file whose full text matches a known module name overwrites both
    ''' values, and text that matches nothing leaves them as they were. With a single file, that
    ''' file decides the values. With several files, the scan stops at the first point where the
    ''' shared section equals currentSection; otherwise the last recognised file wins.
    ''' </summary>
    Private Sub InitializeAddInFriendlyName(Optional ByVal currentSection As String = "")
        ' The file list is filtered by mask and folder, and FileCount and FileName(i) are read
        ' from it by index.
        Dim allFiles As New ElnetoShared.CFileList
        allFiles.FileNameMask = "*.lic"
        allFiles.FolderName = My.Application.Info.DirectoryPath

        WriteToLog("GetAddInFriendlyName", "Looking for " & My.Application.Info.DirectoryPath & "\*.lic")
        WriteToLog("GetAddInFriendlyName", "Found " & allFiles.FileCount & " candidates")

        For myIndex As Integer = 0 To allFiles.FileCount - 1
            WriteToLog("GetAddInFriendlyName", "Checking " & allFiles.FileName(myIndex))

            Dim myContents As String
            ' ReadContents drops one trailing CRLF, so a file written as a single line with a
            ' newline still compares equal to the names below.
            myContents = ReadContents(My.Application.Info.DirectoryPath & "\" & allFiles.FileName(myIndex))

            ' Comparisons are against the whole file text, so extra spaces or a second line stop a
            ' file from matching any module.
            If myContents = "Duplicate Appointments Eliminator" Then
                m_addInId = 8
                Globals_Renamed.m_section = "DuplicateAppointmentsEliminator"
            ElseIf myContents = "Duplicate Contacts Eliminator" Then
                m_addInId = 9
                Globals_Renamed.m_section = "DuplicateContactsEliminator"
            ElseIf myContents = "Duplicate Email Eliminator" Then
                m_addInId = 10
                Globals_Renamed.m_section = "DuplicateEmailEliminator"
            ElseIf myContents = "Duplicate Email Eliminator Across Folders" Then
                m_addInId = 11
                Globals_Renamed.m_section = "DuplicateEliminatorAcross"
            ElseIf myContents = "Duplicate Journals Eliminator" Then
                m_addInId = 12
                Globals_Renamed.m_section = "DuplicateEliminatorJournals"
            ElseIf myContents = "Duplicate Notes Eliminator" Then
                m_addInId = 13
                Globals_Renamed.m_section = "DuplicateEliminatorNotes"
            ElseIf myContents = "Duplicate Posts Eliminator" Then
                m_addInId = 14
                Globals_Renamed.m_section = "DuplicateEliminatorPosts"
            ElseIf myContents = "Duplicate Tasks Eliminator" Then
                m_addInId = 15
                Globals_Renamed.m_section = "DuplicateEliminatorTasks"
            ElseIf myContents = "Duplicate Eliminator Bundle" Or myContents = "Eliminator Bundle" Then
                m_addInId = 32
                Globals_Renamed.m_section = "DuplicateEliminatorBundle"
            End If

            ' The check runs after every file, recognised or not. The delete handler passes the
            ' current m_section as currentSection. In that case an unrecognised first file leaves
            ' m_section unchanged, so it already equals currentSection and the scan ends at once.
            ' Example: with files reading "Duplicate Email Eliminator" and "Duplicate Contacts
            ' Eliminator", and currentSection "DuplicateContactsEliminator", the first file sets
            ' the email section and the scan goes on. The second file sets section 9 and returns.
            If allFiles.FileCount > 1 Then
                '++++++++++++++++++++++++++++++++++++++++++
                'look to see if we are currently running the correct branded file
                If currentSection = Globals_Renamed.m_section Then
                    Return
                End If
            End If
        Next myIndex
    End Sub

    ''' <summary>
    ''' Returns the file's text with at most one trailing CRLF removed. On any error it shows a
    ''' message box and returns Nothing, which matches none of the module names in the caller.
    ''' </summary>
    Private Function ReadContents(ByRef filePath As String) As String
        On Error GoTo Err_ReadContents

        Dim outStream As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(filePath)
        Dim myVanilla As String = outStream.ReadToEnd()

        ' Only one CRLF is cut. For "Duplicate Notes Eliminator" followed by CRLF, the length 28
        ' becomes 26 and the name matches; a file ending in two CRLFs keeps one and matches
        ' nothing.
        If myVanilla.EndsWith(vbCrLf) Then
            ReadContents = myVanilla.Substring(0, Len(myVanilla) - 2)
        Else
            ReadContents = myVanilla
        End If

        outStream.Close()
        Exit Function
Err_ReadContents:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, MsgBoxResult.Ok, Globals_Renamed.m_section & ".ReadContacts (" & filePath & ")")
    End Function

    ''' <summary>
    ''' Shared by the eight per-tab delete buttons; the selected tab index chooses which item kind
    ''' DeleteDuplicates works on.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete1.Click, cmdDelete2.Click, cmdDelete3.Click, cmdDelete4.Click, cmdDelete5.Click, cmdDelete6.Click, cmdDelete7.Click, cmdDelete8.Click
        Dim myTab As Short
        myTab = CShort(vsIndexTab1.SelectedIndex)

        ' The module identity is refreshed before the activation object is built, because that
        ' object is constructed from m_section and m_addInId.
        Call InitializeAddInFriendlyName(Globals_Renamed.m_section)
        ' A new activation object is created on every click, so trial state is re-read each time
        ' rather than cached from an earlier run.
        m_activation = New ElnetoRegistration.CActivation(Globals_Renamed.m_section, m_addInId)

        WriteToLog("cmdDelete", "name, section, id, tab index: " & "Eliminate Duplicates" & ", " & Globals_Renamed.m_section & ", " & m_addInId & ", " & myTab)

        Dim myResult As Integer

        m_isInTrial = m_activation.IsInTrialMode
        WriteToLog("cmdDelete", "inTrial: " & m_isInTrial.ToString)

        If m_isInTrial Then
            ' IsTrialCountDone returns an Integer, and comparing it with Nothing below tests for
            ' 0.
            myResult = m_activation.IsTrialCountDone("Eliminate Duplicates", Globals_Renamed.m_section, m_addInId)

            ' A result of 0 shows the localized stop message and leaves without deleting. Any
            ' other value shows the note and then carries on.
            If myResult = Nothing Then
                MsgBox(ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(99)) & CStr(100) & ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(100)), vbOKOnly, ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, CStr(101)))
                ' The activation object is released on the stop path only; on the continue path it
                ' stays in m_activation.
                m_activation = Nothing
                Exit Sub
            Else
                MsgBox("Note: The trial mode will only remove 100 duplicates.", vbOKOnly, "Eliminate Duplicates")
            End If
        End If

        ' SetDirty is called by every folder picker here, so choosing folders without pressing
        ' Apply blocks deletion with this message.
        If m_isDirty Then
            MsgBox("You must click Apply in order to continue.", vbOKOnly, "Eliminate Duplicates")
        Else
            Call DeleteDuplicates(myTab)
        End If

    End Sub

    ''' <summary>
    ''' Shared by the eight per-tab single-folder buttons. It replaces that tab's search folders
    ''' with the one folder picked. Errors anywhere in the handler are reported by a message box and
    ''' cleared, so the click never raises.
    ''' </summary>
    Private Sub cmdChooseFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChooseFolder1.Click, cmdChooseFolder2.Click, cmdChooseFolder3.Click, cmdChooseFolder4.Click, cmdChooseFolder5.Click, cmdChooseFolder6.Click, cmdChooseFolder7.Click, cmdChooseFolder8.Click
        '++++++++++++++++++++++++++++++++++++++++++
        'choose a folder in which to look for duplicates
        'this is for same-folder duplicates
        On Error GoTo Err_cmdDuplicatesFolder_Click

        Dim myTab As Integer
        Dim myApplication As Outlook.Application
        Dim myNameSpace As Outlook.NameSpace
        Dim myFolder As Outlook.MAPIFolder
        Dim myDic As New Dictionary(Of String, ElnetoShared.CFolder)
        Dim mySingleFolder As ElnetoShared.CFolder

        ' The host supplies the Outlook application object; the MAPI namespace provides the
        ' standard folder picker.
        myApplication = CType(m_host.OutlookApplication, Outlook.Application)
        myNameSpace = myApplication.GetNamespace("MAPI")

        ' PickFolder returns Nothing when the user cancels, and in that case no state or list is
        ' changed.
        myFolder = myNameSpace.PickFolder()

        If Not myFolder Is Nothing Then
            Dim myList As C1.Win.C1List.C1List = Nothing

            myTab = vsIndexTab1.SelectedIndex

            ' The tab index must equal one of the eight index fields. Otherwise myList stays
            ' Nothing and the next call raises, which ends in the error handler.
            Select Case myTab
                Case m_emailIndex
                    myList = lstFolderName1
                Case m_contactsIndex
                    myList = lstFolderName2
                Case m_appointmentsIndex
                    myList = lstFolderName3
                Case m_tasksIndex
                    myList = lstFolderName4
                Case m_notesIndex
                    myList = lstFolderName5
                Case m_journalsIndex
                    myList = lstFolderName6
                Case m_postsIndex
                    myList = lstFolderName7
                Case m_acrossIndex
                    myList = lstFolderName8
            End Select

            ' The list shows only the single new folder, matching the one-entry dictionary stored
            ' below.
            myList.ClearItems()

            myList.AddItem(myFolder.Name)


            ' Name is kept for display, while EntryId and StoreId are kept together so the folder
            ' can be found again in whichever store it belongs to.
            mySingleFolder = New ElnetoShared.CFolder
            mySingleFolder.Name = myFolder.Name
            mySingleFolder.EntryId = myFolder.EntryID
            mySingleFolder.StoreId = myFolder.StoreID

            'the LHS of the dictionary key, the EntryId, is a unique string
            '      so this is fine no matter how many folders from different stores are put in here
            myDic.Add(mySingleFolder.EntryId & ":" & mySingleFolder.StoreId, mySingleFolder)

            mySingleFolder = Nothing

            'add the dictionary to the array
            m_duplicatesFolderList(myTab) = Nothing
            ' The whole per-tab dictionary is replaced, so any folders chosen earlier with the
            ' multi-folder picker for this tab are dropped.
            m_duplicatesFolderList(myTab) = myDic
            ' Marks the settings as changed; the delete handler refuses to run until they are
            ' applied.
            SetDirty()
        End If

        myDic = Nothing
        myFolder = Nothing
        myNameSpace = Nothing
        myApplication = Nothing

        Exit Sub
Err_cmdDuplicatesFolder_Click:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, vbOKOnly, "EliminateDuplicates.ChooseFolder")
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Shared by the eight per-tab multi-folder buttons. It hands the tab's current folder
    ''' dictionary to the extended MAPI picker, captioned with localized string 111. It has no error
    ''' handler, unlike the single-folder handler.
    ''' </summary>
    Private Sub cmdMultiFolders_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChooseMulti1.Click, cmdChooseMulti2.Click, cmdChooseMulti3.Click, cmdChooseMulti4.Click, cmdChooseMulti5.Click, cmdChooseMulti6.Click, cmdChooseMulti7.Click, cmdChooseMulti8.Click
        '++++++++++++++++++++++++++++++++++++++++++
        'choose a folder in which to look for duplicates
        'this is for same-folder duplicates
        Dim myTab As Integer = vsIndexTab1.SelectedIndex

        Dim myApplication As Outlook.Application = CType(m_host.OutlookApplication, Outlook.Application)
        Dim myResult As Boolean
        Dim myExtendedMAPI As New ElnetoShared.CExtendedMAPIProperties
        Dim myCaption As String = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 111)
        ' The picker receives this tab's entry of m_duplicatesFolderList, so the folders already
        ' chosen are what it starts from.
        myResult = myExtendedMAPI.PickOutlookFolders(myApplication, True, m_duplicatesFolderList(myTab), myCaption, "")

        ' A False result, for example on cancel, leaves the list and the dirty flag untouched.
        If myResult Then
            Dim myList As C1.Win.C1List.C1List = Nothing

            If myTab = m_emailIndex Then
                myList = lstFolderName1
            ElseIf myTab = m_contactsIndex Then
                myList = lstFolderName2
            ElseIf myTab = m_appointmentsIndex Then
                myList = lstFolderName3
            ElseIf myTab = m_tasksIndex Then
                myList = lstFolderName4
            ElseIf myTab = m_notesIndex Then
                myList = lstFolderName5
            ElseIf myTab = m_journalsIndex Then
                myList = lstFolderName6
            ElseIf myTab = m_postsIndex Then
                myList = lstFolderName7
            ElseIf myTab = m_acrossIndex Then
                myList = lstFolderName8
            End If

            ' The list is rebuilt from m_duplicatesFolderList(myTab) after the picker returns.
            ' Whatever that entry holds at this point is exactly what the user sees.
            myList.ClearItems()


            ' Only folder names are shown; keys of the form EntryId:StoreId stay in the dictionary
            ' for later lookup.
            For Each kvp As KeyValuePair(Of String, ElnetoShared.CFolder) In m_duplicatesFolderList(myTab)
                myList.AddItem(kvp.Value.Name)
            Next

            SetDirty()
        End If

        myExtendedMAPI = Nothing

        myApplication = Nothing
    End Sub

    ''' <summary>
    ''' The single-folder choice for the across-folders search. It uses its own field,
    ''' m_duplicatesAcrossFolderList, and list control instead of the per-tab array, and replaces
    ''' any earlier selection with one folder.
    ''' </summary>
    Private Sub cmdAcrossDuplicateFolders_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAcrossDuplicateFolders.Click
        '++++++++++++++++++++++++++++++++++++++++++
        'choose a folder in which to look for duplicates
        On Error GoTo Err_cmdAcrossDuplicatesFolder_Click

        Dim myApplication As Outlook.Application
        Dim myNameSpace As Outlook.NameSpace
        Dim myFolder As Outlook.MAPIFolder
        Dim myDic As New Dictionary(Of String, ElnetoShared.CFolder)
        Dim mySingleFolder As ElnetoShared.CFolder

        myApplication = CType(m_host.OutlookApplication, Outlook.Application)
        myNameSpace = myApplication.GetNamespace("MAPI")

        ' On cancel, PickFolder returns Nothing and only the focus call below still runs.
        myFolder = myNameSpace.PickFolder()

        If Not myFolder Is Nothing Then
            lstAcrossFolderName.ClearItems()

            lstAcrossFolderName.AddItem(myFolder.Name)


            mySingleFolder = New ElnetoShared.CFolder
            mySingleFolder.Name = myFolder.Name
            mySingleFolder.EntryId = myFolder.EntryID
            mySingleFolder.StoreId = myFolder.StoreID

            'the LHS of the dictionary key, the EntryId, is a unique string
            '      so this is fine no matter how many folders from different stores are put in here
            myDic.Add(mySingleFolder.EntryId & ":" & mySingleFolder.StoreId, mySingleFolder)

            mySingleFolder = Nothing

            'add the dictionary to the array
            m_duplicatesAcrossFolderList = Nothing
            ' The whole dictionary is replaced, so folders chosen earlier with the across
            ' multi-folder picker are discarded.
            m_duplicatesAcrossFolderList = myDic
            SetDirty()
        End If

        ' Focus is handed back to the host after the picker closes, whether or not a folder was
        ' chosen. The error path skips this call.
        m_host.SetFocus()
        myDic = Nothing
        myFolder = Nothing
        myNameSpace = Nothing
        myApplication = Nothing

        Exit Sub
Err_cmdAcrossDuplicatesFolder_Click:
        ElnetoShared.CYSUtil.YSUtil_MsgBox("Error occurred.  Reason: " & Err.Description, vbOKOnly, "EliminateDuplicates.cmdAcrossDuplicatesFolder_Click")
        Err.Clear()
    End Sub

    ''' <summary>
    ''' The multi-folder counterpart for the across-folders search. It passes the existing across
    ''' dictionary to the extended MAPI picker and, on success, lists the names it then holds.
    ''' </summary>
    Private Sub cmdAcrossMultiFolders_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAcrossMultiFolders.Click
        '++++++++++++++++++++++++++++++++++++++++++
        'choose a folder in which to look for duplicates
        Dim myApplication As Outlook.Application = CType(m_host.OutlookApplication, Outlook.Application)
        Dim myExtendedMAPI As New ElnetoShared.CExtendedMAPIProperties
        Dim myCaption As String = ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 111)
        ' The current selection is handed to the picker, and the same field is read back below
        ' when the result is True.
        Dim myResult As Boolean = myExtendedMAPI.PickOutlookFolders(myApplication, True, m_duplicatesAcrossFolderList, myCaption, "")

        If myResult Then
            Dim myDic As Dictionary(Of String, ElnetoShared.CFolder)
            myDic = m_duplicatesAcrossFolderList

            ' The list is cleared and refilled from the dictionary, so it always mirrors
            ' m_duplicatesAcrossFolderList after a successful pick.
            lstAcrossFolderName.ClearItems()

            For Each kvp As KeyValuePair(Of String, ElnetoShared.CFolder) In myDic
                lstAcrossFolderName.AddItem(kvp.Value.Name)
            Next

            myDic = Nothing
            SetDirty()
        End If

        myExtendedMAPI = Nothing

        myApplication = Nothing
    End Sub

    ''' <summary>
    ''' Shared by the eight per-tab destination buttons. It picks one Outlook folder as that tab's
    ''' destination, stores it, and switches the tab from the delete option to the move option.
    ''' </summary>
    Private Sub cmdMoveTo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMoveTo1.Click, cmdMoveTo2.Click, cmdMoveTo3.Click, cmdMoveTo4.Click, cmdMoveTo5.Click, cmdMoveTo6.Click, cmdMoveTo7.Click, cmdMoveTo8.Click
        Dim myTab As Integer = vsIndexTab1.SelectedIndex
        Dim txtMoveTo As C1.Win.C1Input.C1TextBox = Nothing
        Dim optMove As RadioButton = Nothing
        Dim optDelete As RadioButton = Nothing
        Dim cmdMoveTo As C1.Win.C1Input.C1Button = Nothing

        ' Four controls are resolved per tab: the destination text box, the move and delete
        ' options, and the button that gets focus back. A tab index matching none of the fields
        ' leaves them Nothing.
        If myTab = m_emailIndex Then
            txtMoveTo = txtMoveTo1
            optMove = optMove1
            optDelete = optDelete1
            cmdMoveTo = cmdMoveTo1
        ElseIf myTab = m_contactsIndex Then
            txtMoveTo = txtMoveTo2
            optMove = optMove2
            optDelete = optDelete2
            cmdMoveTo = cmdMoveTo2
        ElseIf myTab = m_appointmentsIndex Then
            txtMoveTo = txtMoveTo3
            optMove = optMove3
            optDelete = optDelete3
            cmdMoveTo = cmdMoveTo3
        ElseIf myTab = m_tasksIndex Then
            txtMoveTo = txtMoveTo4
            optMove = optMove4
            optDelete = optDelete4
            cmdMoveTo = cmdMoveTo4
        ElseIf myTab = m_notesIndex Then
            txtMoveTo = txtMoveTo5
            optMove = optMove5
            optDelete = optDelete5
            cmdMoveTo = cmdMoveTo5
        ElseIf myTab = m_journalsIndex Then
            txtMoveTo = txtMoveTo6
            optMove = optMove6
            optDelete = optDelete6
            cmdMoveTo = cmdMoveTo6
        ElseIf myTab = m_postsIndex Then
            txtMoveTo = txtMoveTo7
            optMove = optMove7
            optDelete = optDelete7
            cmdMoveTo = cmdMoveTo7
        ElseIf myTab = m_acrossIndex Then
            txtMoveTo = txtMoveTo8
            optMove = optMove8
            optDelete = optDelete8
            cmdMoveTo = cmdMoveTo8
        End If

        Dim myApplication As Outlook.Application = CType(m_host.OutlookApplication, Outlook.Application)


        Dim myNameSpace As Outlook.NameSpace = myApplication.GetNamespace("MAPI")


        ' PickFolder returns Nothing on cancel. In that case nothing is stored, and only the focus
        ' and cleanup steps run.
        Dim myFolder As Outlook.MAPIFolder = myNameSpace.PickFolder

        If Not myFolder Is Nothing Then
            '++++++++++++++++++++++++++++++++++++++++
            'check to make sure we are moving to the same type of folder as the original
            If myTab = m_emailIndex Then
                ' The destination's DefaultItemType is compared with the tab's item kind. A
                ' mismatch asks a yes/no question built from localized strings 84 and 85 plus one
                ' per kind. No leaves without changing anything, and Yes accepts the folder
                ' anyway.
                If myFolder.DefaultItemType <> Outlook.OlItemType.olMailItem Then
                    Dim myResult As MsgBoxResult = MsgBox(ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 84) & myFolder.Name & ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 86), MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 85))
                    If myResult = MsgBoxResult.No Then
                        myFolder = Nothing
                        myNameSpace = Nothing
                        myApplication = Nothing
                        Exit Sub
                    End If
                End If
            ElseIf myTab = m_contactsIndex Then
                If myFolder.DefaultItemType <> Outlook.OlItemType.olContactItem Then
                    Dim myResult As MsgBoxResult = MsgBox(ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 84) & myFolder.Name & ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 87), MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 85))
                    If myResult = MsgBoxResult.No Then
                        myFolder = Nothing
                        myNameSpace = Nothing
                        myApplication = Nothing
                        Exit Sub
                    End If
                End If
            ElseIf myTab = m_appointmentsIndex Then
                If myFolder.DefaultItemType <> Outlook.OlItemType.olAppointmentItem Then
                    Dim myResult As MsgBoxResult = MsgBox(ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 84) & myFolder.Name & ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 88), MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 85))
                    If myResult = MsgBoxResult.No Then
                        myFolder = Nothing
                        myNameSpace = Nothing
                        myApplication = Nothing
                        Exit Sub
                    End If
                End If
            ElseIf myTab = m_tasksIndex Then
                If myFolder.DefaultItemType <> Outlook.OlItemType.olTaskItem Then
                    Dim myResult As MsgBoxResult = MsgBox(ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 84) & myFolder.Name & ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 127), MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 85))
                    If myResult = MsgBoxResult.No Then
                        myFolder = Nothing
                        myNameSpace = Nothing
                        myApplication = Nothing
                        Exit Sub
                    End If
                End If
            ElseIf myTab = m_notesIndex Then
                If myFolder.DefaultItemType <> Outlook.OlItemType.olNoteItem Then
                    Dim myResult As MsgBoxResult = MsgBox(ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 84) & myFolder.Name & ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 128), MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 85))
                    If myResult = MsgBoxResult.No Then
                        myFolder = Nothing
                        myNameSpace = Nothing
                        myApplication = Nothing
                        Exit Sub
                    End If
                End If
            ElseIf myTab = m_journalsIndex Then
                If myFolder.DefaultItemType <> Outlook.OlItemType.olJournalItem Then
                    Dim myResult As MsgBoxResult = MsgBox(ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 84) & myFolder.Name & ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 129), MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 85))
                    If myResult = MsgBoxResult.No Then
                        myFolder = Nothing
                        myNameSpace = Nothing
                        myApplication = Nothing
                        Exit Sub
                    End If
                End If
            ElseIf myTab = m_postsIndex Then
                If myFolder.DefaultItemType <> Outlook.OlItemType.olPostItem Then
                    Dim myResult As MsgBoxResult = MsgBox(ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 84) & myFolder.Name & ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 130), MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 85))
                    If myResult = MsgBoxResult.No Then
                        myFolder = Nothing
                        myNameSpace = Nothing
                        myApplication = Nothing
                        Exit Sub
                    End If
                End If
            ElseIf myTab = m_acrossIndex Then
                ' The across-folders tab expects mail folders, like the email tab, but uses its
                ' own message string, 131.
                If myFolder.DefaultItemType <> Outlook.OlItemType.olMailItem Then
                    Dim myResult As MsgBoxResult = MsgBox(ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 84) & myFolder.Name & ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 131), MsgBoxStyle.YesNo + MsgBoxStyle.MsgBoxSetForeground, ElnetoShared.CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 85))
                    If myResult = MsgBoxResult.No Then
                        myFolder = Nothing
                        myNameSpace = Nothing
                        myApplication = Nothing
                        Exit Sub
                    End If
                End If
            End If
            ' Only the name is displayed; the IDs needed to reach the folder are kept in
            ' m_moveToFolderList.
            txtMoveTo.Text = myFolder.Name


            Dim mySingleFolder As New ElnetoShared.CFolder
            mySingleFolder.Name = myFolder.Name
            mySingleFolder.EntryId = myFolder.EntryID
            mySingleFolder.StoreId = myFolder.StoreID

            ' Each tab's destination is a new one-element collection, so a new pick replaces the
            ' previous destination instead of adding to it.
            m_moveToFolderList(myTab) = Nothing
            m_moveToFolderList(myTab) = New Collection(Of ElnetoShared.CFolder)
            m_moveToFolderList(myTab).Add(mySingleFolder)

            ' Choosing a destination implies moving, so the move option is selected and delete
            ' cleared, keeping the pair exclusive.
            optMove.Checked = True
            optDelete.Checked = False

            mySingleFolder = Nothing

        End If
        ' Focus goes back to this tab's move button after a pick or a cancel. The No answer on a
        ' type mismatch exits before reaching this line.
        cmdMoveTo.Focus()

        myFolder = Nothing
        myNameSpace = Nothing
        myApplication = Nothing
    End Sub

    ''' <summary>
    ''' Removes every trailing CR and LF from a body, however many there are, then trims spaces from
    ''' both ends.
    ''' </summary>
    Private Function Strip(ByVal body As String) As String
        '+++++++++++++++++++++++++++++++++++++++++++++++++++
        'something is putting extra CR/LFs at the end of some bodies ???
        'I think it is this ???
        'sometimes the body ends with more than one CRLF
        'this appears to be a bug with the ReadFile call, which produces a CRLF every 1024 characters
        'reverse the body and find the last non-CR non-LF and truncate at that point

        If body <> "" Then
            Dim i As Integer
            Dim x As String
            ' Walks back from the last character until it finds one that is neither CR nor LF. i
            ' then holds the length to keep.
            For i = Len(body) To 1 Step -1
                x = Mid(body, i, 1)
                If x <> vbCr And x <> vbLf Then
                    Exit For
                End If
            Next i
            ' Example: for "abc " followed by two CRLFs (length 8), positions 8 down to 5 are CR
            ' or LF and position 4 is a space, so i is 4. Mid gives "abc ", and Trim gives "abc".
            ' If every character is CR or LF, the loop ends with i at 0 and the result is empty.
            body = Trim(Mid(body, 1, i))
        Else
            ' An empty body skips the scan, since the loop would have nothing to check.
            body = Trim(body)
        End If
        Return body
    End Function
End Class
