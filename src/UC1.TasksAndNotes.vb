Option Strict Off
Option Explicit On

Imports C1.Win.C1Input
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports ElnetoShared

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl
    Implements ElnetoInterfaceEngine.IModulePropAPI

#Region "Declarations"

#End Region

    ''' <summary>
    ''' Compares two tasks on the fields switched on in row 3 of m_options and removes
    ''' duplicatedItem when every enabled field matches; item is always kept. Returns 1 when the
    ''' duplicate was removed, 0 when the items differ or are not both tasks, and 2 after an error.
    ''' With no field switched on, any two tasks count as duplicates.
    ''' </summary>
    Private Function TaskEliminateDuplicate(ByRef item As Object, ByRef duplicatedItem As Object, _
        ByRef inDemo As Boolean, _
        Optional ByRef moveToFolder As Outlook.MAPIFolder = Nothing) As Integer

        ' Any COM or late-binding failure jumps to ErrHandler, so no error reaches the caller and
        ' the result is 2.
        On Error GoTo ErrHandler

        Const PROC_NAME As String = "TaskEliminateDuplicate"
        Dim match As Boolean
        ' Progress marker shown in the error message. The handler adds the subject only when this
        ' is 11 or more, so failures before the first field test report types only.
        Dim lastLineNo As Integer
        Dim errStr As String
        Dim bodyDup As String
        Dim bodyItem As String
        Dim iSecondsApart As Long

        ' This is a destructive module, setups are not supported - so can
        ' pass inDemo == True for all cases.

        'UPGRADE_WARNING: Couldn't resolve default property of object item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If CYSUtil.OutlookTypeName(item) = "TaskItem" And CYSUtil.OutlookTypeName(duplicatedItem) = "TaskItem" Then
            ' These reads happen while lastLineNo is still 0, so an error here is reported without
            ' the subject.
            WriteToLog("CompareTasks", "Comparing tasks: " & vbNewLine & _
                "Due Date: " & duplicatedItem.DueDate & " Subject: " & duplicatedItem.Subject & vbNewLine & _
                "Due Date: " & item.DueDate & " Subject: " & item.Subject)

            ' Each test below runs only while this is True. The first mismatch stops further reads
            ' and is the only difference logged.
            match = True

            If match Then
                lastLineNo = 12
                ' Subject and due date need an exact match; only the start date gets a tolerance.
                If m_options(m_tasksIndex, m_taskOption_subject) = "True" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.Subject. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.Subject. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If item.Subject <> duplicatedItem.Subject Then
                        match = False
                        WriteToLog("CompareTasks", "Subjects are different")

                    End If
                End If
            End If

            If match Then
                lastLineNo = 14
                If m_options(m_tasksIndex, m_taskOption_dueDate) = "True" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.DueDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.DueDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If item.DueDate <> duplicatedItem.DueDate Then
                        match = False
                        WriteToLog("CompareTasks", "DueDates are different: " & item.DueDate & "; " & duplicatedItem.DueDate)
                    End If
                End If
            End If

            If match Then
                lastLineNo = 16
                If m_options(m_tasksIndex, m_taskOption_startDate) = "True" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.StartDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.StartDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.StartDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.StartDate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    iSecondsApart = System.Math.Abs(DateDiff(DateInterval.Second, item.StartDate, duplicatedItem.StartDate))
                    ' Example: starts of 10:00:00 and 10:00:45 give 45, which matches with a
                    ' tolerance of 60. The order of the two items does not matter because of Abs.
                    If iSecondsApart > m_compareWithinSeconds Then
                        match = False
                        WriteToLog("CompareTasks", "StartDates are different: " & item.StartDate & "; " & duplicatedItem.StartDate)

                    End If
                End If
            End If

            If match Then
                lastLineNo = 18
                If m_options(m_tasksIndex, m_taskOption_status) = "True" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.Status. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.Status. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If item.Status <> duplicatedItem.Status Then
                        match = False
                        WriteToLog("CompareTasks", "Statuses are different")

                    End If
                End If
            End If

            If match Then
                lastLineNo = 20
                If m_options(m_tasksIndex, m_taskOption_importance) = "True" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.Importance. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.Importance. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If item.Importance <> duplicatedItem.Importance Then
                        match = False
                        WriteToLog("CompareTasks", "Importance are different")

                    End If
                End If
            End If

            If match Then
                lastLineNo = 22
                If m_options(m_tasksIndex, m_taskOption_percentComplete) = "True" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.PercentComplete. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.PercentComplete. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If item.PercentComplete <> duplicatedItem.PercentComplete Then
                        match = False
                        WriteToLog("CompareTasks", "PercentCompletes are different")

                    End If
                End If
            End If

            If match Then
                lastLineNo = 24
                If m_options(m_tasksIndex, m_taskOption_owner) = "True" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.Owner. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.Owner. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If item.Owner <> duplicatedItem.Owner Then
                        match = False
                        WriteToLog("CompareTasks", "Owners are different")

                    End If
                End If
            End If


            If match Then
                lastLineNo = 26
                If m_options(m_tasksIndex, m_taskOption_body) = "True" Then
                    ' The 182 to 189 markers show which body step failed: reading item, stripping
                    ' it, reading the duplicate, stripping it, or comparing.
                    lastLineNo = 182
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.body. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    bodyItem = item.body ' Item.Body
                    lastLineNo = 184
                    bodyItem = Strip(bodyItem)
                    lastLineNo = 186
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.body. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    bodyDup = duplicatedItem.body 'DuplicatedItem.Body
                    lastLineNo = 188
                    ' Both bodies go through the same Strip before comparing, so differences Strip
                    ' removes cannot make two items differ.
                    bodyDup = Strip(bodyDup)
                    lastLineNo = 189
                    If bodyItem <> bodyDup Then  ' Cannot compare styled strings
                        match = False
                        WriteToLog("CompareTasks", "Bodies are different")

                    End If
                End If
            End If

            lastLineNo = 28

            ' Still True here means every enabled test matched, or none was enabled.
            If match Then
                DeleteItem(duplicatedItem, moveToFolder)
                'UPGRADE_NOTE: Object duplicatedItem may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                duplicatedItem = Nothing
                Return 1
            End If
        Else
            ' Pairs that are not both tasks are only logged and return 0. Nothing is removed.
            WriteToLog("CompareTask", "Incorrect types passed in: " & CYSUtil.OutlookTypeName(item) & " and " _
                    & CYSUtil.OutlookTypeName(duplicatedItem))

        End If

        Return 0

ErrHandler:
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' Markers set in this function are 0 or 12 and above, so only the first and last branches
        ' can run.
        If lastLineNo >= 10 Then
            If lastLineNo >= 11 Then
                errStr = "Error processing types " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " _
                    & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description _
                    & " LastLineNumber: " & lastLineNo & vbNewLine & "Subject: " & item.Subject & vbNewLine & _
                    "Due Date: " & item.DueDate
                CYSUtil.YSUtil_MsgBox(errStr, MsgBoxStyle.OkOnly, Globals_Renamed.m_section & "." & PROC_NAME)
            Else
                errStr = "Error processing types " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " _
                    & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description _
                    & " LastLineNumber: " & lastLineNo & vbNewLine & "Subject: " & item.Subject
                CYSUtil.YSUtil_MsgBox(errStr, MsgBoxStyle.OkOnly, Globals_Renamed.m_section & "." & PROC_NAME)
            End If
        Else
            errStr = "Error processing types " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " _
                & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description _
                & " LastLineNumber: " & lastLineNo
            CYSUtil.YSUtil_MsgBox(errStr, MsgBoxStyle.OkOnly, Globals_Renamed.m_section & "." & PROC_NAME)
        End If
        ' Every caught error also adds this line to the report file after the message box is
        ' closed.
        WriteToReport("Eliminate Duplicates Report.txt", "Data error occurred.  Run the 'Inbox Repair Tool' (see Outlook Help for how to run it).", True)
        ' Setting the return value and clearing Err lets the caller go on to the next pair.
        TaskEliminateDuplicate = 2
        Err.Clear()

    End Function

    ''' <summary>
    ''' Note version of TaskEliminateDuplicate, driven by row 4 of m_options: subject, color, body.
    ''' It uses the same return codes: 1 removed, 0 kept or wrong types, 2 error. With no field
    ''' switched on, any two notes count as duplicates.
    ''' </summary>
    Private Function NoteEliminateDuplicate(ByRef item As Object, ByRef duplicatedItem As Object, _
        ByRef inDemo As Boolean, _
        Optional ByRef moveToFolder As Outlook.MAPIFolder = Nothing) As Integer

        On Error GoTo ErrHandler

        Const PROC_NAME As String = "NoteEliminateDuplicate"
        Dim match As Boolean
        Dim lastLineNo As Integer
        Dim errStr As String
        Dim bodyDup As String
        Dim bodyItem As String

        ' This is a destructive module, setups are not supported - so can
        ' pass inDemo == True for all cases.

        'UPGRADE_WARNING: Couldn't resolve default property of object item. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If CYSUtil.OutlookTypeName(item) = "NoteItem" And CYSUtil.OutlookTypeName(duplicatedItem) = "NoteItem" Then
            ' Read while lastLineNo is 0, so an error here is reported without the subject.
            WriteToLog("CompareNotes", "Comparing Notes: " & vbNewLine & _
                "Subject: " & duplicatedItem.Subject & vbNewLine & _
                "Subject: " & item.Subject)

            ' The tests short-circuit. After the first mismatch the later fields are not read, and
            ' only that one difference is logged.
            match = True

            If match Then
                lastLineNo = 12
                If m_options(m_notesIndex, m_noteOption_subject) = "True" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.Subject. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.Subject. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If item.Subject <> duplicatedItem.Subject Then
                        match = False
                        WriteToLog("CompareNotes", "Subjects are different")

                    End If
                End If
            End If

            If match Then
                ' This reuses marker 12, so an error in the color test reports the same marker as
                ' the subject test.
                lastLineNo = 12
                If m_options(m_notesIndex, m_noteOption_color) = "True" Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.Color. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.Color. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If item.Color <> duplicatedItem.Color Then
                        match = False
                        WriteToLog("CompareNotes", "Colors are different")

                    End If
                End If
            End If

            If match Then
                lastLineNo = 26
                If m_options(m_notesIndex, m_noteOption_body) = "True" Then
                    ' Body sub-steps use the same 182 to 189 markers as in the task comparison.
                    lastLineNo = 182
                    'UPGRADE_WARNING: Couldn't resolve default property of object item.body. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    bodyItem = item.body ' Item.Body
                    lastLineNo = 184
                    bodyItem = Strip(bodyItem)
                    lastLineNo = 186
                    'UPGRADE_WARNING: Couldn't resolve default property of object duplicatedItem.body. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    bodyDup = duplicatedItem.body 'DuplicatedItem.Body
                    lastLineNo = 188
                    ' Both bodies are compared only after the same Strip.
                    bodyDup = Strip(bodyDup)
                    lastLineNo = 189
                    If bodyItem <> bodyDup Then  ' Cannot compare styled strings
                        match = False
                        WriteToLog("CompareNotes", "Bodies are different")

                    End If
                End If
            End If

            lastLineNo = 28

            ' Only the duplicate is removed; the first item is always kept.
            If match Then
                DeleteItem(duplicatedItem, moveToFolder)
                'UPGRADE_NOTE: Object duplicatedItem may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                duplicatedItem = Nothing
                Return 1
            End If
        Else
            ' Mismatched or non-note items are logged and left in place.
            WriteToLog("CompareNote", "Incorrect types passed in: " & CYSUtil.OutlookTypeName(item) & " and " _
                    & CYSUtil.OutlookTypeName(duplicatedItem))

        End If

        Return 0

ErrHandler:
        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        If lastLineNo >= 10 Then
            If lastLineNo >= 11 Then
                errStr = "Error processing types " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " _
                    & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description _
                    & " LastLineNumber: " & lastLineNo & vbNewLine & "Subject: " & item.Subject
                CYSUtil.YSUtil_MsgBox(errStr, MsgBoxStyle.OkOnly, Globals_Renamed.m_section & "." & PROC_NAME)
            Else
                errStr = "Error processing types " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " _
                    & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description _
                    & " LastLineNumber: " & lastLineNo & vbNewLine & "Subject: " & item.Subject
                CYSUtil.YSUtil_MsgBox(errStr, MsgBoxStyle.OkOnly, Globals_Renamed.m_section & "." & PROC_NAME)
            End If
        Else
            errStr = "Error processing types " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " _
                & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description _
                & " LastLineNumber: " & lastLineNo
            CYSUtil.YSUtil_MsgBox(errStr, MsgBoxStyle.OkOnly, Globals_Renamed.m_section & "." & PROC_NAME)
        End If
        ' This report line is written for every caught error, whatever the marker.
        WriteToReport("Eliminate Duplicates Report.txt", "Data error occurred.  Run the 'Inbox Repair Tool' (see Outlook Help for how to run it).", True)
        ' Returning 2 and clearing Err keeps the failure inside this call, so the caller can
        ' continue with the next pair.
        NoteEliminateDuplicate = 2
        Err.Clear()

    End Function

End Class
