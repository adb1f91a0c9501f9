' Holds the program's shared constants and two writable shared fields: section name strings, a run
' of Short category indices, and a numeric limit. m_section is assigned at run time rather than
' fixed, and WriteToReport in UC1 reads it for the title of its error message box.
Option Strict Off
Option Explicit On

Module Globals_Renamed
	Public Const m_section_main As String = "EliminateDuplicates"
	Public Const m_friendlyName As String = "Eliminate Duplicates"

	''' <summary>
	''' These indices form a consecutive run from 0 to 8, with m_acrossIndex at 7 and m_totalIndex
	''' at 8, one past every other category index.
	''' </summary>
	Public Const m_emailIndex As Short = 0
	Public Const m_contactsIndex As Short = 1
	Public Const m_appointmentsIndex As Short = 2
	Public Const m_tasksIndex As Short = 3
	Public Const m_notesIndex As Short = 4
	Public Const m_journalsIndex As Short = 5
	Public Const m_postsIndex As Short = 6
	Public Const m_acrossIndex As Short = 7
	Public Const m_totalIndex As Short = 8

	' registry key names
	Public Const m_section_bundle As String = "DuplicateEliminatorBundle"
	Public Const m_section_email As String = "DuplicateEmailEliminator"
	Public Const m_section_contacts As String = "DuplicateContactsEliminator"
	Public Const m_section_appointments As String = "DuplicateAppointmentsEliminator"
	Public Const m_section_tasks As String = "DuplicateEliminatorTasks"
	Public Const m_section_notes As String = "DuplicateEliminatorNotes"
	Public Const m_section_journals As String = "DuplicateEliminatorJournals"
	Public Const m_section_posts As String = "DuplicateEliminatorPosts"
	Public Const m_section_across As String = "DuplicateEliminatorAcross"
    ''' <summary>
    ''' WriteToReport builds its error box title as m_section &amp; ".WriteToReport", so that title
    ''' reads just ".WriteToReport" until this field is set.
    ''' </summary>
    Public m_section As String

	Public Const m_demoLimit As Integer = 100

    Public m_everyOccurrence As Integer
End Module
