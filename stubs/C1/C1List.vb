' Stand-in for ComponentOne's C1.Win.C1List list (the real control is not available here): a
' WinForms list box filled through AddItem/ClearItems, with the designer's properties as plain values.
Imports System.ComponentModel
Imports System.Drawing.Printing

Namespace C1.Win.C1List

    Public Enum VisualStyle
        Office2007Blue
    End Enum

    Public Enum DataModeEnum
        AddItem
    End Enum

    Public Enum LineStyleEnum
        None
    End Enum

    Public Class PreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class PrintInfo
        Public Property PageSettings As PageSettings
    End Class

    Public Class RowDivider
        Public Property Style As LineStyleEnum
    End Class

    Public Class C1List
        Inherits ListBox
        Implements ISupportInitialize

        Public Property AddItemSeparator As Char = ";"c
        Public Property Caption As String
        Public Property ColumnHeaders As Boolean
        Public Property DataMode As DataModeEnum
        Public Property DeadAreaBackColor As Color
        Public Property ExtendRightColumn As Boolean
        Public ReadOnly Property Images As New List(Of Image)
        Public Property MatchEntryTimeout As Long
        Public ReadOnly Property PreviewInfo As New PreviewInfo
        Public ReadOnly Property PrintInfo As New PrintInfo
        Public Property PropBag As String
        Public ReadOnly Property RowDivider As New RowDivider
        Public Property RowSubDividerColor As Color
        Public Property ShowHeaderCheckBox As Boolean
        Public Property VisualStyle As VisualStyle

        ''' <summary>Adds one row; with a single column the separator only splits off extra columns.</summary>
        Public Sub AddItem(ByVal text As String)
            ' Only the text before the first separator becomes the row, so "a;b" shows as "a";
            ' ComponentOne's list in AddItem mode puts each separated part in its own column.
            Items.Add(text.Split(AddItemSeparator)(0))
        End Sub

        Public Sub ClearItems()
            Items.Clear()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EndUpdate()
        End Sub
    End Class

End Namespace
