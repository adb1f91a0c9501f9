' Does the host engine's part for the property page and no more: loads a mailbox into the Outlook
' stand-in, creates the stand-in engine and a host object, creates the page by its ProgId, hands
' it the host and shows it with an Apply button and a line for the hot help.
Imports ElnetoInterfaceEngine
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class Host
    Private ReadOnly m_window As Form
    Private ReadOnly m_apply As Button
    Private ReadOnly m_hotHelp As Label

    Public Sub New(ByVal engine As IEngineAPI, ByVal outlookApplication As Outlook.Application, ByVal window As Form, ByVal apply As Button, ByVal hotHelp As Label)
        Me.Engine = engine
        Me.OutlookApplication = outlookApplication
        m_window = window
        m_apply = apply
        m_hotHelp = hotHelp
    End Sub

    Public ReadOnly Property Engine As IEngineAPI
    Public ReadOnly Property OutlookApplication As Outlook.Application

    Public Sub OnStatusChange()
        m_apply.Enabled = True
    End Sub

    Public Sub SetHotHelp(ByVal text As String, ByVal errorState As String)
        m_hotHelp.Text = If(errorState <> "", errorState, text)
    End Sub

    Public Sub SetFocus()
        m_window.Activate()
    End Sub
End Class

Module Program
    Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Dim outlookApplication As New Outlook.Application()
        If args.Length > 0 Then outlookApplication.Open(args(0))
        Dim engine As New EngineStandIn(outlookApplication)

        Dim window As New Form With {.Text = "Eliminate Duplicates", .ClientSize = New Size(480, 460)}
        Dim apply As New Button With {.Text = "Apply", .Dock = DockStyle.Right, .Enabled = False}
        Dim hotHelp As New Label With {.Dock = DockStyle.Fill, .AutoEllipsis = True}
        Dim bottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 60}
        bottom.Controls.AddRange({hotHelp, apply})

        Dim host As New Host(engine, outlookApplication, window, apply, hotHelp)
        Dim page As Object = CreateObject("UC1_NET.UC1")
        Dim pageApi As IModulePropAPI = CType(page, IModulePropAPI)
        pageApi.SetHost(host)
        Dim pageControl As Control = CType(page, Control)
        pageControl.Dock = DockStyle.Fill
        window.Controls.AddRange({pageControl, bottom})

        AddHandler apply.Click, Sub()
                                    pageApi.Apply()
                                    apply.Enabled = pageApi.Dirty
                                End Sub
        AddHandler window.Shown, Sub() pageApi.Enabled = True
        Application.Run(window)
    End Sub
End Module
