' Enables or disables the whole control and decides which result tabs of vsIndexTab1 are shown.
' Every setting first propagates the flag to all child controls, recolors the tabs and hides pages
' 0–7 while showing page 8. On enabling, it then asks the host engine which duplicate-eliminator
' modules answer "True": the bundle shows all eight pages and returns early, while each single
' module shows only its own page. Later matches overwrite the selection, so the last shown page
' stays selected.
Imports ElnetoInterfaceEngine
Imports C1.Win.C1Command

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl
    Implements IModulePropAPI

    ''' <summary>
    ''' Write-only: the module host pushes the state in and nothing reads it back.
    ''' </summary>
    Public WriteOnly Property Enabled() As Boolean Implements IModulePropAPI.Enabled
        Set(ByVal Value As Boolean)

            ' Items are typed Object, so the Enabled assignment is late-bound and reaches every
            ' direct child, including vsIndexTab1 itself.
            For Each item As Object In Controls
                item.enabled = Value
            Next

            ' Gray text is used for both the tab strip and the selected tab, so a disabled control
            ' looks inactive even where the tab control draws its own colors.
            If Value Then
                vsIndexTab1.ForeColor = SystemColors.ControlText
                vsIndexTab1.SelectedTab.TabForeColorSelected = Color.Black
            Else
                vsIndexTab1.ForeColor = SystemColors.GrayText
                vsIndexTab1.SelectedTab.TabForeColorSelected = SystemColors.GrayText
            End If

            ' Pages 0–7 are hidden on every call, so a page shown by an earlier enabling never
            ' stays visible after the module stops answering "True".
            vsIndexTab1.TabPages(0).TabVisible = False
            vsIndexTab1.TabPages(1).TabVisible = False
            vsIndexTab1.TabPages(2).TabVisible = False
            vsIndexTab1.TabPages(3).TabVisible = False
            vsIndexTab1.TabPages(4).TabVisible = False
            vsIndexTab1.TabPages(5).TabVisible = False
            vsIndexTab1.TabPages(6).TabVisible = False
            vsIndexTab1.TabPages(7).TabVisible = False
            ' Page 8 is shown whatever the value, and no later step hides it, so it is the only
            ' page left when the control is disabled or no module answers "True".
            vsIndexTab1.TabPages(8).TabVisible = True

            ' Disabling stops here without querying the engine.
            If Value = True Then
                Dim engine As IEngineAPI = m_host.Engine
                Dim strResult As String
                ' The engine's reply is compared as the exact string "True"; any other reply,
                ' including "true", counts as not available.
                strResult = engine.YSSendMessageToModule("EliminateDuplicates", "DuplicateEliminatorBundle")
                If strResult = "True" Then
                    vsIndexTab1.TabPages(0).TabVisible = True
                    vsIndexTab1.TabPages(1).TabVisible = True
                    vsIndexTab1.TabPages(2).TabVisible = True
                    vsIndexTab1.TabPages(3).TabVisible = True
                    vsIndexTab1.TabPages(4).TabVisible = True
                    vsIndexTab1.TabPages(5).TabVisible = True
                    vsIndexTab1.TabPages(6).TabVisible = True
                    vsIndexTab1.TabPages(7).TabVisible = True

                    vsIndexTab1.SelectedIndex = 0
                    ' Returning here skips the single-module checks, which could only show pages
                    ' that are already visible.
                    Exit Property
                End If
                ' Each single-module check below is independent and does not stop early. For
                ' example, if only the contacts and tasks modules answer "True", pages 1 and 3 are
                ' shown and SelectedIndex ends at 3.
                strResult = engine.YSSendMessageToModule("EliminateDuplicates", "DuplicateEmailEliminator")
                If strResult = "True" Then
                    vsIndexTab1.TabPages(0).TabVisible = True
                    vsIndexTab1.TabPages(0).TabForeColorSelected = Color.Black
                    vsIndexTab1.SelectedIndex = 0
                End If
                strResult = engine.YSSendMessageToModule("EliminateDuplicates", "DuplicateContactsEliminator")
                If strResult = "True" Then
                    vsIndexTab1.TabPages(1).TabVisible = True
                    vsIndexTab1.TabPages(0).TabForeColorSelected = Color.Black
                    vsIndexTab1.SelectedIndex = 1
                End If
                strResult = engine.YSSendMessageToModule("EliminateDuplicates", "DuplicateAppointmentsEliminator")
                If strResult = "True" Then
                    vsIndexTab1.TabPages(2).TabVisible = True
                    vsIndexTab1.TabPages(0).TabForeColorSelected = Color.Black
                    vsIndexTab1.SelectedIndex = 2
                End If
                strResult = engine.YSSendMessageToModule("EliminateDuplicates", "DuplicateEliminatorTasks")
                If strResult = "True" Then
                    vsIndexTab1.TabPages(3).TabVisible = True
                    vsIndexTab1.TabPages(0).TabForeColorSelected = Color.Black
                    vsIndexTab1.SelectedIndex = 3
                End If
                strResult = engine.YSSendMessageToModule("EliminateDuplicates", "DuplicateEliminatorNotes")
                If strResult = "True" Then
                    vsIndexTab1.TabPages(4).TabVisible = True
                    vsIndexTab1.TabPages(0).TabForeColorSelected = Color.Black
                    vsIndexTab1.SelectedIndex = 4
                End If
                strResult = engine.YSSendMessageToModule("EliminateDuplicates", "DuplicateEliminatorJournals")
                If strResult = "True" Then
                    vsIndexTab1.TabPages(5).TabVisible = True
                    vsIndexTab1.TabPages(0).TabForeColorSelected = Color.Black
                    vsIndexTab1.SelectedIndex = 5
                End If
                strResult = engine.YSSendMessageToModule("EliminateDuplicates", "DuplicateEliminatorPosts")
                If strResult = "True" Then
                    vsIndexTab1.TabPages(6).TabVisible = True
                    vsIndexTab1.TabPages(0).TabForeColorSelected = Color.Black
                    vsIndexTab1.SelectedIndex = 6
                End If
                ' This is the last check, so when it matches, page 7 is selected over any earlier
                ' match.
                strResult = engine.YSSendMessageToModule("EliminateDuplicates", "DuplicateEliminatorAcross")
                If strResult = "True" Then
                    vsIndexTab1.TabPages(7).TabVisible = True
                    vsIndexTab1.TabPages(0).TabForeColorSelected = Color.Black
                    vsIndexTab1.SelectedIndex = 7
                End If
            End If
        End Set
    End Property

End Class
