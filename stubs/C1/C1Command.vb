' Stand-in for ComponentOne's C1.Win.C1Command docking tab (the real controls are not available
' here). A panel with a strip of tab buttons on top; every page added stays in TabPages in the
' order added, whether its tab is shown or not, and SelectedIndex uses that same numbering.
Imports System.ComponentModel

Namespace C1.Win.C1Command

    Public Enum TabStyleEnum
        WindowsXP
    End Enum

    Public Enum VisualStyle
        Custom
        Office2010Blue
    End Enum

    Public Class SelectedIndexChangingEventArgs
        Inherits EventArgs

        Public Sub New(ByVal newIndex As Integer)
            Me.NewIndex = newIndex
        End Sub

        Public ReadOnly Property NewIndex As Integer
    End Class

    Public Class C1DockingTabPage
        Inherits Panel

        Private m_tabVisible As Boolean = True

        Public Property TabForeColorSelected As Color = SystemColors.ControlText

        ''' <summary>Hides or shows this page's tab; the page keeps its place in TabPages.</summary>
        Public Property TabVisible As Boolean
            Get
                Return m_tabVisible
            End Get
            Set(ByVal value As Boolean)
                m_tabVisible = value
                Dim owner As C1DockingTab = TryCast(Parent, C1DockingTab)
                If owner IsNot Nothing Then owner.RefreshTabs()
            End Set
        End Property
    End Class

    Public Class C1DockingTab
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly m_pages As New List(Of C1DockingTabPage)
        Private ReadOnly m_strip As New FlowLayoutPanel
        Private m_selectedIndex As Integer = -1

        Public Event SelectedIndexChanging(ByVal sender As Object, ByVal e As SelectedIndexChangingEventArgs)

        Public Sub New()
            m_strip.Height = 44
            m_strip.WrapContents = True
            Controls.Add(m_strip)
        End Sub

        ''' <summary>
        ''' MultiLine, TabStyle, VisualStyle and VisualStyleBase are only stored and change nothing
        ''' in this stub, which always wraps its tabs and draws them as plain buttons; in
        ''' ComponentOne's control these settings change how the tabs are laid out and drawn.
        ''' </summary>
        Public Property MultiLine As Boolean
        Public Property TabsSpacing As Integer
        Public Property TabStyle As TabStyleEnum
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle

        Public ReadOnly Property TabPages As IList(Of C1DockingTabPage)
            Get
                Return m_pages.AsReadOnly()
            End Get
        End Property

        Public ReadOnly Property SelectedTab As C1DockingTabPage
            Get
                If m_selectedIndex < 0 OrElse m_selectedIndex >= m_pages.Count Then Return Nothing
                Return m_pages(m_selectedIndex)
            End Get
        End Property

        ''' <summary>Index into TabPages; SelectedIndexChanging is raised before the switch.</summary>
        Public Property SelectedIndex As Integer
            Get
                Return m_selectedIndex
            End Get
            Set(ByVal value As Integer)
                If value = m_selectedIndex Then Return
                RaiseEvent SelectedIndexChanging(Me, New SelectedIndexChangingEventArgs(value))
                m_selectedIndex = value
                RefreshTabs()
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim page As C1DockingTabPage = TryCast(e.Control, C1DockingTabPage)
            If page IsNot Nothing AndAlso Not m_pages.Contains(page) Then
                m_pages.Add(page)
                RefreshTabs()
            End If
        End Sub

        ''' <summary>Rebuilds the tab strip; a hidden selected page hands the selection on.</summary>
        Friend Sub RefreshTabs()
            If SelectedTab IsNot Nothing AndAlso Not SelectedTab.TabVisible Then
                Dim firstShown As Integer = m_pages.FindIndex(Function(p) p.TabVisible)
                If firstShown >= 0 Then
                    SelectedIndex = firstShown
                    Return
                End If
            End If
            m_strip.Controls.Clear()
            For i As Integer = 0 To m_pages.Count - 1
                Dim page As C1DockingTabPage = m_pages(i)
                page.Visible = (i = m_selectedIndex AndAlso page.TabVisible)
                If page.TabVisible Then
                    Dim index As Integer = i
                    Dim tabButton As New RadioButton With {.Appearance = Appearance.Button, .AutoSize = True,
                        .Text = page.Text, .Checked = (i = m_selectedIndex)}
                    tabButton.Margin = New Padding(0, 0, TabsSpacing, 0)
                    AddHandler tabButton.Click, Sub() SelectedIndex = index
                    m_strip.Controls.Add(tabButton)
                End If
            Next
            PerformLayout()
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            m_strip.SetBounds(0, 0, ClientSize.Width, m_strip.Height)
            For Each page As C1DockingTabPage In m_pages
                page.SetBounds(0, m_strip.Height, ClientSize.Width, Math.Max(0, ClientSize.Height - m_strip.Height))
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub
    End Class

End Namespace
