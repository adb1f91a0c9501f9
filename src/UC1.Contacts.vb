' Decides whether two Outlook contact items are duplicates by comparing only the field groups
' switched on in the contacts row of m_options, and removes the second item through DeleteItem
' when every enabled check agrees. The whole class part is compiled only when the CONTACTS
' constant is defined. Checks run in a fixed order and each group is guarded by the shared match
' flag, so the first group that differs ends the comparison. The differences are logged through
' WriteToLog. Errors go to one handler that shows a message box, writes two lines to the
' eliminate-duplicates report and returns 2.
#If CONTACTS Then
Imports Microsoft.Office.Interop
Imports ElnetoInterfaceEngine
Imports System.IO
Imports System.Windows.Forms

Imports ElnetoShared

Partial Public Class UC1
    Inherits UserControl
    Implements IModulePropAPI

    ''' <summary>
    ''' Returns 1 when duplicatedItem was deleted or moved, 2 when an error reached the handler, and
    ''' otherwise the Integer default of 0 (items differ, wrong item types, or a name could not be
    ''' read). Only duplicatedItem is ever removed; item is the one kept. moveToFolder is passed
    ''' through to DeleteItem unchanged.
    ''' </summary>
    Private Function ContactEliminateDuplicate(ByRef item As Object, ByRef duplicatedItem As Object, ByRef inDemo As Boolean, Optional ByRef moveToFolder As Outlook.MAPIFolder = Nothing) As Integer
        Const scModuleName As String = "CompareContacts"
        ' Progress marker read by ProcError to choose how much of item it can safely describe. The
        ' values do not rise in code order (10, 110 to 126, then 12 onward), so the handler tests
        ' thresholds rather than exact values.
        Dim lLineNumber As Integer

        On Error GoTo ProcError

        Dim match As Boolean
        Dim filePath As String
        Dim mCompValue As String
        Dim dCompValue As String
        Dim mStrip1 As String
        Dim dStrip1 As String
        Dim bodyMatch As String
        Dim bodyDup As String
        Dim fullNameAndCompany As String

        ' if the items are contacts
        If CYSUtil.OutlookTypeName(item) = "ContactItem" And _
            CYSUtil.OutlookTypeName(duplicatedItem) = "ContactItem" Then

            ' assume identical until we find a difference
            match = True

            ' Still 200 if a later step up to the filePath line fails, which makes the handler use
            ' its fullest message.
            lLineNumber = 200

            ' Both items are probed under Resume Next. A contact whose FullNameAndCompany cannot
            ' be read makes the function return 0 quietly, so the pair is treated as distinct and
            ' neither item is touched.
            On Error Resume Next
            ' Clearing first ensures a leftover error from earlier code cannot trigger the early
            ' return.
            Err.Clear()
            fullNameAndCompany = duplicatedItem.FullNameAndCompany
            If Err.Number Then
                Return 0
            End If
            fullNameAndCompany = item.FullNameAndCompany
            If Err.Number Then
                Return 0
            End If

            ' From here on, any failure to read a property jumps to ProcError instead of being
            ' skipped.
            On Error GoTo ProcError

            lLineNumber = 10

            ' Despite its name, filePath holds a two-line description of the pair. Each logged
            ' difference writes this description first and then the reason.
            filePath = "Comparing: " & vbCrLf & "FullName: " & duplicatedItem.FullName & " CompanyName: " & duplicatedItem.CompanyName & vbCrLf & "FullName: " & item.FullName & " CompanyName: " & item.CompanyName

            lLineNumber = 110
            ' Each later block repeats this guard, so once a group differs the remaining groups
            ' are not read at all.
            If match Then
                ' Options are stored as strings; only the exact text "True" enables a check, so a
                ' blank or any other value leaves that field out of the comparison.
                If m_options(m_contactsIndex, m_contactOption_lastName) = "True" Then
                    lLineNumber = 112
                    mStrip1 = Strip(item.LastName)
                    lLineNumber = 114
                    dStrip1 = Strip(duplicatedItem.LastName)
                    lLineNumber = 116
                    ' A last-name difference clears match without writing to the log, unlike most
                    ' other groups.
                    If mStrip1 <> dStrip1 Then
                        match = False
                    End If
                End If
            End If

            lLineNumber = 120
            If match Then
                If m_options(m_contactsIndex, m_contactOption_firstName) = "True" Then
                    lLineNumber = 122
                    mStrip1 = Strip(item.FirstName)
                    lLineNumber = 124
                    dStrip1 = Strip(duplicatedItem.FirstName)
                    lLineNumber = 126
                    If mStrip1 <> dStrip1 Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "First names are different")
                    End If
                End If
            End If

            If match Then
                lLineNumber = 12
                If m_options(m_contactsIndex, m_contactOption_companyName) = "True" Then
                    mCompValue = Strip(item.CompanyName)
                    dCompValue = Strip(duplicatedItem.CompanyName)
                    ' A company-name difference is also not logged.
                    If mCompValue <> dCompValue Then
                        match = False
                    End If
                End If
            End If

            If match Then
                ' if want to compare file as
                lLineNumber = 13
                If m_options(m_contactsIndex, m_contactOption_fileAs) = "True" Then
                    ' if the file as strings are different
                    If item.FileAs <> duplicatedItem.FileAs Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "File As fields are different")
                    End If
                End If
            End If

            If match Then
                lLineNumber = 14
                If m_options(m_contactsIndex, m_contactOption_businessAddr) = "True" Then
                    ' see if strings match besides newline chars
                    mCompValue = StripCrLf(item.BusinessAddress)
                    dCompValue = StripCrLf(duplicatedItem.BusinessAddress)

                    If mCompValue <> dCompValue Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Business addresses are different")
                    End If
                End If
            End If

            ' compare Home Addresses
            If match Then
                lLineNumber = 16
                If m_options(m_contactsIndex, m_contactOption_homeAddr) = "True" Then
                    ' see if strings match besides newline chars
                    mCompValue = StripCrLf(item.HomeAddress)
                    dCompValue = StripCrLf(duplicatedItem.HomeAddress)

                    If mCompValue <> dCompValue Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Home addresses are different")
                    End If
                End If
            End If

            If match Then
                lLineNumber = 18
                If m_options(m_contactsIndex, m_contactOption_businessPhone) = "True" Then
                    ' compare without dashes or parens
                    mCompValue = StripPunctuation(item.BusinessTelephoneNumber)
                    dCompValue = StripPunctuation(duplicatedItem.BusinessTelephoneNumber)
                    If mCompValue <> dCompValue Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Business telephone numbers are different")
                    End If

                    ' compare without dashes or parens
                    mCompValue = StripPunctuation(item.Business2TelephoneNumber)
                    dCompValue = StripPunctuation(duplicatedItem.Business2TelephoneNumber)
                    If mCompValue <> dCompValue Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Business 2 telephone numbers are different")
                    End If
                End If
            End If

            If match Then
                lLineNumber = 20
                If m_options(m_contactsIndex, m_contactOption_businessFax) = "True" Then
                    ' compare without dashes or parens
                    mCompValue = StripPunctuation(item.BusinessFaxNumber)
                    dCompValue = StripPunctuation(duplicatedItem.BusinessFaxNumber)

                    If mCompValue <> dCompValue Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Business fax numbers are different")
                    End If
                End If
            End If

            If match Then
                lLineNumber = 23
                If m_options(m_contactsIndex, m_contactOption_email) = "True" Then
                    ' compare email addresses
                    If item.Email1Address <> duplicatedItem.Email1Address Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Email (1) addresses are different")
                    End If
                    If item.Email2Address <> duplicatedItem.Email2Address Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Email (2) addresses are different")
                    End If
                    If item.Email3Address <> duplicatedItem.Email3Address Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Email (3) addresses are different")
                    End If
                End If
                ' This marker is set after the email checks, so an error in the following
                ' home-phone block, before its own marker is set, is reported with 24.
                lLineNumber = 24
            End If

            If match Then
                lLineNumber = 26
                If m_options(m_contactsIndex, m_contactOption_homePhone) = "True" Then
                    ' compare without dashes or parens
                    mCompValue = StripPunctuation(item.HomeTelephoneNumber)
                    dCompValue = StripPunctuation(duplicatedItem.HomeTelephoneNumber)
                    If mCompValue <> dCompValue Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Home telephone numbers are different")
                    End If

                    ' compare without dashes or parens
                    mCompValue = StripPunctuation(item.Home2TelephoneNumber)
                    dCompValue = StripPunctuation(duplicatedItem.Home2TelephoneNumber)
                    If mCompValue <> dCompValue Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Home telephone 2 numbers are different")
                    End If
                End If
                lLineNumber = 28
            End If

            If match Then
                lLineNumber = 30
                If m_options(m_contactsIndex, m_contactOption_mobilePhone) = "True" Then
                    ' compare without dashes or parens
                    mCompValue = StripPunctuation(item.MobileTelephoneNumber)
                    dCompValue = StripPunctuation(duplicatedItem.MobileTelephoneNumber)
                    If mCompValue <> dCompValue Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Mobile telephone numbers are different")
                    End If
                End If
                lLineNumber = 32
            End If

            ' The notes check runs last among the field groups.
            If match Then
                lLineNumber = 22
                If m_options(m_contactsIndex, m_contactOption_notesArea) = "True" Then
                    ' see if strings match besides newline chars
                    bodyMatch = Strip(item.body)
                    bodyDup = Strip(duplicatedItem.body)
                    If bodyMatch <> bodyDup Then
                        match = False
                        WriteToLog(scModuleName, filePath)
                        WriteToLog(scModuleName, "Bodies are different")
                    End If

                End If
            End If


            ' Deletion happens only when every enabled group matched. If no option is "True",
            ' every pair of readable contacts reaches this point and the second item is removed.
            If match Then
                ' if all the fields match then delete the duplicate
                DeleteItem(duplicatedItem, moveToFolder)
                ContactEliminateDuplicate = 1
            End If

        Else
            ' Non-contact items are only logged. The function still returns 0 and nothing is
            ' deleted.
            WriteToLog(scModuleName, "Incorrect types passed in: " & CYSUtil.OutlookTypeName(item) & " and " & CYSUtil.OutlookTypeName(duplicatedItem))
        End If
        ' Needed so the normal path does not fall through into the error handler.
        Exit Function

ProcError:
        ' Restores the default cursor before the message box appears.
        System.Windows.Forms.Cursor.Current = Cursors.Default
        ' Example: if reading item.LastName fails at marker 112, the check for 10 or more and then
        ' 12 or more both pass, so the message includes the name and company. A failure at marker
        ' 10 (building filePath) gives the name only. Marker 0, meaning the type check failed,
        ' gives the bare message.
        If lLineNumber >= 10 Then
            If lLineNumber >= 12 Then
                ' The handler reads properties of item again. In Visual Basic, an error raised
                ' inside the handler itself is not caught here and goes to the caller.
                CYSUtil.YSUtil_MsgBox("Error processing type " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lLineNumber & vbCrLf & "Name: " & item.LastNameAndFirstName & vbCrLf & "Company Name: " & item.CompanyName, , "DuplicateContactsEliminator.ContactsEliminateDuplicate")
            Else
                CYSUtil.YSUtil_MsgBox("Error processing type " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lLineNumber & vbCrLf & "Name: " & item.LastNameAndFirstName, , "DuplicateContactsEliminator.ContactsEliminateDuplicate")
            End If
        Else
            CYSUtil.YSUtil_MsgBox("Error processing type " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lLineNumber, , "DuplicateContactsEliminator.ContactsEliminateDuplicate")
        End If
        ' log the item that raised the error
        WriteToReport("Eliminate Duplicates Report.txt", "Error processing type " & CYSUtil.OutlookTypeName(duplicatedItem) & " and " & CYSUtil.OutlookTypeName(item) & ".  Reason: " & Err.Description & " LastLineNumber: " & lLineNumber & vbCrLf & "Name: " & item.LastNameAndFirstName, True)
        ' record processing error
        WriteToReport("Eliminate Duplicates Report.txt", "Data error occurred.  Run the 'Inbox Repair Tool' (see Outlook Help for how to run it).", True)
        ' Return an error
        ContactEliminateDuplicate = 2
        ' The error is cleared before leaving through End Function without Resume, so the caller
        ' receives the result 2 and no pending error.
        Err.Clear()

    End Function

End Class
#End If
