Partial Class UC1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Declaring these controls WithEvents lets other parts of the partial class attach event
    ''' handlers with Handles clauses; the numeric suffix groups each control with the others that
    ''' share it.
    ''' </summary>
    Friend WithEvents cmdChooseMulti4 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdChooseFolder4 As C1.Win.C1Input.C1Button
    ''' <summary>
    ''' Controls ending in 5 form a set: a progress group with a delete button and progress bar, a
    ''' duplicate-handling group with move or delete options and a move-to box, a comparison group,
    ''' and a folder-list group.
    ''' </summary>
    Friend WithEvents frmGoAndProgress5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDelete5 As C1.Win.C1Input.C1Button
    Friend WithEvents ProgressBar5 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFolderName5 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frmHandlingDuplicates5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMoveTo5 As C1.Win.C1Input.C1TextBox
    Friend WithEvents cmdMoveTo5 As C1.Win.C1Input.C1Button
    Friend WithEvents optMove5 As System.Windows.Forms.RadioButton
    Friend WithEvents optDelete5 As System.Windows.Forms.RadioButton
    Friend WithEvents frmDataToCompare5 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These are independent CheckBox controls, so any combination of the three, including none,
    ''' can be checked at once.
    ''' </summary>
    Friend WithEvents chkNoteColor As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoteBody As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoteSubject As System.Windows.Forms.CheckBox
    Friend WithEvents frmWhereToScan5 As System.Windows.Forms.GroupBox
    Friend WithEvents lstFolderName5 As C1.Win.C1List.C1List
    Friend WithEvents cmdChooseMulti5 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdChooseFolder5 As C1.Win.C1Input.C1Button
    ''' <summary>
    ''' Controls ending in 6 repeat the suffix-5 set with the same control types, except in the
    ''' comparison group.
    ''' </summary>
    Friend WithEvents frmGoAndProgress6 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDelete6 As C1.Win.C1Input.C1Button
    Friend WithEvents ProgressBar6 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFolderName6 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frmHandlingDuplicates6 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMoveTo6 As C1.Win.C1Input.C1TextBox
    Friend WithEvents cmdMoveTo6 As C1.Win.C1Input.C1Button
    Friend WithEvents optMove6 As System.Windows.Forms.RadioButton
    Friend WithEvents optDelete6 As System.Windows.Forms.RadioButton
    Friend WithEvents frmDataToCompare6 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' An attachments-count box takes the place that the color box holds in the suffix-5 comparison
    ''' group.
    ''' </summary>
    Friend WithEvents chkJournalAttachmentsCount As System.Windows.Forms.CheckBox
    Friend WithEvents chkJournalBody As System.Windows.Forms.CheckBox
    Friend WithEvents chkJournalSubject As System.Windows.Forms.CheckBox
    Friend WithEvents frmWhereToScan6 As System.Windows.Forms.GroupBox
    Friend WithEvents lstFolderName6 As C1.Win.C1List.C1List
    Friend WithEvents cmdChooseMulti6 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdChooseFolder6 As C1.Win.C1Input.C1Button
End Class
