' Builds Outlook sort strings from per-type option flags and runs a duplicate-elimination pass
' over one folder. The sort-string builders read "True"/other flags from the m_options table.
' EliminateDuplicates picks a builder, a folder label and a progress bar by indexType, then sorts
' the folder's Items so that likely duplicates sit next to each other. It then walks the adjacent
' pairs from last to first, and a type-specific comparer decides each pair. A comparer result of 1
' counts as a removal and a result of 2 as a found duplicate. In demo mode a running count is read
' from and saved to the "WindowPositionSetting" setting.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System
Imports SharedCode = ElnetoShared.CYSUtil
Imports ElnetoShared.CYSUtil
Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl
    Implements ElnetoInterfaceEngine.IModulePropAPI

    ''' <summary>
    ''' Checks the journal flags in the fixed order Subject, Body, Start, End, ContactNames, and
    ''' adds each selected field through SmartAppendSortField. A flag counts only when it equals the
    ''' exact string "True", so "true" or "False" both skip that field. If no flag is set the result
    ''' is "", which EliminateDuplicates treats as nothing selected and answers with -1.
    ''' </summary>
    Private Function MakeJournalSortString() As String
        Dim tempString As String
        Dim myString As String
        myString = ""
        If m_options(m_journalsIndex, m_journalOption_subject) = "True" Then
            tempString = "[Subject]"
            myString = SmartAppendSortField(myString, tempString)
        End If
        If m_options(m_journalsIndex, m_journalOption_body) = "True" Then
            tempString = "[Body]"
            myString = SmartAppendSortField(myString, tempString)

        End If
        If m_options(m_journalsIndex, m_journalOption_start) = "True" Then
            tempString = "[Start]"
            myString = SmartAppendSortField(myString, tempString)

        End If
        If m_options(m_journalsIndex, m_journalOption_end) = "True" Then
            tempString = "[End]"
            myString = SmartAppendSortField(myString, tempString)

        End If
        If m_options(m_journalsIndex, m_journalOption_contactNames) = "True" Then
            tempString = "[ContactNames]"
            myString = SmartAppendSortField(myString, tempString)

        End If

        Return myString


    End Function
    ''' <summary>
    ''' Same pattern for posts, in the order Subject, ReceivedTime, SenderName, Importance, SentOn,
    ''' Body. The sentTime option maps to the Outlook field name [SentOn].
    ''' </summary>
    Private Function MakePostSortString() As String
        Dim tempString As String
        Dim myString As String
        myString = ""
        If m_options(m_postsIndex, m_postOption_subject) = "True" Then
            tempString = "[Subject]"
            myString = SmartAppendSortField(myString, tempString)
        End If
        If m_options(m_postsIndex, m_postOption_receivedTime) = "True" Then
            tempString = "[ReceivedTime]"
            myString = SmartAppendSortField(myString, tempString)
        End If
        If m_options(m_postsIndex, m_postOption_senderName) = "True" Then
            tempString = "[SenderName]"
            myString = SmartAppendSortField(myString, tempString)
        End If

        If m_options(m_postsIndex, m_postOption_importance) = "True" Then
            tempString = "[Importance]"
            myString = SmartAppendSortField(myString, tempString)
        End If

        If m_options(m_postsIndex, m_postOption_sentTime) = "True" Then
            tempString = "[SentOn]"
            myString = SmartAppendSortField(myString, tempString)
        End If
        If m_options(m_postsIndex, m_postOption_body) = "True" Then
            tempString = "[Body]"
            myString = SmartAppendSortField(myString, tempString)

        End If

        Return myString

    End Function
    ''' <summary>
    ''' Reads the email row of m_options (m_emailIndex), so the across pass is driven by the email
    ''' option flags. It adds [To] when the recipients-name option is set. On Outlook versions other
    ''' than 12 the caller replaces this string with a fixed one.
    ''' </summary>
    Private Function MakeAcrossSortString() As String
        Dim tempString As String
        Dim myString As String
        myString = ""
        If m_options(m_emailIndex, m_emailOption_subject) = "True" Then
            tempString = "[Subject]"
            myString = SmartAppendSortField(myString, tempString)
        End If
        If m_options(m_emailIndex, m_emailOption_receivedTime) = "True" Then
            tempString = "[ReceivedTime]"
            myString = SmartAppendSortField(myString, tempString)
        End If
        If m_options(m_emailIndex, m_emailOption_senderName) = "True" Then
            tempString = "[SenderName]"
            myString = SmartAppendSortField(myString, tempString)
        End If

        If m_options(m_emailIndex, m_emailOption_importance) = "True" Then
            tempString = "[Importance]"
            myString = SmartAppendSortField(myString, tempString)
        End If

        If m_options(m_emailIndex, m_emailOption_sentTime) = "True" Then
            tempString = "[SentOn]"
            myString = SmartAppendSortField(myString, tempString)
        End If
        If m_options(m_emailIndex, m_emailOption_recipientsName) = "True" Then
            tempString = "[To]"
            myString = SmartAppendSortField(myString, tempString)
        End If
        If m_options(m_emailIndex, m_emailOption_body) = "True" Then
            tempString = "[Body]"
            myString = SmartAppendSortField(myString, tempString)
        End If
        Return myString

    End Function
    ''' <summary>
    ''' Returns the number of items the comparers reported as removed. It returns -1 when no sort
    ''' field is selected or indexType matches no known type, and 0 when olFolder is Nothing or the
    ''' demo limit is already reached. On a runtime error it returns the count reached so far.
    ''' </summary>
    Private Function EliminateDuplicates(ByRef indexType As Short, ByRef olFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, Optional ByRef moveToFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing) As Integer

        ' This function eliminates duplicates

        On Error GoTo ErrHand

        Const conProcName As String = "EliminateDuplicates"

        ' Checkpoint value that ErrHand reports, so a failure can be placed in a phase; for
        ' example 12 means the failure came while fetching item intI-1.
        Dim intLastLineNumber As Integer = 2
            Dim intI As Integer
            Dim objPost As Object
            Dim objPrev As Object
            Dim objPostAttach As Object
            Dim intCount As Integer
            Dim intX As Integer
            Dim imyResult As Integer
            Dim duplicateFoundCount As Integer
            Dim intMod As Integer
            Dim dlgResult As MsgBoxResult
            Dim bIsInDemo As Boolean
            Dim lbl As C1.Win.C1SuperTooltip.C1SuperLabel = Nothing
            Dim prog As ProgressBar = Nothing


            Dim engine As ElnetoInterfaceEngine.IEngineAPI
            Dim deleteCount As Integer


            objPostAttach = Nothing

            ' The engine is asked for demo mode by message, and only the exact reply "yes" turns
            ' it on. The reference is dropped immediately after.
            engine = CType(m_host.engine, ElnetoInterfaceEngine.IEngineAPI)
            With engine
                If .YSSendMessageToModule("engine", "isInDemo") = "yes" Then
                    bIsInDemo = True
                End If
            End With
            engine = Nothing

            If bIsInDemo Then
                ' The stored count defaults to "0" when absent. At 100 or more the message is
                ' shown and the jump to CleanupAndExit writes the count back unchanged and returns
                ' 0, since deleteCount is still 0.
                m_demoCount = GetSetting(SharedCode.YSUtil_GetAppTitle, SharedCode.YSUtil_GetAppTitle, "WindowPositionSetting", "0")
                If m_demoCount >= 100 Then

                    MsgBox(YSUtil_GetHelpForControl(m_langStrings, 99) & 100 & YSUtil_GetHelpForControl(m_langStrings, 100), 0, YSUtil_GetHelpForControl(m_langStrings, 101))
                    GoTo CleanupAndExit

                End If
            End If


            ' Set some variables to help in case of failure

            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            EliminateDuplicates = 0


            If (Not (olFolder Is Nothing)) Then
                ' The count is taken before sorting and becomes the loop's starting index.
                intCount = olFolder.Items.Count
                intX = intCount
                WriteToReport("Eliminate Duplicates Report.txt", "*** Starting Duplicate Eliminator ***", False)
                WriteToReport("Eliminate Duplicates Report.txt", "Starting at " & Now(), True)

                WriteToLog("PrepareItems", "Folder name: " & olFolder.Name)
                WriteToLog("PrepareItems", "Count of items To compare: " & intCount)
                WriteToLog("PrepareItems", "Stop at max duplicates: " & m_maxDuplicates)
                WriteToLog("PrepareItems", "Compare times within: " & m_compareWithinSeconds)

                Dim items As Microsoft.Office.Interop.Outlook.Items
                ' The same Items object is sorted and then indexed, so Item(i) calls in the loop
                ' see the sorted order.
                items = olFolder.Items
                intLastLineNumber = 4
                Dim sortString As String = ""
                WriteToLog("EliminateDuplicates", "A) Items.Count: " & items.Count)
                ' Each type gets its own label and progress bar pair, numbered 1 to 8. An
                ' indexType matching none of them leaves sortString empty, which takes the -1 path
                ' below.
                If indexType = m_emailIndex Then
                    sortString = MakeEmailSortString()
                    lbl = lblFolderName1
                    prog = ProgressBar1

                ElseIf indexType = m_contactsIndex Then
                    sortString = MakeContactSortString()
                    lbl = lblFolderName2
                    prog = ProgressBar2
                ElseIf indexType = m_appointmentsIndex Then
                    sortString = MakeApptSortString()
                    lbl = lblFolderName3
                    prog = ProgressBar3
                ElseIf indexType = m_tasksIndex Then
                    sortString = MakeTaskSortString()
                    lbl = lblFolderName4
                    prog = ProgressBar4
                ElseIf indexType = m_notesIndex Then
                    sortString = MakeNoteSortString()
                    lbl = lblFolderName5
                    prog = ProgressBar5
                ElseIf indexType = m_journalsIndex Then
                    sortString = MakeJournalSortString()
                    lbl = lblFolderName6
                    prog = ProgressBar6
                ElseIf indexType = m_postsIndex Then
                    sortString = MakePostSortString()
                    lbl = lblFolderName7
                    prog = ProgressBar7
                ElseIf indexType = m_acrossIndex Then
                    sortString = MakeAcrossSortString()
                    lbl = lblFolderName8
                    prog = ProgressBar8
                End If
                ' Exits directly without passing CleanupAndExit; the demo count has not changed at
                ' this point.
                If sortString = "" Then
                    MsgBox(YSUtil_GetHelpForControl(m_langStrings, 107) & vbCrLf & YSUtil_GetHelpForControl(m_langStrings, 108), , YSUtil_GetHelpForControl(m_langStrings, 104))
                    EliminateDuplicates = -1

                    Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Function
                End If

                intLastLineNumber = 600

                ' For contacts the built string only decides whether to proceed; the sort itself
                ' always uses these three fields.
                If indexType = m_contactsIndex Then 'contacts only have one key field
                    sortString = "[FileAs], [CompanyName], [FullName]"
                    items.Sort(sortString)
                Else
                    If indexType = m_emailIndex Or indexType = m_acrossIndex Then
                        ' ver 8.2 Find out what Outlook version users has
                        ' ver 12 can handle sortString emailOptions as is...
                        ' ver 11 is having a problem.
                        Dim outlookVersion As String
                        ' Only a version string starting with "12" keeps the option-built sort.
                        ' For example, "11.0.x" or "16.0.x" both get the fixed Subject,
                        ' SenderName, ReceivedTime order.
                        outlookVersion = olFolder.Application.Version
                        If outlookVersion.StartsWith("12") Then
                            WriteToLog("EliminateDuplicates", "Sort before: " & sortString)
                            items.Sort(sortString)
                        Else
                            sortString = "[Subject], [SenderName], [ReceivedTime]"
                            WriteToLog("EliminateDuplicates", "Sort before: " & sortString)
                            items.Sort(sortString)
                        End If
                    Else
                        items.Sort(sortString)
                    End If
                End If

                intLastLineNumber = 602

                WriteToLog("EliminateDuplicates", "Items.Count: " & items.Count)


                deleteCount = 0

                intLastLineNumber = 800
                ' At least two items are needed to form a pair. lbl and prog are set here, because
                ' a non-empty sortString means one type branch matched.
                If items.Count > 1 Then
                    intLastLineNumber = 802
                    lbl.Text = olFolder.Name
                    prog.Maximum = items.Count
                    ' With Minimum 1 and Maximum = count, the value runs from 1 upward. For 10
                    ' items the first pass (intI = 10) shows 1 and the last (intI = 2) shows 9.
                    prog.Minimum = 1
                    With ParentForm
                        ' Each step compares items intI-1 and intI, which are neighbours in sort
                        ' order. Walking downward means a removal at either index leaves the lower
                        ' indices still to be visited unchanged.
                        For intI = intCount To 2 Step -1
                            intLastLineNumber = 10

                            prog.Value = prog.Maximum - intI + 1
                            ' Repaints the parent form so the progress bar updates during the long
                            ' loop.
                            .Refresh()

                            intLastLineNumber = 12
                            ' Outlook Items indexing is 1-based, so index 1 is the first sorted
                            ' item.
                            objPost = items.Item(intI - 1)

                            intLastLineNumber = 14
                            objPrev = items.Item(intI)
                            intLastLineNumber = 15
                            objPostAttach = Nothing
                            If Not objPost Is Nothing Then
                                WriteToLog("EliminateDuplicates", "Considering item: " & objPost.Subject)
                            End If

                            intLastLineNumber = 16

                            ' Reset each pass so a comparer branch that is not taken leaves 0,
                            ' meaning no action on this pair.
                            imyResult = 0

                            ' Across mode calls the email comparer with its last argument True,
                            ' and plain email with False.
                            If indexType = m_emailIndex Or indexType = m_acrossIndex Then 'email
                                If indexType = m_acrossIndex Then
                                    imyResult = EmailEliminateDuplicate(objPost, objPrev, bIsInDemo, moveToFolder, True)
                                Else
                                    imyResult = EmailEliminateDuplicate(objPost, objPrev, bIsInDemo, moveToFolder, False)
                                End If
                            ElseIf indexType = m_contactsIndex Then 'contact
                                imyResult = ContactEliminateDuplicate(objPost, objPrev, bIsInDemo, moveToFolder)
                                If imyResult = 0 Then
                                    If Not objPostAttach Is Nothing Then
                                        imyResult = ContactEliminateDuplicate(objPost, objPostAttach, bIsInDemo, moveToFolder)
                                    End If
                                End If
                            ElseIf indexType = m_appointmentsIndex Then 'appt
                                imyResult = AppointmentEliminateDuplicate(objPost, objPrev, bIsInDemo, moveToFolder)
                            ElseIf indexType = m_tasksIndex Then 'task
                                imyResult = TaskEliminateDuplicate(objPost, objPrev, bIsInDemo, moveToFolder)
                            ElseIf indexType = m_postsIndex Then 'POST 
                                imyResult = PostEliminateDuplicate(objPost, objPrev, bIsInDemo, moveToFolder, False)
                            ElseIf indexType = m_journalsIndex Then 'JOURNAL 
                                imyResult = JournalEliminateDuplicate(objPost, objPrev, bIsInDemo, moveToFolder)
                            ElseIf indexType = m_notesIndex Then 'note
                                imyResult = NoteEliminateDuplicate(objPost, objPrev, bIsInDemo, moveToFolder)
                            ElseIf indexType = m_acrossIndex Then 'across
                                imyResult = AcrossEliminateDuplicate(objPost, objPrev, bIsInDemo, moveToFolder)
                            End If
                            ' ReportItems are logged to the report after the comparer has already
                            ' been called for the pair.
                            If OutlookTypeName(objPost) = "ReportItem" Then
                                WriteToReport("Eliminate Duplicates Report.txt", "Report Item   Subject: " & objPost.Subject, True)
                                WriteToReport("Eliminate Duplicates Report.txt", "We do not handle items of type " & OutlookTypeName(objPost), True)
                            End If


                            ' The loop stops at the first of three limits: m_maxDuplicates
                            ' removals, the trial limit flag, or 100 demo removals. Because the
                            ' test is >=, m_maxDuplicates = 5 stops right after the fifth removal,
                            ' and a value of 0 or less stops after the first.
                            If imyResult = 1 Then ' a successful delete..
                                deleteCount += 1
                                If deleteCount >= m_maxDuplicates Then
                                    Exit For
                                End If
                                If m_isInTrial Then
                                    If m_trialLimitReached Then
                                        Exit For
                                    End If
                                End If


                                If bIsInDemo Then
                                    m_demoCount = m_demoCount + 1
                                    If m_demoCount >= 100 Then

                                        MsgBox(YSUtil_GetHelpForControl(m_langStrings, 99) & 100 & YSUtil_GetHelpForControl(m_langStrings, 100), 0, YSUtil_GetHelpForControl(m_langStrings, 101))
                                        Exit For
                                    End If
                                End If
                            ElseIf imyResult = 2 Then ' a duplicate exists, do you want to delete it too?
                                ' Starts from the Integer default of 0. Mod 5 = 1 prompts on the
                                ' 1st, 6th, 11th and later found duplicates, and only when
                                ' m_everyOccurrence is set.
                                duplicateFoundCount = duplicateFoundCount + 1
                                intMod = duplicateFoundCount Mod 5

                                If intMod = 1 Then
                                    If m_everyOccurrence Then

                                        ' The normal cursor is shown while the dialog waits.
                                        ' Answering No ends the loop; any other result restores
                                        ' the wait cursor and continues.
                                        Cursor.Current = System.Windows.Forms.Cursors.Default
                                        Dim frmYN As New frmYesNo
                                        dlgResult = frmYN.ShowDialog()
                                        frmYN.Dispose()
                                        frmYN = Nothing

                                        If dlgResult = MsgBoxResult.No Then
                                            Exit For
                                        Else

                                            Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                                        End If
                                    Else
                                        ' Run it without asking all the duplicate eliminate questions.
                                    End If

                                End If
                            End If

                            intLastLineNumber = 26

                            ' Each pair's COM objects are released every pass and then set to
                            ' Nothing. This way ErrHand and the next pass never see references
                            ' that were already released.
                            YSUtil_DestroyComObject(objPostAttach)
                            YSUtil_DestroyComObject(objPrev)
                            YSUtil_DestroyComObject(objPost)
                            objPostAttach = Nothing
                            objPrev = Nothing
                            objPost = Nothing
                        Next
                    End With
                End If
            End If
' Reached after the loop finishes or stops early, and from the demo-limit jump. The demo count is
' saved on all these paths, even outside demo mode.
CleanupAndExit:
            SaveSetting(SharedCode.YSUtil_GetAppTitle, SharedCode.YSUtil_GetAppTitle, "WindowPositionSetting", m_demoCount)
            objPost = Nothing

            objPost = Nothing
            objPrev = Nothing

            Err.Clear()


            ' Err.Clear does not re-arm the handler, so it is set again explicitly.
            On Error GoTo ErrHand
            intLastLineNumber = 28
            ' prog is Nothing when olFolder was Nothing or when the demo-limit jump skipped setup.
            If Not prog Is Nothing Then
                prog.Value = prog.Minimum
            End If

            ' Set return values
            EliminateDuplicates = deleteCount
            WriteToLog("PrepareItems", "Eliminated Count: " & deleteCount & " items have been eliminated")
            Cursor.Current = System.Windows.Forms.Cursors.Default
            Exit Function
' On error the function returns the items removed so far and resets the progress bar. It does not
' pass through CleanupAndExit. The message names the pair being compared and the last checkpoint
' value.
ErrHand:
            Cursor.Current = System.Windows.Forms.Cursors.Default

            ' The subject comes from objPrev when it is set, otherwise from objPost; with neither
            ' set, only the types, the error text and the checkpoint are shown.
            If Not objPrev Is Nothing Then

                YSUtil_MsgBox("Error processing types " & OutlookTypeName(objPrev) & " and " & OutlookTypeName(objPost) & " at line " & intLastLineNumber & ".  Reason: " & Err.Description & Chr(13) & Chr(10) & "Subject: " & objPrev.Subject, MsgBoxStyle.OkOnly, m_section & "." & "EliminateDuplicates")


            ElseIf Not objPost Is Nothing Then
                YSUtil_MsgBox("Error processing types " & OutlookTypeName(objPrev) & " and " & OutlookTypeName(objPost) & ".  Reason: " & Err.Description & " LastLineNumber: " & intLastLineNumber & Chr(13) & Chr(10) & "Subject: " & objPost.Subject, MsgBoxStyle.OkOnly, m_section & "." & "EliminateDuplicates")

            Else
                YSUtil_MsgBox("Error processing types " & OutlookTypeName(objPrev) & " and " & OutlookTypeName(objPost) & ".  Reason: " & Err.Description & " LastLineNumber: " & intLastLineNumber, MsgBoxStyle.OkOnly, m_section & "." & "EliminateDuplicates")

            End If
            ' On this path the demo count is not saved, so demo removals made before the error are
            ' not stored.
            Err.Clear()
            If Not prog Is Nothing Then prog.Value = prog.Minimum
            EliminateDuplicates = deleteCount

        End Function

    End Class
