' Declares the fields of a partial Windows Forms user control that is exposed to COM under a fixed
' ProgId and that implements a property interface from the engine assembly. It holds two parallel
' control groups, suffixed 7 and 8. Each group has a run panel, a duplicate-handling panel
' offering move or delete, a comparison panel and a folder-selection panel. An advanced settings
' panel follows them. Short option codes are grouped by item kind, and private fields hold host,
' state, text and licensing values.
Imports System.Runtime.InteropServices
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports outlook = Microsoft.Office.Interop.Outlook
Imports System.Windows.Forms
Imports ElnetoShared

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<ProgId("UC1_NET.UC1")> _
Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl
    Implements ElnetoInterfaceEngine.IModulePropAPI

    ''' <summary>
    ''' Designer-style container field; like every reference field here it stays Nothing until code
    ''' assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Because these controls are declared WithEvents, any method whose Handles clause names one of
    ''' them is attached when the field is assigned and detached when it is replaced.
    ''' </summary>
    Friend WithEvents frmGoAndProgress7 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDelete7 As C1.Win.C1Input.C1Button
    Friend WithEvents ProgressBar7 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFolderName7 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frmHandlingDuplicates7 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMoveTo7 As C1.Win.C1Input.C1TextBox
    Friend WithEvents cmdMoveTo7 As C1.Win.C1Input.C1Button
    Friend WithEvents optMove7 As System.Windows.Forms.RadioButton
    Friend WithEvents optDelete7 As System.Windows.Forms.RadioButton
    Friend WithEvents frmDataToCompare7 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Only group 7 has comparison check boxes that carry the Post prefix; the sender, time and
    ''' importance boxes below have no group suffix.
    ''' </summary>
    Friend WithEvents chkPostAttachmentsCount As System.Windows.Forms.CheckBox
    Friend WithEvents chkPostBody As System.Windows.Forms.CheckBox
    Friend WithEvents chkPostSubject As System.Windows.Forms.CheckBox
    Friend WithEvents frmWhereToScan7 As System.Windows.Forms.GroupBox
    Friend WithEvents lstFolderName7 As C1.Win.C1List.C1List
    Friend WithEvents cmdChooseMulti7 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdChooseFolder7 As C1.Win.C1Input.C1Button
    ''' <summary>
    ''' Group 8 repeats group 7's layout field for field, except that it has no suffixed comparison
    ''' check boxes of its own.
    ''' </summary>
    Friend WithEvents frmGoAndProgress8 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDelete8 As C1.Win.C1Input.C1Button
    Friend WithEvents ProgressBar8 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblFolderName8 As C1.Win.C1SuperTooltip.C1SuperLabel
    Friend WithEvents frmHandlingDuplicates8 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMoveTo8 As C1.Win.C1Input.C1TextBox
    Friend WithEvents cmdMoveTo8 As C1.Win.C1Input.C1Button
    Friend WithEvents optMove8 As System.Windows.Forms.RadioButton
    Friend WithEvents optDelete8 As System.Windows.Forms.RadioButton
    Friend WithEvents frmDataToCompare8 As System.Windows.Forms.GroupBox
    Friend WithEvents frmWhereToScan8 As System.Windows.Forms.GroupBox
    Friend WithEvents lstFolderName8 As C1.Win.C1List.C1List
    Friend WithEvents cmdChooseMulti8 As C1.Win.C1Input.C1Button
    Friend WithEvents cmdChooseFolder8 As C1.Win.C1Input.C1Button
    Friend WithEvents chkSentTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkReceivedTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkImportance As System.Windows.Forms.CheckBox
    Friend WithEvents chkSenderName As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' These two buttons sit outside both numbered groups.
    ''' </summary>
    Friend WithEvents cmdAcrossMultiFolders As C1.Win.C1Input.C1Button
    Friend WithEvents cmdAcrossDuplicateFolders As C1.Win.C1Input.C1Button
    Friend WithEvents frmAdvancedSettingsEx As System.Windows.Forms.GroupBox
    Friend WithEvents lblMaxDuplicates As System.Windows.Forms.Label
    ''' <summary>
    ''' Text boxes hold raw text, while the Integer fields m_compareWithinSeconds and
    ''' m_maxDuplicates below hold numbers, so any value moving between them needs a conversion.
    ''' </summary>
    Friend WithEvents txtCompareWithinSeconds As C1.Win.C1Input.C1TextBox
    Friend WithEvents txtMaxDuplicatesEx As C1.Win.C1Input.C1TextBox
    Friend WithEvents lblCompareWithinSeconds2 As System.Windows.Forms.Label
    Friend WithEvents lblCompareWithinSeconds1 As System.Windows.Forms.Label
    Friend WithEvents lblCompareAgainstFolderName As C1.Win.C1SuperTooltip.C1SuperLabel

    ''' <summary>
    ''' The Alias binds to the ANSI entry point, so the String arguments are marshalled as ANSI
    ''' text. Win32 returns a value greater than 32 when the call succeeds and 32 or less when it
    ''' fails.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' Win32 show-window value that activates and displays the window at its normal size and
    ''' position.
    ''' </summary>
    Private Const SW_SHOWNORMAL As Integer = 1

    ''' <summary>
    ''' Each option group below is numbered consecutively from 1. Codes therefore repeat across
    ''' groups: 1 is the subject code for email, appointment, task, note, journal, post and
    ''' across-folder items, but it is first name for contacts. A code only has meaning together
    ''' with its item kind.
    ''' </summary>
    Private Const m_emailOption_subject As Short = 1
    Private Const m_emailOption_body As Short = 2
    Private Const m_emailOption_attachments As Short = 3
    Private Const m_emailOption_senderName As Short = 4
    Private Const m_emailOption_importance As Short = 5
    Private Const m_emailOption_sentTime As Short = 6
    Private Const m_emailOption_receivedTime As Short = 7
    Private Const m_emailOption_recipientsName As Short = 8

    ''' <summary>
    ''' Contact codes run from 1 to 12, the widest range of any group.
    ''' </summary>
    Private Const m_contactOption_firstName As Short = 1
    Private Const m_contactOption_companyName As Short = 2
    Private Const m_contactOption_businessAddr As Short = 3
    Private Const m_contactOption_homeAddr As Short = 4
    Private Const m_contactOption_businessPhone As Short = 5
    Private Const m_contactOption_businessFax As Short = 6
    Private Const m_contactOption_notesArea As Short = 7
    Private Const m_contactOption_email As Short = 8
    Private Const m_contactOption_homePhone As Short = 9
    Private Const m_contactOption_mobilePhone As Short = 10
    Private Const m_contactOption_lastName As Short = 11
    Private Const m_contactOption_fileAs As Short = 12

    Private Const m_apptOption_subject As Short = 1
    Private Const m_apptOption_location As Short = 2
    Private Const m_apptOption_start As Short = 3
    Private Const m_apptOption_end As Short = 4
    Private Const m_apptOption_body As Short = 5
    Private Const m_apptOption_categories As Short = 6
    Private Const m_apptOption_recurrenceState As Short = 7
    Private Const m_apptOption_requiredAttendees As Short = 8

    Private Const m_taskOption_subject As Short = 1
    Private Const m_taskOption_dueDate As Short = 2
    Private Const m_taskOption_startDate As Short = 3
    Private Const m_taskOption_status As Short = 4
    Private Const m_taskOption_importance As Short = 5
    Private Const m_taskOption_percentComplete As Short = 6
    Private Const m_taskOption_owner As Short = 7
    Private Const m_taskOption_body As Short = 8

    ''' <summary>
    ''' The note group is the smallest, with codes 1 to 3.
    ''' </summary>
    Private Const m_noteOption_subject As Short = 1
    Private Const m_noteOption_color As Short = 2
    Private Const m_noteOption_body As Short = 3

    Private Const m_journalOption_subject As Short = 1
    Private Const m_journalOption_body As Short = 2
    Private Const m_journalOption_attachmentsCount As Short = 3
    Private Const m_journalOption_categories As Short = 4
    Private Const m_journalOption_start As Short = 5
    Private Const m_journalOption_end As Short = 6
    Private Const m_journalOption_contactNames As Short = 7

    Private Const m_postOption_subject As Short = 1
    Private Const m_postOption_body As Short = 2
    Private Const m_postOption_attachmentsCount As Short = 3
    Private Const m_postOption_senderName As Short = 4
    Private Const m_postOption_importance As Short = 5
    Private Const m_postOption_sentTime As Short = 6
    Private Const m_postOption_receivedTime As Short = 7

    ''' <summary>
    ''' The across-folder codes match the email codes value for value, except that 3 names the
    ''' attachment count where email names attachments.
    ''' </summary>
    Private Const m_acrossOption_subject As Short = 1
    Private Const m_acrossOption_body As Short = 2
    Private Const m_acrossOption_attachmentsCount As Short = 3
    Private Const m_acrossOption_senderName As Short = 4
    Private Const m_acrossOption_importance As Short = 5
    Private Const m_acrossOption_sentTime As Short = 6
    Private Const m_acrossOption_receivedTime As Short = 7
    Private Const m_acrossOption_recipientsName As Short = 8

    ''' <summary>
    ''' Declared as Object, so the field carries no compile-time contract for the host it refers to.
    ''' </summary>
    Private m_host As Object
    ''' <summary>
    ''' Boolean fields start as False, so both flags read as cleared until they are assigned.
    ''' </summary>
    Private m_isDirty As Boolean
    Private m_initializing As Boolean
    ''' <summary>
    ''' Both Integer fields start at 0 until assigned.
    ''' </summary>
    Private m_maxDuplicates As Integer
    Private m_compareWithinSeconds As Integer
    Private m_lastHotHelp As String
    Private m_errorState As String
    ''' <summary>
    ''' Both dictionaries are Nothing until they are created, so a lookup made before then raises a
    ''' NullReferenceException.
    ''' </summary>
    Private m_helpTexts As Dictionary(Of String, String)
    Private m_langStrings As Dictionary(Of String, String)
    Private m_demoCount As Integer
    ''' <summary>
    ''' Dictionary keys are unique, so adding the same String key twice throws an exception, while
    ''' assigning through the indexer overwrites the existing entry.
    ''' </summary>
    Private m_duplicatesAcrossFolderList As Dictionary(Of String, CFolder)
    Private m_addInId As Integer
    Private m_activation As ElnetoRegistration.CActivation
    ''' <summary>
    ''' The two trial flags start as False, like every Boolean field here.
    ''' </summary>
    Private m_isInTrial As Boolean
    Private m_trialLimitReached As Boolean

End Class
