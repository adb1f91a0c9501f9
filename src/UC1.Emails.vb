' Compares two Outlook items field by field under user-chosen options and removes the second one
' when every enabled check agrees. The options row is picked by the across flag. Each later check
' runs only while duplicateFound is still true, so the first mismatch ends the comparison and is
' logged with a summary of both items. A match hands duplicatedItem to DeleteItem and returns 1. A
' mismatch or a rejected type returns 0, and any runtime error goes to the handler, which shows a
' message and returns 2.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop.Outlook
Imports ElnetoShared.CYSUtil


Partial Public Class UC1
    Inherits UserControl
    Implements ElnetoInterfaceEngine.IModulePropAPI

    'duplicates checks...

    Private Function EmailEliminateDuplicate(ByRef item As Object, ByRef duplicatedItem As Object, ByRef inDemo As Boolean, Optional ByRef moveToFolder As MAPIFolder = Nothing, Optional ByRef acrossOptionsWanted As Boolean = False) As Integer
        ' The default result 0 means nothing was removed; it is kept when the types are rejected
        ' or any enabled check fails.
        EmailEliminateDuplicate = 0

        ' Property reads on the late-bound items can raise errors, and every such error lands in
        ' ErrorHandler.
        On Error GoTo ErrorHandler

        ' This starts true, so each enabled check can only clear it; with no comparison options
        ' enabled, any two accepted items count as duplicates.
        Dim duplicateFound As Boolean = True
        Dim lastLineNumber As Integer
        Dim timestampMessage, item1Body, item2Body As String
        Dim hasValidClass As Boolean
        Dim secondsDiff As Long, optionsToCheck As Integer
        Dim item1ReceivedTime, item2ReceivedTime As Date

        ' Options are stored as strings in m_options and tested against "True"; this picks which
        ' row of m_options every later check reads.
        If acrossOptionsWanted Then
            optionsToCheck = m_acrossIndex
        Else
            optionsToCheck = m_emailIndex
        End If

        ' The handler only tests this against 10 and 11. Any value of 11 or more, including the
        ' 100-range values, makes it also print item's subject and received time.
        lastLineNumber = 10 'stepping var

        'verify its one of the accepted classes
        hasValidClass = False
        ' Both items must be a MailItem, PostItem or MeetingItem, and duplicatedItem is only
        ' examined if item passes.
        If OutlookTypeName(item) = "MailItem" Or OutlookTypeName(item) = "PostItem" Or OutlookTypeName(item) = "MeetingItem" Then hasValidClass = True
        If hasValidClass Then
            hasValidClass = False
            If OutlookTypeName(duplicatedItem) = "MailItem" Or OutlookTypeName(duplicatedItem) = "PostItem" Or OutlookTypeName(duplicatedItem) = "MeetingItem" Then hasValidClass = True
        End If

        WriteToLog("EmailEliminateDuplicate", "CanProcess: " & hasValidClass)
        If hasValidClass Then 'yes, its a shade we can work with

            ' This summary is built once, using received or sent times to match the option, and is
            ' logged before most mismatch reasons.
            If m_options(optionsToCheck, m_emailOption_receivedTime) = "True" Then
                lastLineNumber = 102
                timestampMessage = "Comparing messages: " & vbCrLf & "Received Time: " & duplicatedItem.ReceivedTime & " Subject: " & duplicatedItem.Subject & vbCrLf & "Received Time: " & item.ReceivedTime & " Subject: " & item.Subject
            Else
                lastLineNumber = 104
                timestampMessage = "Comparing messages: " & vbCrLf & "Sent Time: " & duplicatedItem.SentOn & " Subject: " & duplicatedItem.Subject & vbCrLf & "Sent Time: " & item.SentOn & " Subject: " & item.Subject
            End If

            lastLineNumber = 106
            If m_options(optionsToCheck, m_emailOption_subject) = "True" Then
                lastLineNumber = 108
                If item.Subject <> duplicatedItem.Subject Then
                    duplicateFound = False
                    WriteToLog("CompareEmail", "Subjects are different")
                End If
            End If

            If duplicateFound Then
                lastLineNumber = 11
                If m_options(optionsToCheck, m_emailOption_receivedTime) = "True" Then
                    lastLineNumber = 110
                    item1ReceivedTime = item.ReceivedTime
                    item2ReceivedTime = duplicatedItem.ReceivedTime
                    lastLineNumber = 112
                    ' Outlook uses 1/1/4501 for an unset date, so a missing received time on
                    ' either side is treated as matching.
                    If item1ReceivedTime = item2ReceivedTime Then
                        duplicateFound = True
                    Else
                        lastLineNumber = 114
                        If item1ReceivedTime = CDate("1/1/4501") Or item2ReceivedTime = CDate("1/1/4501") Then duplicateFound = True Else duplicateFound = False
                    End If

                    If duplicateFound = False Then
                        lastLineNumber = 116
                        ' The check uses a tolerance, not exact equality. For example, 10:00:00
                        ' and 10:00:04 with m_compareWithinSeconds = 5 give a difference of 4,
                        ' which is not above 5, so they still match. Abs makes the order of the
                        ' two items irrelevant.
                        secondsDiff = Math.Abs(DateDiff(DateInterval.Second, item1ReceivedTime, item2ReceivedTime))
                        If secondsDiff > m_compareWithinSeconds Then
                            WriteToLog("CompareEmail", timestampMessage)
                            WriteToLog("CompareEmail", "Received times are different: " & item.ReceivedTime & "; " & duplicatedItem.ReceivedTime)
                            duplicateFound = False
                        Else
                            duplicateFound = True
                        End If
                    End If
                End If
            End If

            If duplicateFound Then
                lastLineNumber = 16
                If m_options(optionsToCheck, m_emailOption_senderName) = "True" Then
                    If item.SenderName <> duplicatedItem.SenderName Then
                        WriteToLog("CompareEmail", timestampMessage)
                        WriteToLog("CompareEmail", "Sender names are different")
                        duplicateFound = False
                    End If
                End If
            End If

            If duplicateFound Then
                lastLineNumber = 18
                If m_options(optionsToCheck, m_emailOption_importance) = "True" Then
                    If item.Importance <> duplicatedItem.Importance Then
                        WriteToLog("CompareEmail", timestampMessage)
                        WriteToLog("CompareEmail", "Importance levels are different")
                        duplicateFound = False
                    End If
                End If
            End If

            If duplicateFound Then
                lastLineNumber = 20
                If m_options(optionsToCheck, m_emailOption_sentTime) = "True" Then
                    ' Sent times use the same tolerance as received times but get no 4501
                    ' exception.
                    secondsDiff = Math.Abs(DateDiff(DateInterval.Second, CDate(item.SentOn), CDate(duplicatedItem.SentOn)))
                    If secondsDiff > m_compareWithinSeconds Then
                        WriteToLog("CompareEmail", timestampMessage)
                        WriteToLog("CompareEmail", "Sent at different times: " & item.SentOn & "; " & duplicatedItem.SentOn)
                        duplicateFound = False
                    End If
                End If
            End If

            If duplicateFound Then
                lastLineNumber = 22
                If m_options(optionsToCheck, m_emailOption_recipientsName) = "True" Then
                    ' The recipients check is skipped unless both items are MailItems, so Post or
                    ' Meeting pairs pass it unchanged.
                    If ((OutlookTypeName(duplicatedItem) = "MailItem") And (OutlookTypeName(item) = "MailItem")) Then  ' only mail item has this
                        If item.To <> duplicatedItem.To Then
                            WriteToLog("CompareEmail", timestampMessage)
                            WriteToLog("CompareEmail", "Recipients are different")
                            duplicateFound = False
                        End If
                    End If
                End If
            End If


            If duplicateFound Then
                lastLineNumber = 12
                If m_options(optionsToCheck, m_emailOption_body) = "True" Then
                    ' Both bodies go through the same Strip before the exact comparison.
                    item1Body = Strip(item.body)
                    item2Body = Strip(duplicatedItem.body)
                    If item1Body <> item2Body Then
                        duplicateFound = False
                        WriteToLog("CompareEmail", timestampMessage)
                        WriteToLog("CompareEmail", "Message bodies are different")
                    End If
                End If
            End If

            If duplicateFound Then
                lastLineNumber = 14
                If m_options(optionsToCheck, m_emailOption_attachments) = "True" Then
                    ' Only attachment counts are compared: two messages with one different
                    ' attachment each still match here.
                    If item.Attachments.Count <> duplicatedItem.Attachments.Count Then
                        WriteToLog("CompareEmail", timestampMessage)
                        WriteToLog("CompareEmail", "Attachment counts are different")
                        duplicateFound = False
                    End If
                End If
            End If

            lastLineNumber = 24
            WriteToLog("EmailEliminateDuplicate", "Identical: " & duplicateFound)
            If duplicateFound Then
                ' moveToFolder is passed on to DeleteItem as given, including Nothing when
                ' omitted. Because the parameter is ByRef, clearing it also clears the caller's
                ' variable.
                DeleteItem(duplicatedItem, moveToFolder)
                duplicatedItem = Nothing
                Return 1 'one was found and moved or deleted
            End If
        Else
            WriteToLog("CompareEmail", "Incorrect types passed in: " & OutlookTypeName(item) & " and " & OutlookTypeName(duplicatedItem))
        End If

        ' A normal exit skips the handler; reaching here means no duplicate was removed and the
        ' result is 0.
        Exit Function
ErrorHandler:
        ' Restores the default cursor before the message box appears.
        Cursor.Current = Cursors.Default
        ' The message includes more of item's fields as lastLineNumber shows further progress:
        ' none below 10, the subject at 10, and the subject plus received time from 11 up.
        If lastLineNumber < 10 Then 'not even parameters yet!
            YSUtil_MsgBox("Error processing types " & OutlookTypeName(duplicatedItem) & " and " & OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lastLineNumber, , "DuplicateEmailEliminator.EmailEliminateDuplicate")
        ElseIf lastLineNumber < 11 Then 'can display error's subject line
            YSUtil_MsgBox("Error processing types " & OutlookTypeName(duplicatedItem) & " and " & OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lastLineNumber & vbCrLf & "Subject: " & item.Subject, , "DuplicateEmailEliminator.EmailEliminateDuplicate")
        Else 'can display error's subject line and received time
            YSUtil_MsgBox("Error processing types " & OutlookTypeName(duplicatedItem) & " and " & OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lastLineNumber & vbCrLf & "Subject: " & item.Subject & vbCrLf & "Received: " & item.ReceivedTime, , "DuplicateEmailEliminator.EmailEliminateDuplicate")
        End If
        ' Adds repair advice to the report file so the failure is recorded beyond the message box.
        WriteToReport("Eliminate Duplicates Report.txt", "Data error occurred.  Run the 'Inbox Repair Tool' (see Outlook Help for how to run it).", True)

        ' The result 2 lets callers tell an error apart from 0 (kept) and 1 (removed). Err.Clear
        ' resets the error state before returning.
        EmailEliminateDuplicate = 2
        Err.Clear()
    End Function

End Class
