' Decides whether two Outlook appointments are duplicates and, if they are, removes the second
' one. Each field comparison runs only when its option in m_options for the appointments row is
' the string "True", and once one comparison fails the remaining blocks are skipped. Mismatches
' are written to the log together with the rslt summary of both items. A match hands
' duplicatedItem to DeleteItem along with moveToFolder. Any runtime error jumps to EH, which
' reports the failure and writes to the report file.
Imports Microsoft.Office.Interop.Outlook
Imports ElnetoShared

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl

#Region "Item Type Handlers"

    ''' <summary>
    ''' Returns 1 when the duplicate was deleted, 2 when an error reached EH, and otherwise the
    ''' Integer default of 0, which covers a mismatch or wrong item types.
    ''' </summary>
    Private Function AppointmentEliminateDuplicate(ByRef item As Object, ByRef duplicatedItem As Object, ByRef inDemo As Boolean, Optional ByRef moveToFolder As MAPIFolder = Nothing) As Integer
        On Error GoTo EH
        Dim match As Boolean
        Dim lastLine As Integer
        If CYSUtil.OutlookTypeName(item) = "AppointmentItem" And TypeName(duplicatedItem) = "AppointmentItem" Then   ' a 'good' way to check for an appointment

            Dim rslt As String
            ' Built up front so that each mismatch branch can log both start times and subjects.
            rslt = "Comparing appointments: " & vbCrLf & "Start Time: " & duplicatedItem.Start & " Subject: " & duplicatedItem.Subject & vbCrLf & "Start Time: " & item.Start & " Subject: " & item.Subject
            match = True

            ' lastLine records how far the comparison got, so that EH can choose how much item
            ' detail to show.
            If match Then : lastLine = 11
                If m_options(m_appointmentsIndex, m_apptOption_subject) = "True" Then
                    If item.Subject <> duplicatedItem.Subject Then match = False
                End If
            End If

            If match Then : lastLine = 14
                If m_options(m_appointmentsIndex, m_apptOption_start) = "True" Then
                    ' A failed start-time DateDiff is cleared and the start times count as
                    ' different.
                    On Error Resume Next ' if dates are too large OL throws an exception
                    Dim numSeconds As Integer = 0
                    ' For example, if m_compareWithinSeconds is 60 and the starts are 10:00:00 and
                    ' 10:00:45, the difference of 45 still matches, while 10:02:00 gives 120 and
                    ' fails.
                    numSeconds = Math.Abs(DateDiff(DateInterval.Second, item.Start, duplicatedItem.Start))
                    ' A failed start-time comparison is not logged; it only clears the error and
                    ' marks the items as different.
                    If Err.Number Then
                        ' Just eat the error
                        Err.Clear()
                        match = False
                    Else
                        If numSeconds > m_compareWithinSeconds Then
                            match = False
                            WriteToLog("CompareAppointments", rslt)
                            WriteToLog("CompareAppointments", "Start times are different: " & item.Start & "; " & duplicatedItem.Start)
                        End If
                    End If

                    ' Restores the normal handler so that later failures are reported through EH
                    ' instead of being skipped.
                    On Error GoTo EH
                End If
            End If

            If match Then : lastLine = 16
                If m_options(m_appointmentsIndex, m_apptOption_end) = "True" Then
                    Dim numSeconds As Integer
                    ' Unlike the start check, this DateDiff has no Resume Next, so a failure here
                    ' goes to EH with lastLine at 16.
                    numSeconds = Math.Abs(DateDiff(DateInterval.Second, item.End, duplicatedItem.End))
                    If numSeconds > m_compareWithinSeconds Then
                        match = False
                        WriteToLog("CompareAppointments", rslt)
                        WriteToLog("CompareAppointments", "End times are different: " & item.End & "; " & duplicatedItem.End)
                    End If
                End If
            End If

            If match Then : lastLine = 22
                If m_options(m_appointmentsIndex, m_apptOption_recurrenceState) = "True" Then
                    If item.RecurrenceState <> duplicatedItem.RecurrenceState Then match = False : WriteToLog("CompareAppointments", rslt) : WriteToLog("CompareAppointments", "Recurrence states are different")
                End If
            End If

            If match Then : lastLine = 24
                If m_options(m_appointmentsIndex, m_apptOption_requiredAttendees) = "True" Then
                    If item.RequiredAttendees <> duplicatedItem.RequiredAttendees Then match = False : WriteToLog("CompareAppointments", rslt) : WriteToLog("CompareAppointments", "Required attendees are different")
                End If
            End If

            If match Then : lastLine = 26
                If m_options(m_appointmentsIndex, m_apptOption_location) = "True" Then
                    ' added processing to remove characters from the locations
                    Dim loc1 As String
                    Dim loc2 As String
                    ' Parentheses and square brackets are removed before comparing, so "Room (A)"
                    ' and "Room A" count as the same location.
                    loc1 = Replace(item.Location, "(", "") : loc1 = Replace(loc1, ")", "") : loc1 = Replace(loc1, "[", "") : loc1 = Replace(loc1, "]", "")
                    loc2 = Replace(duplicatedItem.Location, "(", "") : loc2 = Replace(loc2, ")", "") : loc2 = Replace(loc2, "[", "") : loc2 = Replace(loc2, "]", "")
                    If loc1 <> loc2 Then match = False : WriteToLog("CompareAppointments", rslt) : WriteToLog("CompareAppointments", "Locations are different")
                End If
            End If

            If match Then : lastLine = 18
                If m_options(m_appointmentsIndex, m_apptOption_body) = "True" Then
                    ' The finer lastLine values track each step of reading and passing bodies
                    ' through Strip, and all of them fall in EH's detailed branch.
                    lastLine = 182
                    Dim bod1 As String = item.body
                    lastLine = 184
                    bod1 = Strip(bod1)
                    lastLine = 186
                    Dim bod2 As String = duplicatedItem.body
                    lastLine = 188
                    bod2 = Strip(bod2)
                    lastLine = 189
                    If bod1 <> bod2 Then match = False : WriteToLog("CompareAppointments", rslt) : WriteToLog("CompareAppointments", "Appointment bodies are different")
                End If
            End If

            If match Then : lastLine = 20
                If m_options(m_appointmentsIndex, m_apptOption_categories) = "True" Then
                    If item.Categories <> duplicatedItem.Categories Then match = False : WriteToLog("CompareAppointments", rslt) : WriteToLog("CompareAppointments", "Categories are different")
                End If
            End If

            lastLine = 24
            If match Then
                ' Only the second argument is deleted; item is kept as the surviving copy.
                DeleteItem(duplicatedItem, moveToFolder)
                AppointmentEliminateDuplicate = 1
            End If
        Else
            ' No comparison is made here and the function returns 0.
            WriteToLog("CompareAppointments", "Incorrect types passed in: " & CYSUtil.OutlookTypeName(item) & " and " & CYSUtil.OutlookTypeName(duplicatedItem))
        End If

        Exit Function
EH:
        ' Resets any busy cursor before the message boxes are shown.
        Cursor.Current = Cursors.Default

        ' A lastLine of 0 means the error came before the first check, so only the types and the
        ' reason are shown; 11 adds the subject, and 14 or higher adds the start date as well.
        If lastLine >= 11 Then
            If lastLine >= 14 Then
                CYSUtil.YSUtil_MsgBox("Error processing type " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lastLine & vbCrLf & _
                                      "Subject: " & item.Subject & vbCrLf & "Start Date: " & item.Start, , "DuplicateAppointmentsEliminator.AppointmentsEliminateDuplicate")
                ' A value of 26 means the failure happened during the location step, so both raw
                ' locations are shown to help find the value that could not be processed.
                If lastLine = 26 Then
                    CYSUtil.YSUtil_MsgBox("Item.Location: " & item.Location, , "DuplicateAppointmentsEliminator.AppointmentsEliminateDuplicate")
                    CYSUtil.YSUtil_MsgBox("DuplicatedItem.Location: " & duplicatedItem.Location, MsgBoxResult.Ok, "DuplicateAppointmentsEliminator.AppointmentsEliminateDuplicate")
                End If
            Else
                CYSUtil.YSUtil_MsgBox("Error processing type " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lastLine & vbCrLf & "Subject: " & item.Subject, , "DuplicateAppointmentsEliminator.AppointmentsEliminateDuplicate")
            End If
        Else
            CYSUtil.YSUtil_MsgBox("Error processing type " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lastLine, , "DuplicateAppointmentsEliminator.AppointmentsEliminateDuplicate")
        End If
        WriteToReport("Eliminate Duplicates Report.txt", "Data error occurred.  Run the 'Inbox Repair Tool' (see Outlook Help for how to run it).", True)
        ' Clearing Err after setting the result keeps a stale error from reaching the caller's own
        ' Err checks.
        AppointmentEliminateDuplicate = 2
        Err.Clear()

    End Function

#End Region

End Class
