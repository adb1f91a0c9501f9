Partial Class UC1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' These controls are declared WithEvents so that handler methods in this class can attach to
    ''' them with Handles clauses, and assigning a new instance to one of these fields moves those
    ''' handlers onto that instance.
    ''' </summary>
    Friend WithEvents frmWhereToScan2 As System.Windows.Forms.GroupBox
    Friend WithEvents lstFolderName2 As C1.Win.C1List.C1List
    Friend WithEvents cmdChooseMulti2 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdChooseFolder2 As C1.Win.C1Input.C1Button
    Friend WithEvents frmGoAndProgress3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDelete3 As C1.Win.C1Input.C1Button
    Friend WithEvents ProgressBar3 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFolderName3 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frmHandlingDuplicates3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMoveTo3 As C1.Win.C1Input.C1TextBox
    Friend WithEvents cmdMoveTo3 As C1.Win.C1Input.C1Button
    ''' <summary>
    ''' optMove3 and optDelete3 are RadioButtons, so if they share a parent container, WinForms
    ''' allows only one of them to be checked at a time.
    ''' </summary>
    Friend WithEvents optMove3 As System.Windows.Forms.RadioButton
    Friend WithEvents optDelete3 As System.Windows.Forms.RadioButton
    Friend WithEvents frmDataToCompare3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Unlike the fields around them, these comparison check boxes have no numeric suffix, so
    ''' searching for the suffix 3 will not find them.
    ''' </summary>
    Friend WithEvents chkStart As System.Windows.Forms.CheckBox
    Friend WithEvents chkLocation As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppointmentSubject As System.Windows.Forms.CheckBox
    Friend WithEvents frmWhereToScan3 As System.Windows.Forms.GroupBox
    Friend WithEvents lstFolderName3 As C1.Win.C1List.C1List
    Friend WithEvents cmdChooseMulti3 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdChooseFolder3 As C1.Win.C1Input.C1Button
    ''' <summary>
    ''' The suffix 4 block repeats the suffix 3 set with the same control types, except that its
    ''' comparison check boxes use Task-prefixed names.
    ''' </summary>
    Friend WithEvents frmGoAndProgress4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDelete4 As C1.Win.C1Input.C1Button
    Friend WithEvents ProgressBar4 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFolderName4 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frmHandlingDuplicates4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMoveTo4 As C1.Win.C1Input.C1TextBox
    Friend WithEvents cmdMoveTo4 As C1.Win.C1Input.C1Button
    Friend WithEvents optMove4 As System.Windows.Forms.RadioButton
    Friend WithEvents optDelete4 As System.Windows.Forms.RadioButton
    Friend WithEvents frmDataToCompare4 As System.Windows.Forms.GroupBox
    Friend WithEvents chkTaskStartDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaskDueDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaskSubject As System.Windows.Forms.CheckBox
    Friend WithEvents frmWhereToScan4 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' lstFolderName4 is a C1List like lstFolderName2 and lstFolderName3, and Friend access lets
    ''' any code in the same assembly read or replace it.
    ''' </summary>
    Friend WithEvents lstFolderName4 As C1.Win.C1List.C1List
End Class
