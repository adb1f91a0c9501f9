''' <summary>
''' Asks whether to go on removing duplicates; ShowDialog returns DialogResult.Yes or
''' DialogResult.No.
''' </summary>
Public Class frmYesNo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each button's DialogResult closes the modal form on a click and becomes ShowDialog's return
    ''' value, so the buttons need no click handlers.
    ''' </summary>
    Public Sub New()
        Text = "Eliminate Duplicates"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MinimizeBox = False
        MaximizeBox = False
        ClientSize = New Size(320, 100)
        Dim question As New Label With {.Text = "A duplicate was found.  Do you want to continue removing duplicates?",
            .Location = New Point(12, 12), .Size = New Size(296, 40)}
        Dim yesButton As New Button With {.Text = "&Yes", .DialogResult = DialogResult.Yes, .Location = New Point(152, 64)}
        Dim noButton As New Button With {.Text = "&No", .DialogResult = DialogResult.No, .Location = New Point(236, 64)}
        Controls.AddRange({question, yesButton, noButton})
        ' Enter answers Yes and Escape answers No.
        AcceptButton = yesButton
        CancelButton = noButton
    End Sub
End Class
