Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop

Namespace Global.ElnetoShared

    ''' <summary>Shared helpers used by the add-in pages.</summary>
    Public Class CYSUtil

        ''' <summary>
        ''' The same title names the settings section, the data folder under ApplicationData and the
        ''' default message box caption, so changing it moves where stored settings and the log file
        ''' are found.
        ''' </summary>
        Private Const AppTitle As String = "Eliminate Duplicates"

        ''' <summary>The title under which settings are stored.</summary>
        Public Shared Function YSUtil_GetAppTitle() As String
            Return AppTitle
        End Function

        ''' <summary>The add-in's data folder, ending in a separator; created when asked.</summary>
        Public Shared Function YSUtil_GetAppDataFolder(Optional ByVal create As Boolean = True) As String
            Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), AppTitle)
            ' CreateDirectory does nothing when the folder already exists, so calling this on
            ' every log write is harmless.
            If create Then Directory.CreateDirectory(folder)
            ' The trailing separator lets callers append a bare file name, as CLog does with
            ' "Log.txt".
            Return folder & Path.DirectorySeparatorChar
        End Function

        Public Shared Function YSUtil_MsgBox(ByVal prompt As String, Optional ByVal buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal title As String = AppTitle) As MsgBoxResult
            Return MsgBox(prompt, buttons, title)
        End Function

        ''' <summary>
        ''' Reads "&lt;moduleName&gt;.lang" beside this assembly: one "index=text" entry per line.
        ''' </summary>
        Public Shared Sub YSUtil_LoadLanguageStrings(ByRef langStrings As Dictionary(Of String, String), ByVal moduleName As String)
            Dim file As String = Path.Combine(Path.GetDirectoryName(GetType(CYSUtil).Assembly.Location), moduleName & ".lang")
            ' The caller's dictionary is replaced before the file is read, so if the file is
            ' missing and ReadAllLines throws, the caller is left holding a new empty dictionary.
            langStrings = New Dictionary(Of String, String)
            For Each line As String In System.IO.File.ReadAllLines(file)
                Dim separator As Integer = line.IndexOf("="c)
                ' Only the first "=" splits the line, so "12=a=b" stores "a=b" under "12". Lines
                ' without "=" or starting with it are skipped, and a repeated index keeps the last
                ' text.
                If separator > 0 Then langStrings(line.Substring(0, separator)) = line.Substring(separator + 1)
            Next
        End Sub

        ''' <summary>The text stored under key, or "" when there is none.</summary>
        Public Shared Function YSUtil_GetHelpForControl(ByVal texts As Dictionary(Of String, String), ByVal key As String) As String
            Dim text As String = Nothing
            ' A missing dictionary, missing key or unknown key all give "". Callers passing a
            ' number such as 99 have it converted to "99" before the lookup.
            If texts IsNot Nothing AndAlso key IsNot Nothing AndAlso texts.TryGetValue(key, text) Then Return text
            Return ""
        End Function

        ''' <summary>Gives the page and its controls the system's dialog colours.</summary>
        Public Shared Sub YSUtil_SetTheme(ByVal page As Control)
            ' Only the page's own colours are set. Child controls pick them up through the ambient
            ' BackColor and ForeColor unless they set their own.
            page.BackColor = SystemColors.Control
            page.ForeColor = SystemColors.ControlText
        End Sub

        Public Shared Sub YSUtil_DestroyComObject(ByVal comObject As Object)
            ' Nothing and ordinary .NET objects are ignored. After a COM object is released here,
            ' the caller must not use it again.
            If comObject IsNot Nothing AndAlso Marshal.IsComObject(comObject) Then Marshal.ReleaseComObject(comObject)
        End Sub

        ''' <summary>The Outlook class name of an item, such as "MailItem".</summary>
        Public Shared Function OutlookTypeName(ByVal item As Object) As String
            ' TypeName gives the COM class name for Outlook items and "Nothing" for a null item,
            ' so error messages can pass either item unchecked.
            Return TypeName(item)
        End Function

    End Class

    ''' <summary>A chosen Outlook folder, kept by its ids.</summary>
    Public Class CFolder
        Public Property Name As String
        ''' <summary>
        ''' EntryId together with StoreId identifies the folder. Both are joined as EntryId &amp;
        ''' ":" &amp; StoreId to form the dictionary keys used by the folder picker.
        ''' </summary>
        Public Property EntryId As String
        Public Property StoreId As String
    End Class

    ''' <summary>Appends messages to the add-in's log file.</summary>
    Public Class CLog
        Public Sub SaveMessage(ByVal section As String, ByVal title As String, ByVal message As String, ByVal showMessage As Boolean)
            ' Each call reopens the file and appends one line, timestamped with Now in the current
            ' culture's format.
            File.AppendAllText(CYSUtil.YSUtil_GetAppDataFolder() & "Log.txt", Now & " [" & section & "] " & title & ": " & message & Environment.NewLine)
            If showMessage Then CYSUtil.YSUtil_MsgBox(message, MsgBoxStyle.OkOnly, title)
        End Sub
    End Class

    ''' <summary>The names of the files in FolderName that fit FileNameMask.</summary>
    Public Class CFileList
        ''' <summary>
        ''' The default "*" matches every file in the folder.
        ''' </summary>
        Public Property FileNameMask As String = "*"
        Public Property FolderName As String

        Private ReadOnly Property Names As String()
            Get
                ' A folder that is unset or missing gives an empty list instead of an exception.
                If FolderName Is Nothing OrElse Not Directory.Exists(FolderName) Then Return New String() {}
                Return Directory.GetFiles(FolderName, FileNameMask).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
            End Get
        End Property

        Public ReadOnly Property FileCount As Integer
            Get
                ' Each call lists the folder again, so FileCount and FileName reflect the folder
                ' as it is at the time of that call.
                Return Names.Length
            End Get
        End Property

        Public ReadOnly Property FileName(ByVal index As Integer) As String
            Get
                Return Names(index)
            End Get
        End Property
    End Class

    ''' <summary>Folder choice across the whole Outlook folder tree.</summary>
    Public Class CExtendedMAPIProperties

        ''' <summary>
        ''' Shows the folder tree with check boxes, ticked from folders. OK replaces folders with the
        ''' ticked ones (keys EntryId &amp; ":" &amp; StoreId) and returns True; Cancel returns False.
        ''' </summary>
        Public Function PickOutlookFolders(ByVal app As Outlook.Application, ByVal multiSelect As Boolean, ByRef folders As Dictionary(Of String, CFolder), ByVal caption As String, ByVal rootEntryId As String) As Boolean
            Using dialog As New Form With {.Text = caption, .Width = 340, .Height = 420, .StartPosition = FormStartPosition.CenterScreen,
                    .MinimizeBox = False, .MaximizeBox = False}
                Dim tree As New TreeView With {.Dock = DockStyle.Fill, .CheckBoxes = True}
                ' The namespace's top-level folders are the stores. AddFolderNodes recurses
                ' through every subfolder and ticks those whose key is already in folders.
                AddFolderNodes(tree.Nodes, app.GetNamespace("MAPI").Folders, folders)
                tree.ExpandAll()
                If Not multiSelect Then
                    ' In single-select mode, ticking one node unticks all others. The unticks
                    ' raise AfterCheck again, but with Checked False, so the handler does not
                    ' recurse further.
                    AddHandler tree.AfterCheck, Sub(sender, e)
                                                    If e.Node.Checked Then UncheckAllBut(tree.Nodes, e.Node)
                                                End Sub
                End If
                Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
                Dim cancelButton As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
                Dim okButton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
                buttons.Controls.AddRange({cancelButton, okButton})
                dialog.Controls.AddRange({tree, buttons})
                dialog.AcceptButton = okButton
                dialog.CancelButton = cancelButton
                ' On Cancel the caller's folders dictionary is left untouched.
                If dialog.ShowDialog() <> DialogResult.OK Then Return False
                Dim chosen As New Dictionary(Of String, CFolder)
                CollectChecked(tree.Nodes, chosen)
                ' The result replaces the old dictionary instead of merging with it. OK with
                ' nothing ticked gives an empty dictionary and still returns True.
                folders = chosen
                Return True
            End Using
        End Function

        Private Shared Sub AddFolderNodes(ByVal nodes As TreeNodeCollection, ByVal outlookFolders As Outlook.Folders, ByVal ticked As Dictionary(Of String, CFolder))
            For Each folder As Outlook.MAPIFolder In outlookFolders
                Dim node As TreeNode = nodes.Add(folder.Name)
                node.Tag = New CFolder With {.Name = folder.Name, .EntryId = folder.EntryID, .StoreId = folder.StoreID}
                ' This key format must match the one CollectChecked writes, or earlier choices
                ' will not show as ticked.
                node.Checked = ticked IsNot Nothing AndAlso ticked.ContainsKey(folder.EntryID & ":" & folder.StoreID)
                AddFolderNodes(node.Nodes, folder.Folders, ticked)
            Next
        End Sub

        Private Shared Sub CollectChecked(ByVal nodes As TreeNodeCollection, ByVal chosen As Dictionary(Of String, CFolder))
            For Each node As TreeNode In nodes
                If node.Checked Then
                    Dim folder As CFolder = CType(node.Tag, CFolder)
                    ' Ticked nodes anywhere in the tree are collected, including children of
                    ' unticked parents.
                    chosen(folder.EntryId & ":" & folder.StoreId) = folder
                End If
                CollectChecked(node.Nodes, chosen)
            Next
        End Sub

        Private Shared Sub UncheckAllBut(ByVal nodes As TreeNodeCollection, ByVal keep As TreeNode)
            For Each node As TreeNode In nodes
                If node IsNot keep AndAlso node.Checked Then node.Checked = False
                UncheckAllBut(node.Nodes, keep)
            Next
        End Sub

    End Class

End Namespace
