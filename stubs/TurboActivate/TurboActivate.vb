' Stand-in for the licence library: it always refuses. Nothing is ever genuine or activated, no
' trial days are left, and every trial extension is refused with its exception. No key, setting,
' date or start passes it.
Public Enum IsGenuineResult
    Genuine = 0
    GenuineFeaturesChanged = 1
    NotGenuine = 2
    NotGenuineInVM = 3
    InternetError = 4
End Enum

Public Class TurboActivateException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

Public NotInheritable Class TurboActivate
    Public Enum TA_Flags As UInteger
        TA_SYSTEM = 1
        TA_USER = 2
    End Enum

    Public Shared Property VersionGUID As String

    Private Sub New()
    End Sub

    Public Shared Function IsGenuine(gracePeriod As UInteger, trialDaysToAdd As UInteger, forceWgaCheck As Boolean, forceRevalidation As Boolean) As IsGenuineResult
        Return IsGenuineResult.NotGenuine
    End Function

    Public Shared Function IsActivated() As Boolean
        Return False
    End Function

    Public Shared Sub UseTrial(Optional flags As TA_Flags = TA_Flags.TA_SYSTEM)
    End Sub

    Public Shared Function TrialDaysRemaining() As Integer
        Return 0
    End Function

    Public Shared Sub ExtendTrial(extensionCode As String)
        Throw New TurboActivateException("The trial extension """ & extensionCode & """ is not valid.")
    End Sub
End Class
