''' <summary>
''' Finds the mail programs that the export hands a message to (SendBlaster, Thunderbird,
''' Outlook).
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

    ''' <summary>
    ''' The full path of a program as Windows registers it under App Paths (for all users, then
    ''' for this user); empty when it is not registered or the file is gone.
    ''' </summary>
    Private Function FindAppPath(ByVal sExeName As String) As String
        For Each oHive As Microsoft.Win32.RegistryKey In {Microsoft.Win32.Registry.LocalMachine, Microsoft.Win32.Registry.CurrentUser}
            Using oKey As Microsoft.Win32.RegistryKey = oHive.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\" & sExeName)
                If oKey Is Nothing Then Continue For
                Dim sPath As String = (String.Empty & CStr(oKey.GetValue(String.Empty))).Trim(""""c)
                If sPath <> String.Empty AndAlso IO.File.Exists(sPath) Then Return sPath
            End Using
        Next
        Return String.Empty
    End Function

    ''' <summary>The SendBlaster program; empty when it is not installed.</summary>
    Friend ReadOnly Property SendBlastEXE As String
        Get
            Return FindAppPath("SendBlaster4.exe")
        End Get
    End Property

    ''' <summary>The Thunderbird program; empty when it is not installed.</summary>
    Friend ReadOnly Property ThunderbirdEXE As String
        Get
            Return FindAppPath("thunderbird.exe")
        End Get
    End Property

    ''' <summary>
    ''' Whether Outlook is installed, and whether a running Outlook is out of this program's reach
    ''' (it runs elevated: its process cannot be opened from here).
    ''' </summary>
    Friend ReadOnly Property OutlookStatus As MailSearchResult
        Get
            If FindAppPath("OUTLOOK.EXE") = String.Empty Then Return MailSearchResult.NotFound
            For Each oProcess As Process In Process.GetProcessesByName("OUTLOOK")
                Try
                    Dim oModule As ProcessModule = oProcess.MainModule
                Catch ex As ComponentModel.Win32Exception
                    Return MailSearchResult.FoundBuMSElevated
                Finally
                    oProcess.Dispose()
                End Try
            Next
            Return MailSearchResult.Found
        End Get
    End Property

    ''' <summary>
    ''' Puts the message file sFile (an Internet message: headers, an empty line, the body) into
    ''' oMessage: its subject and its HTML body. sHeaders gets the file's headers, or on failure
    ''' why it failed. False when the file holds no headers or the message cannot take them.
    ''' </summary>
    Friend Function GetInternetHeadersFromFile(ByVal oMessage As Object, ByVal sFile As String, ByRef sHeaders As String) As Boolean
        Try
            Dim sText As String = IO.File.ReadAllText(sFile).Replace(vbCrLf, vbLf)
            Dim iEnd As Integer = sText.IndexOf(vbLf & vbLf, StringComparison.Ordinal)
            sHeaders = If(iEnd < 0, String.Empty, sText.Substring(0, iEnd))
            If sHeaders = String.Empty Then Return False
            For Each sLine As String In sHeaders.Replace(vbLf & " ", " ").Replace(vbLf & vbTab, " ").Split(CChar(vbLf))
                If sLine.StartsWith("Subject:", StringComparison.OrdinalIgnoreCase) Then oMessage.Subject = sLine.Substring(8).Trim
            Next
            Dim iHtml As Integer = sText.IndexOf("<html", iEnd, StringComparison.OrdinalIgnoreCase)
            Dim iHtmlEnd As Integer = sText.LastIndexOf("</html>", StringComparison.OrdinalIgnoreCase)
            If iHtml >= 0 AndAlso iHtmlEnd > iHtml Then oMessage.HTMLBody = sText.Substring(iHtml, iHtmlEnd + 7 - iHtml)
            Return True
        Catch ex As Exception
            sHeaders = ex.Message
            Return False
        End Try
    End Function
End Module
