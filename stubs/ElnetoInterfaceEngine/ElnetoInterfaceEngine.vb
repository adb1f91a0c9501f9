' Stand-in for the host engine's interface library (the engine itself cannot be had here): the two
' interfaces the page uses, and a plain engine that lets the page run in the example and tests.
Imports Microsoft.Office.Interop.Outlook

Namespace ElnetoInterfaceEngine

    ''' <summary>What the engine calls on a module's property page.</summary>
    Public Interface IModulePropAPI
        WriteOnly Property Enabled As Boolean
        Sub SetHost(ByRef theHost As Object)
        ReadOnly Property Dirty As Boolean
        Sub Apply()
        Function SendPropMessage(ByRef theMessage As String, ByRef theData As String) As String
    End Interface

    ''' <summary>What a module calls on the engine.</summary>
    Public Interface IEngineAPI
        Function YSSendMessageToModule(ByVal theModule As String, ByVal theMessage As String) As String
        Function YSGetFolder(ByVal entryId As String, ByVal storeId As String) As MAPIFolder
    End Interface

    ''' <summary>
    ''' Stand-in engine. It is always in demo mode and licenses no edition; only a test's own call
    ''' to License makes an edition answer "True".
    ''' </summary>
    Public Class EngineStandIn
        Implements IEngineAPI

        Private ReadOnly m_outlook As Application
        Private ReadOnly m_licensed As New HashSet(Of String)

        Public Sub New(ByVal outlookApplication As Application)
            m_outlook = outlookApplication
        End Sub

        Public Sub License(ByVal edition As String)
            m_licensed.Add(edition)
        End Sub

        Public Function YSSendMessageToModule(ByVal theModule As String, ByVal theMessage As String) As String Implements IEngineAPI.YSSendMessageToModule
            If theModule = "engine" Then
                Return If(theMessage = "isInDemo", "yes", "")
            End If
            Return If(m_licensed.Contains(theMessage), "True", "False")
        End Function

        Public Function YSGetFolder(ByVal entryId As String, ByVal storeId As String) As MAPIFolder Implements IEngineAPI.YSGetFolder
            If String.IsNullOrEmpty(entryId) OrElse String.IsNullOrEmpty(storeId) Then Return Nothing
            Try
                Return m_outlook.GetNamespace("MAPI").GetFolderFromID(entryId, storeId)
            Catch ex As ArgumentException
                Return Nothing
            End Try
        End Function
    End Class

End Namespace
