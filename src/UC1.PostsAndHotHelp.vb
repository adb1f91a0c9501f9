' Compares two Outlook post or mail items field by field and deletes the second one when every
' enabled check matches, and also passes context help text for the control under the mouse to the
' host. The comparison takes its enabled checks from one row of m_options, chosen by whether the
' across-options set is wanted. It logs the first mismatch under "ComparePost" and returns 0, 1 or
' 2. Hot help remembers the last control name so the host is only updated when that name changes.
Option Strict Off
Option Explicit On

Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Runtime.InteropServices
Imports ElneToShared
Imports ElnetoShared.CYSUtil
Imports ElnetoInterfaceEngine

Partial Public Class UC1
	Inherits System.Windows.Forms.UserControl
	Implements ElnetoInterfaceEngine.IModulePropAPI


#Region "Eliminate Duplicate"

  ''' <summary>
  ''' Returns 0 when the items differ or are of the wrong types. Returns 1 when duplicatedItem was
  ''' deleted; because it is ByRef, the caller's reference is then Nothing. Returns 2 when any
  ''' runtime error is raised. inDemo and acrossOptionsWanted only steer behaviour as shown here;
  ''' inDemo is never read.
  ''' </summary>
  Private Function PostEliminateDuplicate(ByRef item As Object, ByRef duplicatedItem As Object, ByRef inDemo As Boolean, Optional ByRef moveToFolder As Outlook.MAPIFolder = Nothing, Optional ByRef acrossOptionsWanted As Boolean = False) As Integer
    PostEliminateDuplicate = 0
    On Error GoTo eh
        Dim same As Boolean = True
        Dim lastLine As Integer
        Dim comparison As String
        Dim log As String
        Dim body As String
        Dim duplicatedBody As String
        Dim valid As Boolean
        Dim timeDiff As Long
        Dim optionsRow As Integer
    ' optionsRow picks the row of m_options whose "True" flags decide which of the checks below
    ' run.
    If acrossOptionsWanted Then
      optionsRow = m_acrossIndex
    Else
      optionsRow = m_postsIndex
    End If

    lastLine = 10
    'Make sure the item and duplicatedItem are both MailItems or PostItems
        valid = False
        ' Both items must be post or mail items, because the late-bound checks below read SentOn,
        ' ReceivedTime, SenderName, Importance, body and Attachments.
        If OutlookTypeName(item) = "PostItem" Or OutlookTypeName(item) = "MailItem" Then
            valid = True
        End If

    If valid Then
      valid = False
      If OutlookTypeName(duplicatedItem) = "PostItem" Or OutlookTypeName(duplicatedItem) = "MailItem" Then
        valid = True
      End If
    End If

    If valid Then

      ' The comparison text is only used in log entries. It shows sent times when the sent-time
      ' check is on and received times otherwise.
      If m_options(optionsRow, m_postOption_sentTime) = "True" Then
        lastLine = 12
        comparison = "Comparing messages: " & vbCrLf & "Sent Time: " & duplicatedItem.SentOn & " Subject: " & duplicatedItem.Subject & vbCrLf & _
                "Sent Time: " & item.SentOn & " Subject: " & item.Subject
      Else
        lastLine = 14
        comparison = "Comparing messages: " & vbCrLf & "Received Time: " & duplicatedItem.ReceivedTime & " Subject: " & duplicatedItem.Subject & vbCrLf & _
                "Received Time: " & item.ReceivedTime & " Subject: " & item.Subject
      End If

      'subject
      lastLine = 16
      ' A subject mismatch clears same without writing a log entry, unlike every other check.
      If m_options(optionsRow, m_postOption_subject) = "True" Then
        If item.Subject <> duplicatedItem.Subject Then
          same = False
        End If
      End If

      'receive times
      If same Then
        ' Each later check runs only while same is still True, so the first mismatch ends the
        ' comparison and only that mismatch is logged.
        lastLine = 18
        If m_options(optionsRow, m_postOption_receivedTime) = "True" Then
          ' Abs makes the order of the two items irrelevant. For example, received times of
          ' 10:00:00 and 10:00:05 with m_compareWithinSeconds = 5 give 5, which is not greater, so
          ' the items still match; 10:00:06 would not.
          timeDiff = System.Math.Abs(DateDiff(DateInterval.Second, CDate(item.ReceivedTime), CDate(duplicatedItem.ReceivedTime)))
          If timeDiff > m_compareWithinSeconds Then
            log = "ComparePost"
            WriteToLog(log, comparison)
            log = "ComparePost"
            WriteToLog(log, "Received times are different")
            same = False
          End If
        End If
      End If

      'sender name
      If same Then
        lastLine = 20
        If m_options(optionsRow, m_postOption_senderName) = "True" Then
          If item.SenderName <> duplicatedItem.SenderName Then
            log = "ComparePost"
            WriteToLog(log, comparison)
            log = "ComparePost"
            WriteToLog(log, "Sender names are different")
            same = False
          End If
        End If
      End If

      'importance
      If same Then
        lastLine = 22
        If m_options(optionsRow, m_postOption_importance) = "True" Then
          If item.Importance <> duplicatedItem.Importance Then
            log = "ComparePost"
            WriteToLog(log, comparison)
            log = "ComparePost"
            WriteToLog(log, "Importance levels are different")
            same = False
          End If
        End If
      End If

     'sent times
      If same Then
        lastLine = 24
        If m_options(optionsRow, m_postOption_sentTime) = "True" Then
          timeDiff = System.Math.Abs(DateDiff(DateInterval.Second, CDate(item.SentOn), CDate(duplicatedItem.SentOn)))
          If timeDiff > m_compareWithinSeconds Then
            log = "ComparePost"
            WriteToLog(log, comparison)
            log = "ComparePost"
            WriteToLog(log, "Sent at different times: " & item.SentOn & "; " & duplicatedItem.SentOn)
            same = False
          End If
        End If
      End If

      'body
      If same Then
        lastLine = 28
        If m_options(optionsRow, m_postOption_body) = "True" Then
          ' Both bodies pass through Strip before the text comparison.
          body = Strip(item.body)
          duplicatedBody = Strip(duplicatedItem.body)
          If body <> duplicatedBody Then
            same = False
            log = "ComparePost"
            WriteToLog(log, comparison)
            log = "ComparePost"
            WriteToLog(log, "Message bodies are different")
          End If
        End If
      End If

      'attachment count
      If same Then
        lastLine = 30
        If m_options(optionsRow, m_postOption_attachmentsCount) = "True" Then
          ' Only the number of attachments is compared, not their contents.
          If item.Attachments.Count <> duplicatedItem.Attachments.Count Then
            log = "ComparePost"
            WriteToLog(log, comparison)
            log = "ComparePost"
            WriteToLog(log, "Attachment counts are different")
            same = False
          End If
        End If
      End If

      lastLine = 32
      ' same starts as True, so if no check is enabled in the chosen row, any two items of valid
      ' types count as duplicates and the second is deleted.
      If same Then
        ' moveToFolder is passed as given and may be Nothing.
        DeleteItem(duplicatedItem, moveToFolder)
        duplicatedItem = Nothing

        PostEliminateDuplicate = 1
      End If
    Else
      log = "ComparePost"
      WriteToLog(log, "Incorrect types passed in: " & OutlookTypeName(item) & " and " & OutlookTypeName(duplicatedItem))
    End If
    Exit Function
' The handler resets the cursor, reports the error, adds a line to the report file, returns 2 and
' clears Err. The detail shown depends on lastLine: below 10 only the types, exactly 10 adds the
' subject, and 12 or higher also adds the received time.
eh:
    System.Windows.Forms.Cursor.Current = Cursors.Default
    If lastLine < 10 Then
      YSUtil_MsgBox("Error processing types " & OutlookTypeName(duplicatedItem) & " and " & OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lastLine, 0, "DuplicateEliminatorPosts.PostEliminateDuplicate")
    ElseIf lastLine < 11 Then
      YSUtil_MsgBox("Error processing types " & OutlookTypeName(duplicatedItem) & " and " & OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lastLine & vbCrLf & "Subject: " & item.Subject, 0, "DuplicateEliminatorPosts.PostEliminateDuplicate")

    Else
      YSUtil_MsgBox("Error processing types " & OutlookTypeName(duplicatedItem) & " and " & OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lastLine & vbCrLf & "Subject: " & item.Subject & vbCrLf & "Received: " & item.ReceivedTime, 0, "DuplicateEliminatorPosts.PostEliminateDuplicate")

    End If
        WriteToReport("Eliminate Duplicates Report.txt", "Data error occurred.  Run the 'Inbox Repair Tool' (see Outlook Help for how to run it).", True)

    PostEliminateDuplicate = 2

    Err.Clear()
  End Function

  ''' <summary>
  ''' The body is empty, so the function always returns the default 0.
  ''' </summary>
  Private Function AcrossEliminateDuplicate(ByRef item As Object, ByRef duplicatedItem As Object, ByRef inDemo As Boolean, Optional ByRef moveToFolder As Outlook.MAPIFolder = Nothing) As Integer

  End Function

#End Region

 
#Region "HandleMouseMove"
  ''' <summary>
  ''' Clears the error message, then calls with an empty name to force a refresh and reset
  ''' m_lastHotHelp.
  ''' </summary>
  Private Sub RefreshErrorState()
    m_errorState = ""
    HandleMouseMove("")
  End Sub

    'finding a "hot" help text is a bit harder.  We have to trap the mouse over events of most of the UI items to find
    'the help text.  This function handles that
    Private Sub HandleMouseMove(ByRef theControlName As String)
        Dim text As String = ""

        ' With no host attached, nothing is tracked or sent.
        If Not m_host Is Nothing Then
            'no focus control name passed in means that a mode switch has occured.  Just refresh with no error msg
            If theControlName = "" Then
                m_lastHotHelp = ""
                m_host.SetHotHelp(text, m_errorState)
                Exit Sub
            Else    'see if we changed to a different control
                ' Help is looked up and pushed only when the control name changes, so repeated
                ' moves over the same control send nothing.
                If m_lastHotHelp <> theControlName Then
                    m_lastHotHelp = theControlName  'update
                    text = YSUtil_GetHelpForControl(m_helpTexts, theControlName)
                    m_host.SetHotHelp(text, m_errorState)
                End If
            End If
        End If

    End Sub
#End Region


End Class
