' Stand-in for Microsoft.Office.Interop.Outlook (Outlook cannot be had here): a small working
' mailbox read from an XML file and written back after every Move or Delete.
'   <Mailbox Version="16.0">
'     <Folder Name="Inbox" EntryID="E1" StoreID="S1" DefaultItemType="olMailItem">
'       <MailItem Subject="Hi" Body="..." SentOn="2024-01-02T10:00:00" Attachments="1" />
'       <Folder ...> subfolders </Folder>
'     </Folder>
'   </Mailbox>
' Item elements are named as Outlook names the item classes; attributes set their properties.
Imports System.Globalization
Imports System.Reflection
Imports System.Xml.Linq

Public Enum OlItemType
    olMailItem = 0
    olAppointmentItem = 1
    olContactItem = 2
    olTaskItem = 3
    olJournalItem = 4
    olNoteItem = 5
    olPostItem = 6
End Enum

Public Class Application
    Private m_path As String
    Private ReadOnly m_namespace As [NameSpace]

    Public Sub New()
        m_namespace = New [NameSpace](Me)
        Version = "16.0"
    End Sub

    Public ReadOnly Property Version As String

    ''' <summary>
    ''' The type argument is ignored and the one namespace comes back for any value, whereas Outlook
    ''' supports only "MAPI".
    ''' </summary>
    Public Function GetNamespace(ByVal type As String) As [NameSpace]
        Return m_namespace
    End Function

    ''' <summary>Loads the mailbox file; later moves and deletes are saved back to it.</summary>
    Public Sub Open(ByVal path As String)
        Dim doc As XDocument = XDocument.Load(path)
        m_path = path
        If doc.Root.Attribute("Version") IsNot Nothing Then _Version = doc.Root.Attribute("Version").Value
        m_namespace.Folders.List.Clear()
        For Each element As XElement In doc.Root.Elements("Folder")
            m_namespace.Folders.List.Add(MAPIFolder.FromXml(Me, element))
        Next
    End Sub

    Friend Sub Save()
        If m_path Is Nothing Then Return
        Dim root As New XElement("Mailbox", New XAttribute("Version", Version))
        For Each folder As MAPIFolder In m_namespace.Folders
            root.Add(folder.ToXml())
        Next
        root.Save(m_path)
    End Sub
End Class

Public Class [NameSpace]
    Public Sub New(ByVal app As Application)
        Application = app
        Folders = New Folders()
    End Sub

    Public ReadOnly Property Application As Application
    Public ReadOnly Property Folders As Folders

    Public Function GetFolderFromID(ByVal entryIDFolder As String, Optional ByVal entryIDStore As String = Nothing) As MAPIFolder
        Dim found As MAPIFolder = Folders.Find(entryIDFolder, entryIDStore)
        ' A folder that is not found raises ArgumentException in this stub; Outlook raises a COM
        ' error instead.
        If found Is Nothing Then Throw New ArgumentException("The folder " & entryIDFolder & " could not be found.")
        Return found
    End Function

    ''' <summary>A modal dialog of the folder tree: the chosen folder on OK, Nothing on Cancel.</summary>
    Public Function PickFolder() As MAPIFolder
        Using dialog As New Form With {.Text = "Select Folder", .Width = 320, .Height = 400,
                .StartPosition = FormStartPosition.CenterScreen, .MinimizeBox = False, .MaximizeBox = False}
            Dim tree As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}
            Dim chosen As MAPIFolder = Nothing
            AddHandler tree.AfterSelect, Sub(sender, e) chosen = CType(e.Node.Tag, MAPIFolder)
            AddNodes(tree.Nodes, Folders)
            tree.ExpandAll()
            Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            buttons.Controls.AddRange({cancel, ok})
            dialog.Controls.AddRange({tree, buttons})
            dialog.AcceptButton = ok
            dialog.CancelButton = cancel
            Return If(dialog.ShowDialog() = DialogResult.OK, chosen, Nothing)
        End Using
    End Function

    Private Shared Sub AddNodes(ByVal nodes As TreeNodeCollection, ByVal folders As Folders)
        For Each folder As MAPIFolder In folders
            Dim node As TreeNode = nodes.Add(folder.Name)
            node.Tag = folder
            AddNodes(node.Nodes, folder.Folders)
        Next
    End Sub
End Class

Public Class Folders
    Implements IEnumerable

    Friend ReadOnly List As New List(Of MAPIFolder)

    Public ReadOnly Property Count As Integer
        Get
            Return List.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As MAPIFolder
        Get
            Return List(index - 1)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return List.GetEnumerator()
    End Function

    Friend Function Find(ByVal entryId As String, ByVal storeId As String) As MAPIFolder
        For Each folder As MAPIFolder In List
            If folder.EntryID = entryId AndAlso (String.IsNullOrEmpty(storeId) OrElse folder.StoreID = storeId) Then Return folder
            Dim inner As MAPIFolder = folder.Folders.Find(entryId, storeId)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function
End Class

Public Class MAPIFolder
    Friend ReadOnly Contents As New List(Of ItemBase)

    Public Sub New(ByVal app As Application)
        Application = app
        Folders = New Folders()
    End Sub

    Public ReadOnly Property Application As Application
    Public Property Name As String
    Public Property EntryID As String
    Public Property StoreID As String
    Public Property DefaultItemType As OlItemType
    Public ReadOnly Property Folders As Folders

    ''' <summary>A new, unsorted view of the folder's current items.</summary>
    Public ReadOnly Property Items As Items
        Get
            Return New Items(Me)
        End Get
    End Property

    Friend Shared Function FromXml(ByVal app As Application, ByVal element As XElement) As MAPIFolder
        Dim folder As New MAPIFolder(app) With {
            .Name = CStr(element.Attribute("Name")),
            .EntryID = CStr(element.Attribute("EntryID")),
            .StoreID = CStr(element.Attribute("StoreID"))}
        If element.Attribute("DefaultItemType") IsNot Nothing Then
            folder.DefaultItemType = CType([Enum].Parse(GetType(OlItemType), element.Attribute("DefaultItemType").Value), OlItemType)
        End If
        For Each child As XElement In element.Elements()
            If child.Name = "Folder" Then
                folder.Folders.List.Add(FromXml(app, child))
            Else
                Dim item As ItemBase = ItemBase.FromXml(child)
                item.Parent = folder
                folder.Contents.Add(item)
            End If
        Next
        Return folder
    End Function

    Friend Function ToXml() As XElement
        Dim element As New XElement("Folder", New XAttribute("Name", Name), New XAttribute("EntryID", EntryID),
            New XAttribute("StoreID", StoreID), New XAttribute("DefaultItemType", DefaultItemType.ToString()))
        For Each item As ItemBase In Contents
            element.Add(item.ToXml())
        Next
        For Each child As MAPIFolder In Folders
            element.Add(child.ToXml())
        Next
        Return element
    End Function
End Class

''' <summary>A live view of a folder's items, 1-based, in the order set by Sort.</summary>
Public Class Items
    Private ReadOnly m_folder As MAPIFolder
    Private m_sortFields As String() = {}

    Friend Sub New(ByVal folder As MAPIFolder)
        m_folder = folder
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return m_folder.Contents.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As Object
        Get
            Return SortedView()(index - 1)
        End Get
    End Property

    ''' <summary>Sorts ascending by each "[Field]" of the list in turn; equal items keep their order.</summary>
    Public Sub Sort(ByVal [Property] As String, Optional ByVal Descending As Object = False)
        ' Descending is ignored, so every sort in this stub is ascending, while Outlook sorts in
        ' descending order when it is True; each call replaces the fields of the earlier one.
        m_sortFields = [Property].Split(","c).Select(Function(f) f.Trim().Trim("["c, "]"c)).Where(Function(f) f <> "").ToArray()
    End Sub

    Private Function SortedView() As List(Of ItemBase)
        Dim view As List(Of ItemBase) = m_folder.Contents.ToList()
        Dim position As Dictionary(Of ItemBase, Integer) = view.Select(Function(it, i) New With {it, i}).ToDictionary(Function(p) p.it, Function(p) p.i)
        view.Sort(Function(a, b)
                      For Each field As String In m_sortFields
                          Dim order As Integer = CompareValues(a.GetField(field), b.GetField(field))
                          If order <> 0 Then Return order
                      Next
                      Return position(a).CompareTo(position(b))
                  End Function)
        Return view
    End Function

    Private Shared Function CompareValues(ByVal a As Object, ByVal b As Object) As Integer
        If a Is Nothing OrElse b Is Nothing Then Return If(a Is Nothing, 0, 1) - If(b Is Nothing, 0, 1)
        If TypeOf a Is String Then Return String.Compare(CStr(a), CStr(b), StringComparison.CurrentCultureIgnoreCase)
        Return CType(a, IComparable).CompareTo(b)
    End Function
End Class

Public Class Attachments
    Public Property Count As Integer
End Class

''' <summary>What every stand-in item shares: fields from the file, Move and Delete.</summary>
Public MustInherit Class ItemBase
    ''' <summary>Outlook's date for "none".</summary>
    Protected Shared ReadOnly NoDate As Date = #1/1/4501#

    Public Property Subject As String = ""
    Public Property Body As String = ""
    Public Property Categories As String = ""
    Public Property Importance As Integer = 1
    Public Property Unread As Boolean
    Public ReadOnly Property Attachments As New Attachments
    Public Property Parent As MAPIFolder

    ''' <summary>Outlook's object class number of the item.</summary>
    Public MustOverride ReadOnly Property [Class] As Integer

    ''' <summary>
    ''' This stub hands back the very object it was called on, while Outlook's Move returns the
    ''' moved item, which can be a different object.
    ''' </summary>
    Public Function Move(ByVal destFldr As MAPIFolder) As Object
        Parent.Contents.Remove(Me)
        destFldr.Contents.Add(Me)
        Parent = destFldr
        destFldr.Application.Save()
        Return Me
    End Function

    ''' <summary>
    ''' The item leaves the mailbox outright in this stub, whereas Outlook normally moves a deleted
    ''' item to the Deleted Items folder.
    ''' </summary>
    Public Sub Delete()
        Dim folder As MAPIFolder = Parent
        folder.Contents.Remove(Me)
        Parent = Nothing
        folder.Application.Save()
    End Sub

    Friend Function GetField(ByVal name As String) As Object
        Dim prop As PropertyInfo = [GetType]().GetProperty(name, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
        If prop Is Nothing OrElse prop.PropertyType Is GetType(Attachments) Then Return Nothing
        Return prop.GetValue(Me, Nothing)
    End Function

    Private Function StoredProperties() As IEnumerable(Of PropertyInfo)
        Return [GetType]().GetProperties().Where(Function(p) p.CanWrite AndAlso p.Name <> "Parent")
    End Function

    Friend Shared Function FromXml(ByVal element As XElement) As ItemBase
        Dim itemType As Type = GetType(ItemBase).Assembly.GetType("Microsoft.Office.Interop.Outlook." & element.Name.LocalName, True)
        Dim item As ItemBase = CType(Activator.CreateInstance(itemType), ItemBase)
        For Each attribute As XAttribute In element.Attributes()
            If attribute.Name = "Attachments" Then
                item.Attachments.Count = CInt(attribute.Value)
            Else
                Dim prop As PropertyInfo = item.StoredProperties().First(Function(p) p.Name = attribute.Name.LocalName)
                prop.SetValue(item, Convert.ChangeType(attribute.Value, prop.PropertyType, CultureInfo.InvariantCulture), Nothing)
            End If
        Next
        Return item
    End Function

    Friend Function ToXml() As XElement
        Dim element As New XElement([GetType]().Name)
        For Each prop As PropertyInfo In StoredProperties()
            Dim value As Object = prop.GetValue(Me, Nothing)
            If TypeOf value Is Date Then
                If CDate(value) <> NoDate Then element.SetAttributeValue(prop.Name, CDate(value).ToString("s", CultureInfo.InvariantCulture))
            ElseIf value IsNot Nothing AndAlso Convert.ToString(value) <> "" Then
                element.SetAttributeValue(prop.Name, Convert.ToString(value, CultureInfo.InvariantCulture))
            End If
        Next
        If Attachments.Count > 0 Then element.SetAttributeValue("Attachments", Attachments.Count)
        Return element
    End Function
End Class
