' Stand-in item classes of Microsoft.Office.Interop.Outlook, named as Outlook names them, with the
' properties the duplicate comparers read. Class gives Outlook's object class numbers.

''' <summary>What the sent item classes share: sender and times.</summary>
Public MustInherit Class SentItemBase
    Inherits ItemBase
    Public Property SenderName As String = ""
    Public Property SentOn As Date = NoDate
    Public Property ReceivedTime As Date = NoDate
End Class

Public Class MailItem
    Inherits SentItemBase
    Public Property [To] As String = ""
    Public Overrides ReadOnly Property [Class] As Integer = 43
End Class

Public Class PostItem
    Inherits SentItemBase
    Public Overrides ReadOnly Property [Class] As Integer = 45
End Class

Public Class MeetingItem
    Inherits SentItemBase
    Public Overrides ReadOnly Property [Class] As Integer = 53
End Class

Public Class ReportItem
    Inherits ItemBase
    Public Overrides ReadOnly Property [Class] As Integer = 46
End Class

Public Class ContactItem
    Inherits ItemBase
    Public Property FirstName As String = ""
    Public Property LastName As String = ""
    Public Property CompanyName As String = ""
    Public Property FileAs As String = ""
    Public Property BusinessAddress As String = ""
    Public Property HomeAddress As String = ""
    Public Property BusinessTelephoneNumber As String = ""
    Public Property Business2TelephoneNumber As String = ""
    Public Property BusinessFaxNumber As String = ""
    Public Property HomeTelephoneNumber As String = ""
    Public Property Home2TelephoneNumber As String = ""
    Public Property MobileTelephoneNumber As String = ""
    Public Property Email1Address As String = ""
    Public Property Email2Address As String = ""
    Public Property Email3Address As String = ""
    Public Overrides ReadOnly Property [Class] As Integer = 40

    ''' <summary>
    ''' FullName is read-only in this stub and built only from FirstName and LastName; Outlook's
    ''' FullName can be set and also takes in middle name, title and suffix.
    ''' </summary>
    Public ReadOnly Property FullName As String
        Get
            Return Trim(FirstName & " " & LastName)
        End Get
    End Property

    Public ReadOnly Property LastNameAndFirstName As String
        Get
            If LastName = "" OrElse FirstName = "" Then Return LastName & FirstName
            Return LastName & ", " & FirstName
        End Get
    End Property

    Public ReadOnly Property FullNameAndCompany As String
        Get
            If FullName = "" OrElse CompanyName = "" Then Return FullName & CompanyName
            Return FullName & vbCrLf & CompanyName
        End Get
    End Property
End Class

Public Class AppointmentItem
    Inherits ItemBase
    Public Property Start As Date = NoDate
    Public Property [End] As Date = NoDate
    Public Property Location As String = ""
    Public Property RecurrenceState As Integer
    Public Property RequiredAttendees As String = ""
    Public Overrides ReadOnly Property [Class] As Integer = 26
End Class

Public Class TaskItem
    Inherits ItemBase
    Public Property DueDate As Date = NoDate
    Public Property StartDate As Date = NoDate
    Public Property Status As Integer
    Public Property PercentComplete As Integer
    Public Property Owner As String = ""
    Public Overrides ReadOnly Property [Class] As Integer = 48
End Class

Public Class NoteItem
    Inherits ItemBase
    Public Property Color As Integer
    Public Overrides ReadOnly Property [Class] As Integer = 44
End Class

Public Class JournalItem
    Inherits ItemBase
    Public Property Start As Date = NoDate
    Public Property [End] As Date = NoDate
    Public Property ContactNames As String = ""
    Public Overrides ReadOnly Property [Class] As Integer = 42
End Class
