''' <summary>
''' What the update check found: a newer version or revision, an expired subscription or nothing.
''' </summary>
Friend Enum UpdateStatus
    Invalid
    VersionUpToDate
    RevisionAvailable
    UpdateAvailable
    SubscriptionExpired
End Enum

''' <summary>
''' The update check's answer, handed from its worker to the window.
''' </summary>
Friend Class UpdateCheckResult
    Public ReadOnly Status As UpdateStatus
    Public ReadOnly LatestVersion As String
    ''' <summary>The licence code the renewal and upgrade pages are opened with.</summary>
    Public ReadOnly Link As String
    ''' <summary>MinValue when the licence has no expiry date.</summary>
    Public ReadOnly ExpiryDate As Date
    Public ReadOnly Tier As AppUtilities.MelroliaRegistrationStateEnum

    Public Sub New(ByVal eStatus As UpdateStatus, ByVal sLatestVersion As String, ByVal sLicenseCode As String, ByVal dExpiryDate As Date, ByVal eTier As AppUtilities.MelroliaRegistrationStateEnum)
        Status = eStatus
        LatestVersion = sLatestVersion
        Link = sLicenseCode
        ExpiryDate = dExpiryDate
        Tier = eTier
    End Sub
End Class
