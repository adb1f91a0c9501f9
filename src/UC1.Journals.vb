' Compares two Outlook journal items field by field and, when every enabled check agrees, removes
' the second one through DeleteItem. Each check runs only when its column in the journals row of
' m_options holds the string "True". A failing check clears the duplicate flag and logs why, and
' every later check is then skipped. The return code tells the caller the outcome: 0 when the
' items are kept or the types are wrong, 1 when the item was removed, and 2 after an error was
' reported.
Imports ElnetoInterfaceEngine
Imports ElnetoShared
Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl
    Implements IModulePropAPI

  ''' <summary>
  ''' duplicatedItem is ByRef so that, after removal, the caller's own reference is set to Nothing;
  ''' moveToFolder is passed unchanged to DeleteItem.
  ''' </summary>
  Private Function JournalEliminateDuplicate(ByRef item As Object, ByRef duplicatedItem As Object, ByRef inDemo As Boolean, Optional ByRef moveToFolder As Outlook.MAPIFolder = Nothing) As Integer
    JournalEliminateDuplicate = 0
    ' Any runtime error, including a failed late-bound property read, jumps to PROC_ERR.
    ' lineNumber records the last step reached so the error message can show where it stopped.
    On Error GoTo PROC_ERR

    Dim duplicate As Boolean
    Dim lineNumber As Integer
    Dim body1, body2 As String
    Dim numSeconds As Integer

    ' When either item is not a JournalItem, nothing is compared; the mismatch is logged and 0 is
    ' returned.
    If (CYSUtil.OutlookTypeName(item) = "JournalItem") And CYSUtil.OutlookTypeName(duplicatedItem) = "JournalItem" Then
      WriteToLog("CompareJournals", "Comparing Journals: " & vbNewLine & "Subject: " & duplicatedItem.Subject & vbNewLine & "Subject: " & item.Subject)
      duplicate = True

      If duplicate Then
        lineNumber = 12
        If m_options(m_journalsIndex, m_journalOption_subject) = "True" Then ' compare subject
          If item.Subject <> duplicatedItem.Subject Then
            duplicate = False
            WriteToLog("CompareJournals", "Subjects are different")
          End If
        End If
      End If

      If duplicate Then
        lineNumber = 26
        If m_options(m_journalsIndex, m_journalOption_body) = "True" Then ' compare body
          lineNumber = 182
          body1 = item.body
          lineNumber = 184
          ' Both bodies go through Strip before they are compared, so any difference that Strip
          ' removes does not count against a match.
          body1 = Strip(body1)

          lineNumber = 186
          body2 = duplicatedItem.body
          lineNumber = 188
          body2 = Strip(body2)

          lineNumber = 189
          If body1 <> body2 Then
            duplicate = False
            WriteToLog("CompareJournals", "Bodies are different")
          End If
        End If
      End If

      If duplicate Then
        lineNumber = 30
        If m_options(m_journalsIndex, m_journalOption_attachmentsCount) = "True" Then ' compare attachments
          If item.Attachments.Count <> duplicatedItem.Attachments.Count Then
            duplicate = False
            WriteToLog("CompareJournals", "Attachment counts are different")
          End If
        End If
      End If

      If duplicate Then
        lineNumber = 32
        If m_options(m_journalsIndex, m_journalOption_categories) = "True" Then ' compare Categories
          If item.Categories <> duplicatedItem.Categories Then
            duplicate = False
            WriteToLog("CompareJournals", "Categories are different")
          End If
        End If
      End If

      If duplicate Then
        lineNumber = 34
        If m_options(m_journalsIndex, m_journalOption_start) = "True" Then ' compare start
          ' Times match within a tolerance. For example, starts of 10:00:00 and 10:00:45 are 45
          ' seconds apart, which matches when m_compareWithinSeconds is 60 but not when it is 30.
          ' Math.Abs makes the order of the two items irrelevant.
          numSeconds = Math.Abs(DateDiff(DateInterval.Second, CDate(item.Start), CDate(duplicatedItem.Start)))
          If (numSeconds > m_compareWithinSeconds) Then
            duplicate = False
            WriteToLog("CompareJournals", "Start times are different: " & item.Start & "; " & duplicatedItem.Start)
          End If
        End If
      End If

      If duplicate Then
        lineNumber = 36
        If m_options(m_journalsIndex, m_journalOption_end) = "True" Then ' compare end
          numSeconds = Math.Abs(DateDiff(DateInterval.Second, CDate(item.End), CDate(duplicatedItem.End)))
          If (numSeconds > m_compareWithinSeconds) Then
            duplicate = False
            WriteToLog("CompareJournals", "End times are different: " & item.End & "; " & duplicatedItem.End)
          End If
        End If
      End If

      If duplicate Then
        lineNumber = 38 ' compare ContactName
        If m_options(m_journalsIndex, m_journalOption_contactNames) = "True" Then
          If item.ContactNames <> duplicatedItem.ContactNames Then
            duplicate = False
            WriteToLog("CompareJournals", "Contact names are different")
          End If
        End If
      End If
      lineNumber = 40
      ' This point is reached only if every enabled check left duplicate True. With no checks
      ' enabled, any two journal items count as duplicates.
      If (duplicate = True) Then
        DeleteItem(duplicatedItem, moveToFolder)
        duplicatedItem = Nothing
        Return 1
      End If

    Else
      WriteToLog("CompareJournal", "Incorrect types passed in: " & CYSUtil.OutlookTypeName(item) & " and " & CYSUtil.OutlookTypeName(duplicatedItem))
    End If

    Exit Function
PROC_ERR:

    System.Windows.Forms.Cursor.Current = Cursors.Default
    ' lineNumber stays 0 if the error comes before the subject step, for example while logging the
    ' subjects. That case reports only the types; later errors also show the subject.
    If (lineNumber < 10) Then
      CYSUtil.YSUtil_MsgBox("Error processing types " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lineNumber, 0, Globals_Renamed.m_section & ".JournalEliminateDuplicate")
    Else
      If (lineNumber < 11) Then
        CYSUtil.YSUtil_MsgBox("Error processing types " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lineNumber & vbNewLine & "Subject: " & item.Subject & vbNewLine & "Received: " & item.ReceivedTime, 0, Globals_Renamed.m_section & ".JournalEliminateDuplicate")
      Else
        CYSUtil.YSUtil_MsgBox("Error processing types " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lineNumber & vbNewLine & "Subject: " & item.Subject, 0, Globals_Renamed.m_section & ".JournalEliminateDuplicate")
      End If
    End If

    WriteToReport("Eliminate Duplicates Report.txt", "Data error occurred.  Run the 'Inbox Repair Tool' (see Outlook Help for how to run it).", True)
    ' Err.Clear clears the trapped error, so the caller receives the code 2 rather than the
    ' original error.
    JournalEliminateDuplicate = 2
    Err.Clear()

  End Function

End Class
