' Sets up the user control and keeps per-index tables of option strings, duplicate folders and
' move-to folders, and releases designer components on disposal.
Imports System.Collections.ObjectModel
Imports ElnetoInterfaceEngine
Imports ElnetoShared

Partial Public Class UC1
    Inherits System.Windows.Forms.UserControl
    Implements ElnetoInterfaceEngine.IModulePropAPI

    'Required by the Windows Form Designer

    Private m_options(m_totalIndex, 14) As String
    ''' <summary>
    ''' Visual Basic array bounds are inclusive, so these arrays have m_totalIndex plus one slots,
    ''' the same as m_options' first dimension.
    ''' </summary>
    Private m_duplicatesFolderList(m_totalIndex) As Dictionary(Of String, CFolder)
    Private m_moveToFolderList(m_totalIndex) As Collection(Of CFolder)

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally runs base disposal even when releasing components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
