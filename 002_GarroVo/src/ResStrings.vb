''' <summary>
''' The named message texts of the main form. They are hidden strings of a table that is not part
''' of this build: nothing is decoded, and a name alone gives an empty string, as StringTable does
''' for an id.
''' </summary>
Friend Module ResStrings

  Private Function Lookup(ByVal sName As String) As String
    Return String.Empty
  End Function

  Public ReadOnly Property DesktopAlertsMessages_CannotConnectMSOutlook1 As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_CannotConnectMSOutlook1))
    End Get
  End Property

  Public ReadOnly Property DesktopAlertsMessages_CannotConnectMSOutlook3 As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_CannotConnectMSOutlook3))
    End Get
  End Property

  Public ReadOnly Property DesktopAlertsMessages_CannotConnectMSOutlook4 As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_CannotConnectMSOutlook4))
    End Get
  End Property

  Public ReadOnly Property DesktopAlertsMessages_Common10 As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_Common10))
    End Get
  End Property

  Public ReadOnly Property DesktopAlertsMessages_Common11 As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_Common11))
    End Get
  End Property

  Public ReadOnly Property DesktopAlertsMessages_Common3 As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_Common3))
    End Get
  End Property

  Public ReadOnly Property DesktopAlertsMessages_Common5 As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_Common5))
    End Get
  End Property

  Public ReadOnly Property DesktopAlertsMessages_Common7 As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_Common7))
    End Get
  End Property

  Public ReadOnly Property DesktopAlertsMessages_Common8 As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_Common8))
    End Get
  End Property

  Public ReadOnly Property DesktopAlertsMessages_DoNotAskAgain As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_DoNotAskAgain))
    End Get
  End Property

  Public ReadOnly Property DesktopAlertsMessages_InfoFormat As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_InfoFormat))
    End Get
  End Property

  Public ReadOnly Property DesktopAlertsMessages_Thunderbird4 As String
    Get
      Return Lookup(NameOf(DesktopAlertsMessages_Thunderbird4))
    End Get
  End Property

  Public ReadOnly Property Errors_ButtonClick As String
    Get
      Return Lookup(NameOf(Errors_ButtonClick))
    End Get
  End Property

  Public ReadOnly Property Errors_Generic2 As String
    Get
      Return Lookup(NameOf(Errors_Generic2))
    End Get
  End Property

  Public ReadOnly Property Errors_Generic3 As String
    Get
      Return Lookup(NameOf(Errors_Generic3))
    End Get
  End Property

  Public ReadOnly Property Errors_Generic4 As String
    Get
      Return Lookup(NameOf(Errors_Generic4))
    End Get
  End Property

  Public ReadOnly Property Errors_PreLoading As String
    Get
      Return Lookup(NameOf(Errors_PreLoading))
    End Get
  End Property

  Public ReadOnly Property SnackBarNotifications_CurrentFileSaved As String
    Get
      Return Lookup(NameOf(SnackBarNotifications_CurrentFileSaved))
    End Get
  End Property

  Public ReadOnly Property SnackBarNotifications_EML_file_created As String
    Get
      Return Lookup(NameOf(SnackBarNotifications_EML_file_created))
    End Get
  End Property

  Public ReadOnly Property StockPhotosTagName As String
    Get
      Return Lookup(NameOf(StockPhotosTagName))
    End Get
  End Property

End Module
