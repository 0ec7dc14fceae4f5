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
    ''' oMessage: its subject, its HTML body and its inline images. sHeaders gets the file's headers, or on failure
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
            AddMimeBody(oMessage, sText)
            Return True
        Catch ex As Exception
            sHeaders = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Gives the mail item the html body of the message text (headers, an empty line, the body;
    ''' lines end in LF) and, as attachments under their content ids, the parts that the body
    ''' shows inline (cid:).
    ''' </summary>
    Private Sub AddMimeBody(ByVal oMessage As Object, ByVal sText As String)
        Dim sDir As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Dim sHtml As String = Nothing
        For Each oPart As KeyValuePair(Of String, Byte()) In ReadMimeParts(sText)
            If oPart.Key.StartsWith("text/html", StringComparison.OrdinalIgnoreCase) AndAlso sHtml Is Nothing Then
                sHtml = System.Text.Encoding.UTF8.GetString(oPart.Value)
            ElseIf oPart.Key.Contains(vbLf & "<") Then
                Dim sId As String = oPart.Key.Substring(oPart.Key.IndexOf(vbLf & "<") + 2).TrimEnd(">"c)
                IO.Directory.CreateDirectory(sDir)
                Dim sPart As String = IO.Path.Combine(sDir, sId)
                IO.File.WriteAllBytes(sPart, oPart.Value)
                oMessage.Attachments.Add(sPart, 1, Type.Missing, sId).PropertyAccessor.SetProperty("http://schemas.microsoft.com/mapi/proptag/0x3712001F", sId)
            End If
        Next
        If sHtml IsNot Nothing Then oMessage.HTMLBody = sHtml
    End Sub

    ''' <summary>
    ''' The leaf parts of a MIME entity, decoded (base64, quoted-printable): each keyed by its
    ''' content type, followed by a line with its content id in angle brackets where it has one.
    ''' </summary>
    Private Function ReadMimeParts(ByVal sEntity As String) As List(Of KeyValuePair(Of String, Byte()))
        Dim lstParts As New List(Of KeyValuePair(Of String, Byte()))
        Dim iEnd As Integer = sEntity.IndexOf(vbLf & vbLf)
        If iEnd < 0 Then Return lstParts
        Dim sHead As String = Text.RegularExpressions.Regex.Replace(sEntity.Substring(0, iEnd), "\n[ \t]+", " ")
        Dim sBody As String = sEntity.Substring(iEnd + 2)
        Dim HeaderOf = Function(sName As String) Text.RegularExpressions.Regex.Match(sHead, "^" & sName & ":\s*(.*)$", Text.RegularExpressions.RegexOptions.Multiline Or Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value.Trim()
        Dim sType As String = HeaderOf("Content-Type")
        If sType.StartsWith("multipart/", StringComparison.OrdinalIgnoreCase) Then
            Dim sBoundary As String = "--" & Text.RegularExpressions.Regex.Match(sType, "boundary=""?([^"";]+)""?", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
            Dim asSections As String() = sBody.Split({sBoundary}, StringSplitOptions.None)
            For i As Integer = 1 To asSections.Length - 1
                If asSections(i).StartsWith("--") Then Exit For
                lstParts.AddRange(ReadMimeParts(asSections(i).TrimStart(ChrW(10))))
            Next
            Return lstParts
        End If
        Dim abData As Byte()
        Select Case HeaderOf("Content-Transfer-Encoding").ToLowerInvariant()
            Case "base64"
                abData = Convert.FromBase64String(Text.RegularExpressions.Regex.Replace(sBody, "\s", String.Empty))
            Case "quoted-printable"
                Dim sDecoded As String = Text.RegularExpressions.Regex.Replace(sBody, "=\n", String.Empty)
                Dim oBytes As New List(Of Byte)
                Dim i As Integer = 0
                While i < sDecoded.Length
                    If sDecoded(i) = "="c AndAlso i + 2 < sDecoded.Length Then
                        oBytes.Add(Convert.ToByte(sDecoded.Substring(i + 1, 2), 16))
                        i += 3
                    Else
                        oBytes.Add(CByte(AscW(sDecoded(i)) And &HFF))
                        i += 1
                    End If
                End While
                abData = oBytes.ToArray()
            Case Else
                abData = System.Text.Encoding.UTF8.GetBytes(sBody)
        End Select
        Dim sId As String = HeaderOf("Content-ID")
        lstParts.Add(New KeyValuePair(Of String, Byte())(sType & If(sId <> String.Empty, vbLf & sId, String.Empty), abData))
        Return lstParts
    End Function
End Module
