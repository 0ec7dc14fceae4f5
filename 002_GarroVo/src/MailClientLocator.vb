''' <summary>
''' Finds the mail programs that the export hands a message to (SendBlaster, Thunderbird,
''' Outlook). Only the result of a search is declared here so far.
''' </summary>
Friend Module MailClientLocator

    ''' <summary>
    ''' NotFound when the program is not installed; FoundBuMSElevated when Outlook is installed but
    ''' runs elevated, so that this program cannot reach it.
    ''' </summary>
    Friend Enum MailSearchResult
        NotFound
        Found
        FoundBuMSElevated
    End Enum
End Module
