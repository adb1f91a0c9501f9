Namespace Global.ElnetoRegistration

    ''' <summary>Raised when a trial has used all of its removals.</summary>
    Public Class CTrialException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>
    ''' Activation state of an edition. No activation can be made here, so every edition runs as a
    ''' trial of TrialLimit removals, counted in the settings store.
    ''' </summary>
    Public Class CActivation

        Private Const TrialLimit As Integer = 100

        ''' <summary>Every edition shares the one trial count, so the section and id only name it.</summary>
        Public Sub New(ByVal section As String, ByVal addInId As Integer)
        End Sub

        Public ReadOnly Property IsInTrialMode As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>The removals the trial has left; 0 once they are all used.</summary>
        Public Function IsTrialCountDone(ByVal name As String, ByVal section As String, ByVal addInId As Integer) As Integer
            Return Math.Max(0, TrialLimit - UsedCount(name))
        End Function

        ''' <summary>Counts one removal; throws CTrialException when that reaches the limit.</summary>
        Public Sub IncrementTrialCount(ByVal name As String, ByVal section As String, ByVal addInId As Integer)
            Dim used As Integer = UsedCount(name) + 1
            SaveSetting(name, "Trial", "Count", CStr(used))
            If used >= TrialLimit Then
                Throw New CTrialException("The trial of " & name & " (" & section & ", " & addInId & ") has used its " & TrialLimit & " removals.")
            End If
        End Sub

        Private Shared Function UsedCount(ByVal name As String) As Integer
            Return CInt(GetSetting(name, "Trial", "Count", "0"))
        End Function

    End Class

End Namespace
