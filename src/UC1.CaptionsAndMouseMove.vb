' Sets the visible captions of this control's frames, check boxes, buttons, text boxes, labels and
' tab from a localized string table, and routes pointer and focus activity on those controls to
' HandleMouseMove. Each caption comes from CYSUtil.YSUtil_GetHelpForControl, given m_langStrings
' and a fixed numeric index, and the returned text is assigned straight to the control's Text.
' Controls that repeat on later tabs with numeric suffixes reuse the index of their first copy, so
' all copies read the same entry. Each handler that covers numbered copies of a control passes the
' name of copy 1, whichever copy raised the event, so HandleMouseMove cannot tell the copies
' apart. The frames report through their Enter event rather than MouseMove, so they take part when
' they gain focus, not when the pointer passes over them.
Imports ElnetoShared
Imports ElnetoInterfaceEngine
Imports ElnetoRegistration
Imports C1.Win

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads m_langStrings on every call, so the captions match whatever table that field holds at
    ''' the moment of the call, and calling it again after the table changes relabels every control
    ''' listed here. Each line pairs a control with one index, and the trailing YSLangStr comment
    ''' names the entry that index stands for; to move a control to another entry, change the number
    ''' and that comment together.
    ''' </summary>
    Private Sub SetControlsWithLocalStrings()

        ' The indices are not consecutive; most step by two, and the later ones are irregular, so
        ' a new control cannot be given the next number by counting lines and must take the index
        ' its string entry actually has.
        frmWhereToScan1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 1) 'YSLangStr "frmWhereToScan"
        cmdChooseFolder1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 4) 'YSLangStr "cmdChooseFolder"
        cmdChooseMulti1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 6) 'YSLangStr "cmdChooseMulti"

        ' Only the frame around the data check boxes is captioned per tab; the check boxes below
        ' have a single set, with no numbered copies, so they are captioned once here.
        frmDataToCompare1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 8) 'YSLangStr "frmDataToCompare"
        ' The mail item fields start here at index 10, and each following field adds two, for
        ' example chkSenderName at 12 and chkSentTime at 14, up to chkRequiredAttendees at 64.
        chkBody.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 10) 'YSLangStr "chkBody"
        chkSenderName.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 12) 'YSLangStr "chkSenderName"
        chkSentTime.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 14) 'YSLangStr "chkSentTime"
        chkSubject.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 16) 'YSLangStr "chkSubject"
        chkAttachmentsCount.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 18) 'YSLangStr "chkAttachmentsCount"
        chkImportance.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 20) 'YSLangStr "chkImportance"
        chkReceivedTime.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 22) 'YSLangStr "chkReceivedTime"
        chkRecipientsName.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 24) 'YSLangStr "chkRecipientsName"
        ' The contact fields run from index 26 to 48, still two apart; the appointment fields
        ' follow from 50 to 64.
        chkFirstName.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 26) 'YSLangStr "chkFirstName"
        chkCompanyName.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 28) 'YSLangStr "chkCompanyName"
        chkHomeAddress.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 30) 'YSLangStr "chkHomeAddress"
        chkBusinessAddress.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 32) 'YSLangStr "chkBusinessAddress"
        chkBusinessTelephone.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 34) 'YSLangStr "chkBusinessTelephone"
        chkNotesArea.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 36) 'YSLangStr "chkNotesArea"
        chkBusinessFax.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 38) 'YSLangStr "chkBusinessFax"
        chkEmailAddress.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 40) 'YSLangStr "chkEmailAddress"
        chkHomePhone.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 42) 'YSLangStr "chkHomePhone"
        chkMobilePhone.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 44) 'YSLangStr "chkMobilePhone"
        chkLastName.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 46) 'YSLangStr "chkLastName"
        chkFileAs.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 48) 'YSLangStr "chkFileAs"
        chkAppointmentSubject.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 50) 'YSLangStr "chkAppointmentSubject"
        chkLocation.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 52) 'YSLangStr "chkLocation"
        chkStart.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 54) 'YSLangStr "chkStart"
        chkEnd.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 56) 'YSLangStr "chkEnd"
        chkAppointmentBody.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 58) 'YSLangStr "chkAppointmentBody"
        chkRecurrenceState.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 60) 'YSLangStr "chkRecurrenceState"
        chkCategories.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 62) 'YSLangStr "chkCategories"
        chkRequiredAttendees.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 64) 'YSLangStr "chkRequiredAttendees"

        ' The move and delete controls use 66, 67, 69, 71, 73 and 76, so here the gap is one or
        ' two or three rather than a steady two; these same six numbers are reused for copies 2
        ' and 3 further down.
        cmdMoveTo1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 66) 'YSLangStr "cmdMoveTo"
        ' The text box's Text is set as well as its caption-like neighbours, so whatever the
        ' string table holds for this entry becomes the box's initial content on each call,
        ' replacing anything typed before the call.
        txtMoveTo1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 67) 'YSLangStr "txtMoveTo"
        optMove1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 69) 'YSLangStr "optMove"
        optDelete1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 71) 'YSLangStr "optDelete"
        cmdDelete1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 73) 'YSLangStr "cmdDelete"
        lblFolderName1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 76) 'YSLangStr "lblFolderName"

        ' The advanced settings frame and the tab control get indices 78 and 79 and have no
        ' numbered copies.
        frmAdvancedSettingsEx.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 78) 'YSLangStr "frmAdvancedSettingsEx"
        ' For the tab control, Text is set like any other control; this does not set the captions
        ' of the individual tab pages.
        vsIndexTab1.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 79) 'YSLangStr "vsIndexTab"

        'duplicate items on 24 Tab
        frmWhereToScan2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 1) 'YSLangStr "frmWhereToScan"
        ' Copy 2 of the scan, compare and move or delete controls takes exactly the indices of
        ' copy 1, for example cmdChooseFolder2 and cmdChooseFolder1 both read index 4, so editing
        ' entry 4 relabels both buttons together.
        cmdChooseFolder2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 4) 'YSLangStr "cmdChooseFolder"
        cmdChooseMulti2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 6) 'YSLangStr "cmdChooseMulti"

        ' No check box captions follow for this tab, since the check boxes captioned above exist
        ' only once.
        frmDataToCompare2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 8) 'YSLangStr "frmDataToCompare"

        cmdMoveTo2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 66) 'YSLangStr "cmdMoveTo"
        txtMoveTo2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 67) 'YSLangStr "txtMoveTo"
        optMove2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 69) 'YSLangStr "optMove"
        optDelete2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 71) 'YSLangStr "optDelete"
        cmdDelete2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 73) 'YSLangStr "cmdDelete"
        lblFolderName2.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 76) 'YSLangStr "lblFolderName"


        'duplicate items on 25 Tab
        frmWhereToScan3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 1) 'YSLangStr "frmWhereToScan"
        ' Copy 3 repeats the same six indices again; only copies 1 to 3 get captions in this
        ' method, though handlers below cover copies up to 8.
        cmdChooseFolder3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 4) 'YSLangStr "cmdChooseFolder"
        cmdChooseMulti3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 6) 'YSLangStr "cmdChooseMulti"

        frmDataToCompare3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 8) 'YSLangStr "frmDataToCompare"

        cmdMoveTo3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 66) 'YSLangStr "cmdMoveTo"
        txtMoveTo3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 67) 'YSLangStr "txtMoveTo"
        optMove3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 69) 'YSLangStr "optMove"
        optDelete3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 71) 'YSLangStr "optDelete"
        cmdDelete3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 73) 'YSLangStr "cmdDelete"
        lblFolderName3.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 76) 'YSLangStr "lblFolderName"

        ' The maximum duplicates label appears once and reads index 82, the last entry used here.
        lblMaxDuplicates.Text = CYSUtil.YSUtil_GetHelpForControl(m_langStrings, 82) 'YSLangStr "lblMaxDuplicates"

    End Sub

    ''' <summary>
    ''' Every check box handler below follows this shape; the doubled parentheses make the argument
    ''' an expression, so even if HandleMouseMove took its parameter ByRef, nothing could be written
    ''' back to the control's Name.
    ''' </summary>
    Private Sub chkAppointmentSubject_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkAppointmentSubject.MouseMove
        HandleMouseMove((chkAppointmentSubject.Name))
    End Sub

    Private Sub chkLocation_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkLocation.MouseMove
        HandleMouseMove((chkLocation.Name))
    End Sub

    Private Sub chkStart_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkStart.MouseMove
        HandleMouseMove((chkStart.Name))
    End Sub

    Private Sub chkEnd_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkEnd.MouseMove
        HandleMouseMove((chkEnd.Name))
    End Sub

    Private Sub chkAppointmentBody_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkAppointmentBody.MouseMove
        HandleMouseMove((chkAppointmentBody.Name))
    End Sub

    Private Sub chkRecurrenceState_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkRecurrenceState.MouseMove
        HandleMouseMove((chkRecurrenceState.Name))
    End Sub

    Private Sub chkCategories_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkCategories.MouseMove
        HandleMouseMove((chkCategories.Name))
    End Sub

    Private Sub chkRequiredAttendees_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkRequiredAttendees.MouseMove
        HandleMouseMove((chkRequiredAttendees.Name))
    End Sub

    ''' <summary>
    ''' One handler serves all eight delete buttons, and it always passes cmdDelete1.Name; moving
    ''' the pointer over cmdDelete5, for example, still reports cmdDelete1, so any per-copy
    ''' behaviour would need eventSender instead.
    ''' </summary>
    Private Sub cmdDelete_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdDelete1.MouseMove, cmdDelete2.MouseMove, cmdDelete3.MouseMove, cmdDelete4.MouseMove, cmdDelete5.MouseMove, cmdDelete6.MouseMove, cmdDelete7.MouseMove, cmdDelete8.MouseMove
        HandleMouseMove(cmdDelete1.Name)
    End Sub

    ''' <summary>
    ''' The same copy 1 rule holds for the eight progress bars: each of them reports
    ''' ProgressBar1.Name.
    ''' </summary>
    Private Sub ProgressBar_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles ProgressBar1.MouseMove, ProgressBar2.MouseMove, ProgressBar3.MouseMove, ProgressBar4.MouseMove, ProgressBar5.MouseMove, ProgressBar6.MouseMove, ProgressBar7.MouseMove, ProgressBar8.MouseMove
        HandleMouseMove(ProgressBar1.Name)
    End Sub

    ''' <summary>
    ''' The eight folder name labels all report lblFolderName1.Name, matching the single caption
    ''' index 76 they share.
    ''' </summary>
    Private Sub lblFolderName_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblFolderName1.MouseMove, lblFolderName2.MouseMove, lblFolderName3.MouseMove, lblFolderName4.MouseMove, lblFolderName5.MouseMove, lblFolderName6.MouseMove, lblFolderName7.MouseMove, lblFolderName8.MouseMove
        HandleMouseMove(lblFolderName1.Name)
    End Sub

    ''' <summary>
    ''' All eight move buttons report cmdMoveTo1.Name, and the eight move text boxes and option
    ''' buttons below do the same with their own copy 1.
    ''' </summary>
    Private Sub cmdMoveTo_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdMoveTo1.MouseMove, cmdMoveTo2.MouseMove, cmdMoveTo3.MouseMove, cmdMoveTo4.MouseMove, cmdMoveTo5.MouseMove, cmdMoveTo6.MouseMove, cmdMoveTo7.MouseMove, cmdMoveTo8.MouseMove
        HandleMouseMove(cmdMoveTo1.Name)
    End Sub

    Private Sub txtMoveTo_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtMoveTo1.MouseMove, txtMoveTo2.MouseMove, txtMoveTo3.MouseMove, txtMoveTo4.MouseMove, txtMoveTo5.MouseMove, txtMoveTo6.MouseMove, txtMoveTo7.MouseMove, txtMoveTo8.MouseMove
        HandleMouseMove(txtMoveTo1.Name)
    End Sub

    Private Sub optMove_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles optMove1.MouseMove, optMove2.MouseMove, optMove3.MouseMove, optMove4.MouseMove, optMove5.MouseMove, optMove6.MouseMove, optMove7.MouseMove, optMove8.MouseMove
        HandleMouseMove(optMove1.Name)
    End Sub

    ''' <summary>
    ''' The delete option buttons follow the same pattern, so the move and delete pair on every tab
    ''' reports only two names, optMove1 and optDelete1.
    ''' </summary>
    Private Sub optDelete_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles optDelete1.MouseMove, optDelete2.MouseMove, optDelete3.MouseMove, optDelete4.MouseMove, optDelete5.MouseMove, optDelete6.MouseMove, optDelete7.MouseMove, optDelete8.MouseMove
        HandleMouseMove(optDelete1.Name)
    End Sub

    ''' <summary>
    ''' The folder list boxes have no caption set above, yet they still report lstFolderName1.Name
    ''' on pointer movement over any of the eight.
    ''' </summary>
    Private Sub lstFolderName_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstFolderName1.MouseMove, lstFolderName2.MouseMove, lstFolderName3.MouseMove, lstFolderName4.MouseMove, lstFolderName5.MouseMove, lstFolderName6.MouseMove, lstFolderName7.MouseMove, lstFolderName8.MouseMove
        HandleMouseMove(lstFolderName1.Name)
    End Sub

    ''' <summary>
    ''' The folder choice buttons and the multiple choice buttons below report their copy 1 names,
    ''' again regardless of which tab's button raised the event.
    ''' </summary>
    Private Sub cmdChooseFolder_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdChooseFolder1.MouseMove, cmdChooseFolder2.MouseMove, cmdChooseFolder3.MouseMove, cmdChooseFolder4.MouseMove, cmdChooseFolder5.MouseMove, cmdChooseFolder6.MouseMove, cmdChooseFolder7.MouseMove, cmdChooseFolder8.MouseMove
        HandleMouseMove(cmdChooseFolder1.Name)
    End Sub

    Private Sub cmdChooseMulti_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdChooseMulti1.MouseMove, cmdChooseMulti2.MouseMove, cmdChooseMulti3.MouseMove, cmdChooseMulti4.MouseMove, cmdChooseMulti5.MouseMove, cmdChooseMulti6.MouseMove, cmdChooseMulti7.MouseMove, cmdChooseMulti8.MouseMove
        HandleMouseMove(cmdChooseMulti1.Name)
    End Sub

    ''' <summary>
    ''' The contact field handlers from here pass their own name, since each check box exists only
    ''' once and no copy 1 substitution is needed.
    ''' </summary>
    Private Sub chkFirstName_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkFirstName.MouseMove
        HandleMouseMove((chkFirstName.Name))
    End Sub

    Private Sub chkCompanyName_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkCompanyName.MouseMove
        HandleMouseMove((chkCompanyName.Name))
    End Sub

    Private Sub chkHomeAddress_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkHomeAddress.MouseMove
        HandleMouseMove((chkHomeAddress.Name))
    End Sub

    Private Sub chkBusinessAddress_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkBusinessAddress.MouseMove
        HandleMouseMove((chkBusinessAddress.Name))
    End Sub

    Private Sub chkBusinessTelephone_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkBusinessTelephone.MouseMove
        HandleMouseMove((chkBusinessTelephone.Name))
    End Sub

    Private Sub chkNotesArea_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkNotesArea.MouseMove
        HandleMouseMove((chkNotesArea.Name))
    End Sub

    Private Sub chkBusinessFax_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkBusinessFax.MouseMove
        HandleMouseMove((chkBusinessFax.Name))
    End Sub

    Private Sub chkEmailAddress_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkEmailAddress.MouseMove
        HandleMouseMove((chkEmailAddress.Name))
    End Sub

    Private Sub chkHomePhone_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkHomePhone.MouseMove
        HandleMouseMove((chkHomePhone.Name))
    End Sub

    Private Sub chkMobilePhone_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkMobilePhone.MouseMove
        HandleMouseMove((chkMobilePhone.Name))
    End Sub

    Private Sub chkLastName_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkLastName.MouseMove
        HandleMouseMove((chkLastName.Name))
    End Sub

    Private Sub chkFileAs_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkFileAs.MouseMove
        HandleMouseMove((chkFileAs.Name))
    End Sub

    ''' <summary>
    ''' The mail field handlers work the same way; adding a new check box needs both a caption line
    ''' in SetControlsWithLocalStrings and a handler like this one, or it will have a caption but
    ''' report nothing.
    ''' </summary>
    Private Sub chkBody_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkBody.MouseMove
        HandleMouseMove((chkBody.Name))
    End Sub

    Private Sub chkSenderName_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkSenderName.MouseMove
        HandleMouseMove((chkSenderName.Name))
    End Sub

    Private Sub chkSentTime_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkSentTime.MouseMove
        HandleMouseMove((chkSentTime.Name))
    End Sub

    Private Sub chkSubject_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkSubject.MouseMove
        HandleMouseMove((chkSubject.Name))
    End Sub

    Private Sub chkAttachmentsCount_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkAttachmentsCount.MouseMove
        HandleMouseMove((chkAttachmentsCount.Name))
    End Sub

    Private Sub chkImportance_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkImportance.MouseMove
        HandleMouseMove((chkImportance.Name))
    End Sub

    Private Sub chkReceivedTime_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkReceivedTime.MouseMove
        HandleMouseMove((chkReceivedTime.Name))
    End Sub

    Private Sub chkRecipientsName_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles chkRecipientsName.MouseMove
        HandleMouseMove((chkRecipientsName.Name))
    End Sub

    ''' <summary>
    ''' Enter on a GroupBox is raised when focus moves into it, usually to one of its children, so
    ''' this reports frmWhereToScan1.Name on keyboard or click focus changes, not on pointer
    ''' movement alone; all eight frames report copy 1.
    ''' </summary>
    Private Sub frmWhereToScan_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmWhereToScan1.Enter, frmWhereToScan2.Enter, frmWhereToScan3.Enter, frmWhereToScan4.Enter, frmWhereToScan5.Enter, frmWhereToScan6.Enter, frmWhereToScan7.Enter, frmWhereToScan8.Enter
        HandleMouseMove(frmWhereToScan1.Name)
    End Sub

    ''' <summary>
    ''' The data comparison frames report frmDataToCompare1.Name the same way, whichever of the
    ''' eight received focus.
    ''' </summary>
    Private Sub frmDataToCompare_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmDataToCompare1.Enter, frmDataToCompare2.Enter, frmDataToCompare3.Enter, frmDataToCompare4.Enter, frmDataToCompare5.Enter, frmDataToCompare6.Enter, frmDataToCompare7.Enter, frmDataToCompare8.Enter
        HandleMouseMove(frmDataToCompare1.Name)
    End Sub

    ''' <summary>
    ''' The duplicate handling frames have no caption set in SetControlsWithLocalStrings, yet they
    ''' still report frmHandlingDuplicates1.Name on focus entry.
    ''' </summary>
    Private Sub frmHandlingDuplicates_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmHandlingDuplicates1.Enter, frmHandlingDuplicates2.Enter, frmHandlingDuplicates3.Enter, frmHandlingDuplicates4.Enter, frmHandlingDuplicates5.Enter, frmHandlingDuplicates6.Enter, frmHandlingDuplicates7.Enter, frmHandlingDuplicates8.Enter
        HandleMouseMove(frmHandlingDuplicates1.Name)
    End Sub

    ''' <summary>
    ''' The progress frames likewise report only frmGoAndProgress1.Name on focus entry, matching the
    ''' progress bars, which also report copy 1.
    ''' </summary>
    Private Sub frmGoAndProgress_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles frmGoAndProgress1.Enter, frmGoAndProgress2.Enter, frmGoAndProgress3.Enter, frmGoAndProgress4.Enter, frmGoAndProgress5.Enter, frmGoAndProgress6.Enter, frmGoAndProgress7.Enter, frmGoAndProgress8.Enter
        HandleMouseMove(frmGoAndProgress1.Name)
    End Sub

End Class
