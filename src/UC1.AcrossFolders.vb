' Removes duplicates between two Outlook folders for the UC1 control by comparing every item of
' one folder against every item of the other. Both folders' item collections are sorted. The
' function then walks the compare-against folder from its last item down and, for each of those
' items, walks the whole source folder backwards. Each pair goes to PostEliminateDuplicate or
' EmailEliminateDuplicate, chosen by item class. Their return codes drive the tally, the stop
' conditions and a periodic continue prompt, while in demo mode a usage counter kept between runs
' with GetSetting and SaveSetting caps the work.
Imports ElnetoShared.CYSUtil
Imports ElnetoInterfaceEngine

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl
    Implements ElnetoInterfaceEngine.IModulePropAPI

    ''' <summary>
    ''' Returns the number of pairs reported as eliminated (helper code 1), 0 when olFolder is
    ''' Nothing, and -1 when the sort criteria are empty. When ErrorHandler runs, it returns
    ''' whatever value was assigned before the failure, which is 0 unless the final count had
    ''' already been stored. moveToFolder is only passed through to the per-pair helpers.
    ''' </summary>
    Private Function EliminateDuplicatesAcrossFolders(ByRef olFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, ByRef olCompareAgainstFolder As Microsoft.Office.Interop.Outlook.MAPIFolder, Optional ByRef moveToFolder As Microsoft.Office.Interop.Outlook.MAPIFolder = Nothing) As Integer
        'Eliminates duplicates between two email based folders
        On Error GoTo ErrorHandler

        ' errorLocal records the last step reached, and ErrorHandler includes it in its message so
        ' a failure can be placed within the method.
        Dim errorLocal As Integer
        errorLocal = 2

        Dim loopBack As Integer
        Dim itemCount As Integer

        Dim olEmail As Object
        Dim items As Microsoft.Office.Interop.Outlook.Items

        Dim olDuplicatedEmail As Object
        Dim duplicatedItems As Microsoft.Office.Interop.Outlook.Items

        Dim duplicatedItemIndex As Integer
        Dim myDuplicateItem As Object
        Dim duplicatedLoopBack As Integer

        Dim currentItemIndex As Integer
        Dim eliminatedRecords As Integer
        Dim eliminatedRecordsLoop As Integer
        Dim eliminatedRecordsMod As Integer
        Dim eliminatedRecordsDuplicateReportDisplayed As Boolean
        Dim response As MsgBoxResult
        Dim strSort As String

        'Try to hydrate the engine.
        Dim app As ElnetoInterfaceEngine.IEngineAPI = m_host.engine
        ' The engine's isInDemo answer sets eliminatedRecordsDuplicateReportDisplayed. From here
        ' on that flag serves as the demo switch and is also handed to each helper call.
        If app.YSSendMessageToModule("engine", "isInDemo") = "yes" Then
            eliminatedRecordsDuplicateReportDisplayed = True
        End If
        app = Nothing


        'Custom DEMO logic
        If eliminatedRecordsDuplicateReportDisplayed Then
            'Check the number of times this function has been called, limit it
            m_demoCount = CInt(GetSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle, ElnetoShared.CYSUtil.YSUtil_GetAppTitle, "WindowPositionSetting", "0"))

            ' The stored counter accumulates across runs, so a demo user who already reached 100
            ' is stopped before any folder is touched. GoTo Finish still saves the counter and
            ' resets the progress bar.
            If m_demoCount >= 100 Then
                MsgBox(YSUtil_GetHelpForControl(m_langStrings, 99) & 100 & YSUtil_GetHelpForControl(m_langStrings, 100), 0, YSUtil_GetHelpForControl(m_langStrings, 101))
                GoTo Finish
            End If

        End If

        Cursor.Current = Cursors.WaitCursor
        EliminateDuplicatesAcrossFolders = 0

        ' When olFolder is Nothing, nothing is compared and control falls through to Finish,
        ' returning 0.
        If olFolder Is Nothing = False Then
            ' itemCount is captured once here and bounds the inner loop for every compare-against
            ' item, so it does not follow later changes to the folder's count.
            itemCount = olFolder.Items.Count
            Dim totalItemCount As Integer
            totalItemCount = itemCount

            Dim compareAgainstItemCount As Integer
            compareAgainstItemCount = olCompareAgainstFolder.Items.Count

            WriteToLog("EliminateDuplicatesAcrossFolders", "Folder Name: " & olFolder.Name)
            WriteToLog("EliminateDuplicatesAcrossFolders", "Item Count: " & itemCount)
            WriteToLog("EliminateDuplicatesAcrossFolders", "Compare Against Folder Name: " & olCompareAgainstFolder.Name)
            WriteToLog("EliminateDuplicatesAcrossFolders", "Compare Against Item Count: " & compareAgainstItemCount)
            WriteToLog("EliminateDuplicatesAcrossFolders", "Max Duplicates: " & m_maxDuplicates)
            WriteToLog("EliminateDuplicatesAcrossFolders", "Compare Times Within: " & m_compareWithinSeconds)

            errorLocal = 4

            'Change the properties as required for your search
            'Requires a date property.  MILLISECONDS ARE NOT SORTED
            Dim strCriteria As String
            strCriteria = "[Subject], [SenderName]"

            If strCriteria = "" Then
                MsgBox(YSUtil_GetHelpForControl(m_langStrings, 107) & vbCrLf & YSUtil_GetHelpForControl(m_langStrings, 108), 0, YSUtil_GetHelpForControl(m_langStrings, 104))
                EliminateDuplicatesAcrossFolders = -1
                Cursor.Current = Cursors.Default
                Exit Function
            End If
            errorLocal = 6

            'Items need to be sorted by the key prior to finding the duplicates
            items = olFolder.Items
            ' Both collections are sorted by the same criteria, so the indices used in the loops
            ' below refer to that sorted order.
            items.Sort(strCriteria)

            errorLocal = 7

            duplicatedItems = olCompareAgainstFolder.Items
            duplicatedItems.Sort(strCriteria)

            If olFolder.DefaultItemType = Microsoft.Office.Interop.Outlook.OlItemType.olPostItem Then
                duplicatedLoopBack = 6
            Else
                duplicatedLoopBack = 0
            End If

            eliminatedRecords = 0
            Dim keepLooping As Boolean
            keepLooping = True

            'In case the sheet is empty, avoid an error
            On Error Resume Next
            ' From here on, item errors do not reach ErrorHandler: each failing statement is
            ' skipped and the loop carries on, so a bad item never stops the run.
            errorLocal = 8
            If items.Count >= 1 Then

                lblFolderName8.Text = olFolder.Name
                ' The bar counts up while the loop index counts down. With 50 items, loopBack 50
                ' shows 1 and loopBack 1 shows 50.
                ProgressBar8.Maximum = itemCount
                ProgressBar8.Minimum = 1

                System.Windows.Forms.Application.DoEvents()

                Dim backCounter As Integer
                Dim logUpdate As String

                ' Both loops run from the highest index down, so if a helper removes an item, the
                ' lower indices still to be visited keep pointing at the same items.
                For duplicatedItemIndex = compareAgainstItemCount To 1 Step -1

                    ' backCounter turns the falling index into a rising position. With 20 items,
                    ' index 20 logs "1 of 20" and index 1 logs "20 of 20".
                    backCounter = compareAgainstItemCount - duplicatedItemIndex + 1

                    logUpdate = backCounter & " of " & compareAgainstItemCount & " in " & olCompareAgainstFolder.Name

                    WriteToLog("EliminateDuplicatesAcrossFolders", logUpdate)

                    lblCompareAgainstFolderName.Text = logUpdate

                    errorLocal = 14
                    myDuplicateItem = duplicatedItems.Item(duplicatedItemIndex)
                    If myDuplicateItem Is Nothing Then
                        WriteToLog("EliminateDuplicatesAcrossFolders", "Typename(DuplicatedItem): Nothing (skipping index: " & duplicatedItemIndex & ")")
                    Else
                        'CleanOutlookDuplicates using items
                        For loopBack = itemCount To 1 Step -1

                            errorLocal = 10
                            ProgressBar8.Value = ProgressBar8.Maximum - loopBack + 1
                            System.Windows.Forms.Application.DoEvents()

                            errorLocal = 12
                            olEmail = items.Item(loopBack)
                            errorLocal = 16
                            currentItemIndex = 0

                            ' Post items go to PostEliminateDuplicate and every other class to
                            ' EmailEliminateDuplicate. Both receive the same demo flag, target
                            ' folder and True.
                            If olEmail.Class = Microsoft.Office.Interop.Outlook.OlItemType.olPostItem Then
                                currentItemIndex = PostEliminateDuplicate(olEmail, myDuplicateItem, eliminatedRecordsDuplicateReportDisplayed, moveToFolder, True)
                            Else
                                currentItemIndex = EmailEliminateDuplicate(olEmail, myDuplicateItem, eliminatedRecordsDuplicateReportDisplayed, moveToFolder, True)
                            End If

                            If currentItemIndex = 1 Then   'findrow = 1: eliminated
                                eliminatedRecords = eliminatedRecords + 1
                                ' Reaching m_maxDuplicates stops both loops, so with a limit of 3
                                ' the third elimination ends the run.
                                If eliminatedRecords >= m_maxDuplicates Then
                                    keepLooping = False
                                    Exit For
                                Else

                                    If eliminatedRecordsDuplicateReportDisplayed Then
                                        ' In demo mode each counted elimination also advances the
                                        ' persisted counter, and reaching 100 shows the limit
                                        ' message and stops both loops.
                                        m_demoCount = m_demoCount + 1
                                        If m_demoCount >= 100 Then
                                            MsgBox(YSUtil_GetHelpForControl(m_langStrings, 99) & 100 & YSUtil_GetHelpForControl(m_langStrings, 100), 0, YSUtil_GetHelpForControl(m_langStrings, 101))
                                            keepLooping = False
                                            Exit For
                                        End If
                                    End If

                                End If
                            ElseIf currentItemIndex = 2 Then 'duplicate records are eliminated

                                eliminatedRecordsLoop = eliminatedRecordsLoop + 1
                                ' The Yes/No prompt (style 4) appears on the 1st, 101st, 201st and
                                ' later code-2 results. No stops both loops, while Yes restores
                                ' the wait cursor and continues.
                                eliminatedRecordsMod = eliminatedRecordsLoop Mod 100

                                If eliminatedRecordsMod = 1 Then

                                    Cursor.Current = Cursors.Default
                                    response = MsgBox(YSUtil_GetHelpForControl(m_langStrings, 109), 4, YSUtil_GetHelpForControl(m_langStrings, 110))

                                    If response = MsgBoxResult.No Then
                                        keepLooping = False
                                        Exit For
                                    Else
                                        Cursor.Current = Cursors.WaitCursor
                                    End If

                                End If

                            End If


                            errorLocal = 26
                            ' Each source item is released as soon as its comparison ends, so COM
                            ' references do not pile up across the nested loops.
                            YSUtil_DestroyComObject(olEmail)
                            olEmail = Nothing
                        Next loopBack

                        ' keepLooping carries a stop decision out of the inner loop and through
                        ' the outer one. On that path the current compare item is not released
                        ' here but cleared at Finish.
                        If keepLooping = False Then
                            Exit For
                        End If

                        YSUtil_DestroyComObject(myDuplicateItem)
                        myDuplicateItem = Nothing


                    End If
                Next duplicatedItemIndex

            End If
        End If

Finish:
        ' Finish is reached on normal completion, on the demo cap and when olFolder is Nothing. It
        ' writes m_demoCount back every time, whether or not demo mode is on.
        SaveSetting(ElnetoShared.CYSUtil.YSUtil_GetAppTitle, ElnetoShared.CYSUtil.YSUtil_GetAppTitle, "WindowPositionSetting", CStr(m_demoCount))

        olEmail = Nothing
        myDuplicateItem = Nothing

        ' Clearing Err and restoring the GoTo handler ends the Resume Next region, so a failure in
        ' the closing steps reaches ErrorHandler instead of being skipped.
        Err.Clear()

        On Error GoTo ErrorHandler

        errorLocal = 28
        ' The bar is reset to its minimum so the control shows no leftover progress for the next
        ' run.
        ProgressBar8.Value = ProgressBar8.Minimum
        EliminateDuplicatesAcrossFolders = eliminatedRecords
        WriteToLog("EliminateDuplicatesAcrossFolders", "Eliminated Count: " & eliminatedRecords & " have been eliminated")
        Cursor.Current = Cursors.Default

        Exit Function

ErrorHandler:

        Cursor.Current = Cursors.Default

        ' The message depends on which COM object was still set. It adds the compare item's
        ' Subject when that item exists, otherwise the source item's Subject.
        If Not myDuplicateItem Is Nothing Then
            YSUtil_MsgBox("Error processing types " & OutlookTypeName(myDuplicateItem) & " and " & OutlookTypeName(olEmail) & " at line " & errorLocal & ".  Reason: " & Err.Description & vbCrLf & "Subject: " & myDuplicateItem.Subject, 0, Globals_Renamed.m_section & ".EliminateDuplicatesAcrossFolders")
        ElseIf Not olEmail Is Nothing Then
            YSUtil_MsgBox("Error processing types " & OutlookTypeName(myDuplicateItem) & " and " & OutlookTypeName(olEmail) & ".  Reason: " & Err.Description & " LastLineNumber: " & errorLocal & vbCrLf & "Subject: " & olEmail.Subject, 0, Globals_Renamed.m_section & ".EliminateDuplicatesAcrossFolders")
        Else
            YSUtil_MsgBox("Error processing types " & OutlookTypeName(myDuplicateItem) & " and " & OutlookTypeName(olEmail) & ".  Reason: " & Err.Description & " LastLineNumber: " & errorLocal, 0, Globals_Renamed.m_section & ".EliminateDuplicatesAcrossFolders")
        End If

        ' After the message, a hint line is appended to the report file, and the function returns
        ' its previously assigned value.
        WriteToReport("Eliminate Duplicates Report.txt", "Data error occurred.  Run the 'Inbox Repair Tool' (see Outlook Help for how to run it).", True)

        Err.Clear()
    End Function

End Class
