Partial Class UC1
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' vsIndexTab1 and its nine tab pages are declared Friend WithEvents, so methods of this
    ''' partial class can bind to their events with Handles clauses; renaming or removing any field
    ''' here breaks those clauses at compile time.
    ''' </summary>
    Friend WithEvents vsIndexTab1 As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage3 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage4 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage5 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage6 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage7 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage8 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1DockingTabPage9 As C1.Win.C1Command.C1DockingTabPage
    ''' <summary>
    ''' Fields ending in 1 and fields ending in 2 form two parallel sets of group boxes, move and
    ''' delete options, move-to text box and button, delete button, progress bar and folder label,
    ''' so changes to one set usually need a match in the other.
    ''' </summary>
    Friend WithEvents frmDataToCompare1 As System.Windows.Forms.GroupBox
    Friend WithEvents frmWhereToScan1 As System.Windows.Forms.GroupBox
    Friend WithEvents frmGoAndProgress1 As System.Windows.Forms.GroupBox
    Friend WithEvents frmHandlingDuplicates1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' chkBody, chkSubject and chkAttachmentsCount have no set suffix but are declared among set
    ''' 1's controls.
    ''' </summary>
    Friend WithEvents chkBody As System.Windows.Forms.CheckBox
    Friend WithEvents chkSubject As System.Windows.Forms.CheckBox
    Friend WithEvents lstFolderName1 As C1.Win.C1List.C1List
    Friend WithEvents cmdChooseMulti1 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdChooseFolder1 As C1.Win.C1Input.C1Button
    ''' <summary>
    ''' WinForms makes optMove1 and optDelete1 mutually exclusive only if both share one parent
    ''' container.
    ''' </summary>
    Friend WithEvents optMove1 As System.Windows.Forms.RadioButton
    Friend WithEvents optDelete1 As System.Windows.Forms.RadioButton
    Friend WithEvents chkAttachmentsCount As System.Windows.Forms.CheckBox
    Friend WithEvents txtMoveTo1 As C1.Win.C1Input.C1TextBox
    Friend WithEvents cmdMoveTo1 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdDelete1 As C1.Win.C1Input.C1Button
    ''' <summary>
    ''' Setting ProgressBar1.Value outside its Minimum to Maximum range throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFolderName1 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frmGoAndProgress2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDelete2 As C1.Win.C1Input.C1Button
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFolderName2 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frmHandlingDuplicates2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMoveTo2 As C1.Win.C1Input.C1TextBox
    Friend WithEvents cmdMoveTo2 As C1.Win.C1Input.C1Button
    Friend WithEvents optMove2 As System.Windows.Forms.RadioButton
    Friend WithEvents optDelete2 As System.Windows.Forms.RadioButton
    Friend WithEvents frmDataToCompare2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' chkCompanyName, chkLastName and chkFirstName have no set suffix but are declared among set
    ''' 2's controls.
    ''' </summary>
    Friend WithEvents chkCompanyName As System.Windows.Forms.CheckBox
    Friend WithEvents chkLastName As System.Windows.Forms.CheckBox
    Friend WithEvents chkFirstName As System.Windows.Forms.CheckBox
End Class
