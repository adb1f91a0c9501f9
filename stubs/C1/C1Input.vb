' Stand-in for ComponentOne's C1.Win.C1Input button and text box (the real controls are not
' available here): the WinForms controls with the extra properties the page's designer sets.
Imports System.ComponentModel

Namespace C1.Win.C1Input

    Public Enum VisualStyle
        Office2007Blue
    End Enum

    Public Class C1Button
        Inherits Button
        Implements ISupportInitialize

        Public Property VisualStyleBaseStyle As VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub
    End Class

    Public Class C1TextBox
        Inherits TextBox
        Implements ISupportInitialize

        Public Property TextDetached As Boolean
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBaseStyle As VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1SuperTooltip

    ''' <summary>Stand-in for ComponentOne's super label: a plain WinForms label.</summary>
    Public Class C1SuperLabel
        Inherits Label
    End Class

End Namespace
