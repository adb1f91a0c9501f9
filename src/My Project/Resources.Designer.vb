Namespace My.Resources

    ''' <summary>The project's button images, read from My Project/Resources.resx.</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("EliminateDuplicatesProp.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Private Function GetBitmap(ByVal name As String) As Global.System.Drawing.Bitmap
            Return CType(ResourceManager.GetObject(name), Global.System.Drawing.Bitmap)
        End Function

        Friend ReadOnly Property DuplicateEmail() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("DuplicateEmail")
            End Get
        End Property

        Friend ReadOnly Property DuplicateContacts() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("DuplicateContacts")
            End Get
        End Property

        Friend ReadOnly Property DuplicateAppointments() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("DuplicateAppointments")
            End Get
        End Property

        Friend ReadOnly Property DuplicateTasks() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("DuplicateTasks")
            End Get
        End Property

        Friend ReadOnly Property DuplicateNotes() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("DuplicateNotes")
            End Get
        End Property

        Friend ReadOnly Property DuplicateJournals() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("DuplicateJournals")
            End Get
        End Property

        Friend ReadOnly Property DuplicatePosts() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("DuplicatePosts")
            End Get
        End Property

        Friend ReadOnly Property DuplicateEmailFolders() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("DuplicateEmailFolders")
            End Get
        End Property
    End Module
End Namespace
