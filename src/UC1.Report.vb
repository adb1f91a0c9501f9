' Sends mouse-move events from the duplicate-limit, compare-within-seconds and across-folder
' controls to HandleMouseMove, passing each control's Name. It also writes single lines to a
' report file in the application data folder. WriteToReport opens the file to append or to
' overwrite, writes one line and closes it. Errors are not raised to the caller: WriteToReport
' shows them in a message box and returns False.
Imports ElnetoShared
Imports ElnetoInterfaceEngine

Partial Public Class UC1
	Inherits System.Windows.Forms.UserControl
	Implements IModulePropAPI

	#Region "Standard Property Functions"

	''' <summary>
	''' Each handler passes only the control's Name string, so HandleMouseMove can tell controls
	''' apart only by name. The extra parentheses make the argument an expression, so it is passed
	''' by value even if the parameter is ByRef.
	''' </summary>
	Private Sub lblMaxDuplicates_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblMaxDuplicates.MouseMove
		HandleMouseMove((lblMaxDuplicates.Name))
	End Sub

	Private Sub txtMaxDuplicatesEx_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtMaxDuplicatesEx.MouseMove
		HandleMouseMove((txtMaxDuplicatesEx.Name))
	End Sub

	Private Sub lblCompareWithinSeconds1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblCompareWithinSeconds1.MouseMove
		HandleMouseMove((lblCompareWithinSeconds1.Name))
	End Sub

	Private Sub lblCompareWithinSeconds2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblCompareWithinSeconds2.MouseMove
		HandleMouseMove((lblCompareWithinSeconds2.Name))
	End Sub

	Private Sub txtCompareWithinSeconds_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtCompareWithinSeconds.MouseMove
		HandleMouseMove((txtCompareWithinSeconds.Name))
	End Sub

	Private Sub lstAcrossFolderName_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lstAcrossFolderName.MouseMove
		HandleMouseMove(lstAcrossFolderName.Name)
	End Sub

	Private Sub cmdAcrossDuplicatesFolders_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdAcrossDuplicateFolders.MouseMove
		HandleMouseMove((cmdAcrossDuplicateFolders.Name))
	End Sub

	Private Sub cmdAcrossMultiFolders_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles cmdAcrossMultiFolders.MouseMove
		HandleMouseMove((cmdAcrossMultiFolders.Name))
	End Sub

    ''' <summary>
    ''' Returns True only when the open, write and close all succeed, and False after any error.
    ''' reportName is joined directly to the application data folder path, so it must supply the
    ''' file name as that path expects.
    ''' </summary>
    Private Function WriteToReport(ByRef reportName As String, ByRef reportMsg As String, Optional ByRef appendWanted As Boolean = True) As Boolean
        On Error GoTo ErrorHandler

        Dim fileNum As Short
        Dim reportFullPath As String
        Dim errMsg As String

        WriteToReport = False

        ' file either exists or not, but if 3rd parm is true we will create one if it doesn't exists but APPEND if it does
        reportFullPath = CYSUtil.YSUtil_GetAppDataFolder + reportName
        ' With appendWanted False, Output mode truncates an existing file, so the report is
        ' replaced by this one line. Append mode creates the file if it is missing and otherwise
        ' adds to its end.
        If Not appendWanted Then
            fileNum = FreeFile()
            FileOpen(fileNum, reportFullPath, OpenMode.Output)
        Else
            fileNum = FreeFile()
            FileOpen(fileNum, reportFullPath, OpenMode.Append)
        End If
        ' PrintLine writes the message followed by a line terminator, so each call adds exactly
        ' one line.
        PrintLine(fileNum, reportMsg)

        FileClose(fileNum)

        WriteToReport = True
        Exit Function

' The message includes the full path that was tried. Err.Clear resets the error state, so the
' caller learns of the failure only through the False return value.
ErrorHandler:
        errMsg = "Error occurred.  Reason: " & Err.Description & "; Report Path: " & reportFullPath
        CYSUtil.YSUtil_MsgBox((errMsg), MsgBoxStyle.Critical, m_section & ".WriteToReport")
        Err.Clear()
    End Function

	#End Region
End Class
