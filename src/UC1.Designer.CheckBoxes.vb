Partial Class UC1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' WithEvents lets any method in this partial class bind to these boxes' events through a
    ''' Handles clause, and assigning a new instance to a field moves those bindings to the new
    ''' control. Friend makes them reachable from other code in the same assembly but not from
    ''' outside it.
    ''' </summary>
    Friend WithEvents chkRecipientsName As System.Windows.Forms.CheckBox
    Friend WithEvents chkBusinessFax As System.Windows.Forms.CheckBox
    Friend WithEvents chkBusinessTelephone As System.Windows.Forms.CheckBox
    Friend WithEvents chkFileAs As System.Windows.Forms.CheckBox
    Friend WithEvents chkMobilePhone As System.Windows.Forms.CheckBox
    Friend WithEvents chkNotesArea As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmailAddress As System.Windows.Forms.CheckBox
    Friend WithEvents chkHomePhone As System.Windows.Forms.CheckBox
    Friend WithEvents chkHomeAddress As System.Windows.Forms.CheckBox
    Friend WithEvents chkBusinessAddress As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The check boxes from here on follow the same pattern, one Boolean option per box, grouped by
    ''' the prefix in each name.
    ''' </summary>
    Friend WithEvents chkRequiredAttendees As System.Windows.Forms.CheckBox
    Friend WithEvents chkRecurrenceState As System.Windows.Forms.CheckBox
    Friend WithEvents chkCategories As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppointmentBody As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnd As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaskBody As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaskOwner As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaskPercentComplete As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaskImportance As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaskStatus As System.Windows.Forms.CheckBox
    Friend WithEvents chkJournalContactNames As System.Windows.Forms.CheckBox
    Friend WithEvents chkJournalEnd As System.Windows.Forms.CheckBox
    Friend WithEvents chkJournalStart As System.Windows.Forms.CheckBox
    Friend WithEvents chkJournalCategories As System.Windows.Forms.CheckBox
    Friend WithEvents chkPostSentTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkPostReceivedTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkPostImportance As System.Windows.Forms.CheckBox
    Friend WithEvents chkPostSenderName As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Declaring a WithEvents field creates no control. It stays Nothing until an instance is
    ''' assigned, and Handles bindings fire only after that.
    ''' </summary>
    Friend WithEvents chkAcrossSentTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkAcrossReceivedTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkAcrossImportance As System.Windows.Forms.CheckBox
    Friend WithEvents chkAcrossSenderName As System.Windows.Forms.CheckBox
    Friend WithEvents chkAcrossRecipientsName As System.Windows.Forms.CheckBox
    Friend WithEvents chkAcrossAttachmentsCount As System.Windows.Forms.CheckBox
    Friend WithEvents chkAcrossBody As System.Windows.Forms.CheckBox
    Friend WithEvents chkAcrossSubject As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A GroupBox is only a container, so these controls sit inside it only when added to its
    ''' Controls collection.
    ''' </summary>
    Friend WithEvents frmAcrossDuplicates As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Typed as the C1List control rather than a standard ListBox, so any code that reads it must
    ''' use that library's members.
    ''' </summary>
    Friend WithEvents lstAcrossFolderName As C1.Win.C1List.C1List
End Class
