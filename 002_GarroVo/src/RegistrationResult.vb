''' <summary>
''' The licence check's answer, handed from its worker to the window: the state reached, the
''' licence details and whether a retry of the check failed.
''' </summary>
Friend Class RegistrationResult
    Public ReadOnly StateDescriptor As AppUtilities.LicenseInfo
    Public ReadOnly State As AppUtilities.MelroliaRegistrationStateEnum
    Public ReadOnly RetryFailed As Boolean

    Public Sub New(ByVal oDescriptor As AppUtilities.LicenseInfo, ByVal eState As AppUtilities.MelroliaRegistrationStateEnum, Optional ByVal bRetryFailed As Boolean = False)
        StateDescriptor = oDescriptor
        State = eState
        RetryFailed = bRetryFailed
    End Sub
End Class
