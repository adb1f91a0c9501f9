Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq
Imports C1.Win.C1Command
Imports ElnetoInterfaceEngine
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Mono's registry flushes each key the page writes from a timer three seconds later. Waiting for
''' those timers after the last test keeps Mono's shutdown from aborting its timer thread while that
''' thread sorts them, which would end the run with an unhandled exception.
''' </summary>
Public Class RegistryTimers
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.Sleep(4000)
    End Sub
End Class

<Xunit.CollectionDefinition("Page")>
Public Class PageCollection
    Implements Xunit.ICollectionFixture(Of RegistryTimers)
End Class

''' <summary>The host object the engine hands the page, recording what the page tells it.</summary>
Public Class TestHost
    Public Property Engine As EngineStandIn
    Public Property OutlookApplication As Outlook.Application
    Public StatusChanges As Integer
    Public ReadOnly HotHelps As New List(Of String)

    Public Sub OnStatusChange()
        StatusChanges += 1
    End Sub

    Public Sub SetHotHelp(ByVal text As String, ByVal errorState As String)
        HotHelps.Add(text)
    End Sub

    Public Sub SetFocus()
    End Sub
End Class

''' <summary>
''' The page as the host joins it: a mailbox copy in the Outlook stand-in, the stand-in engine, a
''' host, the page made by its ProgId inside a shown Form. Modal dialogs are answered, in order,
''' from Answers by a timer, and each one's caption and text is kept in Dialogs.
''' </summary>
Public Class PageHarness
    Implements IDisposable

    Public ReadOnly Host As New TestHost
    Public ReadOnly Window As New Form With {.ClientSize = New Size(480, 400)}
    Public ReadOnly Page As Object
    Public ReadOnly MailboxPath As String
    Public ReadOnly Dialogs As New List(Of String)
    Private ReadOnly m_answers As New Queue(Of Action(Of Form))
    Private ReadOnly m_timer As New Timer With {.Interval = 50}

    ''' <summary>Clears the add-in's settings, report and log: every test starts fresh.</summary>
    Public Shared Sub ClearSettings()
        Try
            DeleteSetting("Eliminate Duplicates")
        Catch ex As ArgumentException
        End Try
        Dim dataFolder As String = ElnetoShared.CYSUtil.YSUtil_GetAppDataFolder(False)
        If Directory.Exists(dataFolder) Then Directory.Delete(dataFolder, True)
    End Sub

    Public Sub New(Optional ByVal mailbox As String = Nothing, Optional ByVal editions As String() = Nothing, Optional ByVal clear As Boolean = True)
        editions = If(editions, New String() {})
        If clear Then ClearSettings()
        Host.OutlookApplication = New Outlook.Application()
        If mailbox IsNot Nothing Then
            MailboxPath = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xml")
            File.Copy(Path.Combine(DataFolder, mailbox), MailboxPath)
            Host.OutlookApplication.Open(MailboxPath)
        End If
        Host.Engine = New EngineStandIn(Host.OutlookApplication)
        For Each edition As String In editions
            Host.Engine.License(edition)
        Next
        Page = CreateObject("UC1_NET.UC1")
        Page.SetHost(Host)
        Window.Controls.Add(CType(Page, Control))
        AddHandler m_timer.Tick, AddressOf AnswerDialog
        m_timer.Start()
        Window.Show()
        Application.DoEvents()
        If editions.Length > 0 Then CType(Page, IModulePropAPI).Enabled = True
    End Sub

    Public Shared ReadOnly Property DataFolder As String
        Get
            Return Path.Combine(Path.GetDirectoryName(GetType(PageHarness).Assembly.Location), "Data")
        End Get
    End Property

    Public Function Find(Of T As Control)(ByVal name As String) As T
        Return CType(CType(Page, Control).Controls.Find(name, True)(0), T)
    End Function

    Public ReadOnly Property Tabs As C1DockingTab
        Get
            Return Find(Of C1DockingTab)("vsIndexTab1")
        End Get
    End Property

    Public Sub Click(ByVal buttonName As String)
        Find(Of Button)(buttonName).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Raises the control's MouseMove, as the mouse passing over it does.</summary>
    Public Sub MouseOver(ByVal controlName As String)
        Dim onMouseMove As MethodInfo = GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance)
        onMouseMove.Invoke(Find(Of Control)(controlName), {New MouseEventArgs(MouseButtons.None, 0, 1, 1, 0)})
    End Sub

    Public Sub Tick(ByVal checkBoxName As String, ByVal ticked As Boolean)
        Find(Of CheckBox)(checkBoxName).CheckState = If(ticked, CheckState.Checked, CheckState.Unchecked)
    End Sub

    ''' <summary>The next dialog is answered by pressing the button with this text.</summary>
    Public Sub Answer(ByVal buttonText As String)
        m_answers.Enqueue(Sub(dialog) Press(dialog, buttonText))
    End Sub

    ''' <summary>Clicks Remove Now on the tab, answering the dialogs it shows in turn with these buttons.</summary>
    Public Sub RemoveNow(ByVal tab As Integer, ByVal ParamArray answers As String())
        For Each buttonText As String In answers
            Answer(buttonText)
        Next
        Click("cmdDelete" & (tab + 1))
        Xunit.Assert.Equal(0, UnusedAnswers)
    End Sub

    ''' <summary>The next folder dialog gets these folders chosen (ticked), then OK.</summary>
    Public Sub ChooseFolders(ByVal ParamArray names As String())
        m_answers.Enqueue(Sub(dialog)
                              Dim tree As TreeView = dialog.Controls.OfType(Of TreeView)().Single()
                              For Each node As TreeNode In AllNodes(tree.Nodes)
                                  If tree.CheckBoxes Then
                                      node.Checked = names.Contains(node.Text)
                                  ElseIf names.Contains(node.Text) Then
                                      tree.SelectedNode = node
                                  End If
                              Next
                              Press(dialog, "OK")
                          End Sub)
    End Sub

    ''' <summary>Dialogs still waiting for an answer when the action ended.</summary>
    Public ReadOnly Property UnusedAnswers As Integer
        Get
            Return m_answers.Count
        End Get
    End Property

    ''' <summary>The given attribute of each item left in a folder of the saved mailbox file, in order.</summary>
    Public Function Remaining(ByVal folderName As String, Optional ByVal attribute As String = "Subject") As String
        Dim folder As XElement = XDocument.Load(MailboxPath).Descendants("Folder").Single(Function(f) CStr(f.Attribute("Name")) = folderName)
        Return String.Join(",", folder.Elements().Where(Function(e) e.Name <> "Folder").Select(Function(e) CStr(e.Attribute(attribute))))
    End Function

    ''' <summary>Chooses one folder on the tab and applies, as a user does before Remove Now; Dialogs starts anew.</summary>
    Public Sub ScanFolder(ByVal tab As Integer, ByVal folderName As String)
        Tabs.SelectedIndex = tab
        ChooseFolders(folderName)
        Click("cmdChooseFolder" & (tab + 1))
        CType(Page, IModulePropAPI).Apply()
        Dialogs.Clear()
    End Sub

    Private Shared Function AllNodes(ByVal nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return nodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    Private Sub AnswerDialog(ByVal sender As Object, ByVal e As EventArgs)
        Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f IsNot Window AndAlso f.Visible AndAlso f.Modal)
        If dialog Is Nothing Then Return
        m_timer.Stop()
        Dim textField As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim message As String = If(textField Is Nothing, "", CStr(textField.GetValue(dialog)))
        Dialogs.Add(dialog.Text & ": " & message)
        If m_answers.Count > 0 Then
            m_answers.Dequeue()(dialog)
        Else
            Dialogs.Add("(unanswered)")
            dialog.Close()
        End If
        m_timer.Start()
    End Sub

    ''' <summary>A dialog without that button is closed, so an unexpected dialog fails the test and does not hang it.</summary>
    Private Shared Sub Press(ByVal dialog As Form, ByVal buttonText As String)
        Dim button As Button = AllControls(dialog).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = buttonText)
        If button Is Nothing Then dialog.Close() Else button.PerformClick()
    End Sub

    Private Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Entry N of the English strings file shipped beside the page.</summary>
    Public Shared Function LangString(ByVal index As Integer) As String
        Dim strings As Dictionary(Of String, String) = Nothing
        ElnetoShared.CYSUtil.YSUtil_LoadLanguageStrings(strings, "EliminateDuplicates")
        Return strings(CStr(index))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Window.Close()
        Window.Dispose()
        m_timer.Stop()
        m_timer.Dispose()
        If MailboxPath IsNot Nothing Then File.Delete(MailboxPath)
    End Sub
End Class
