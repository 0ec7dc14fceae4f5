' Helpers for the export dialog. It reads and writes registry values under a per-version key, and
' turns the current language setting into names, codes, fonts, translated text and right-to-left
' layout. It also scales sizes and images to the screen DPI, wraps DES encryption with a fixed key
' and IV, themes forms, draws campaign menu items, and saves images as JPEG, PNG or GIF. The
' language-dependent helpers read CurrentLanguage on every call, so it must be set before they are
' used. Values cached by the module (DPI, the translation table) stay until the process ends or
' ReleaseResourceData clears the table.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Text
Imports Microsoft.Win32
Imports nQuant

Friend Module AppHelpers

    ''' <summary>
    ''' Only stored and returned by IsInitialized; nothing else in this module reads it.
    ''' </summary>
    Private _isInitialized As Boolean = False
    ''' <summary>
    ''' Built once when the module initializes, from three resource strings placed between the
    ''' company name, title and major version. Settings are therefore kept per major version: a new
    ''' major version reads and writes a different key and does not see older values. All three
    ''' registry helpers use this path.
    ''' </summary>
    Private registryKeyPath As String = ResourceStrings.GetString2(21012) & My.Application.Info.CompanyName & ResourceStrings.GetString2(21022) & My.Application.Info.Title & ResourceStrings.GetString2(21016) & CStr(My.Application.Info.Version.Major)
    ''' <summary>
    ''' Holds the enum's default member until set. Each language helper reads it on every call, so a
    ''' change affects later calls only; fonts and renderers created earlier keep their old
    ''' settings.
    ''' </summary>
    Private _currentLanguage As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum

    Friend Const ProductName As String = "eQuameRia"

    ''' <summary>
    ''' Cached translation table. It stays Nothing until the first FormatLocalizedText call, and
    ''' ReleaseResourceData sets it back to Nothing, which makes the next lookup reload it from the
    ''' embedded resource.
    ''' </summary>
    Private resourceData As DataSet = Nothing

    ''' <summary>
    ''' The DPI helpers below use a literal 96 rather than this constant, so a change here must be
    ''' made there too.
    ''' </summary>
    Friend Const DefaultDpi As Integer = 96

    ''' <summary>
    ''' A value of 0 means not measured yet. The first read of ScreenDpiX or ScreenDpiY fills both
    ''' fields, so the other property's first read is cached as well.
    ''' </summary>
    Private dpiX As Integer = 0
    Private dpiY As Integer = 0
    ''' <summary>
    ''' Fixed IV shared by all three DES helpers. DES works on 8-byte blocks, so this array must
    ''' stay exactly 8 bytes long.
    ''' </summary>
    Private cryptoVector As Byte() = New Byte() {18, 52, 86, 120, 144, 171, 205, 239}
    ''' <summary>
    ''' Only the first 8 characters are used, UTF-8 encoded, as the DES key. They must encode to
    ''' exactly 8 bytes. A shorter string makes Substring throw, and the crypto helpers' catch
    ''' blocks then return "" or Nothing.
    ''' </summary>
    Private cryptoKey As String = ResourceStrings.GetString2(21018)

    Friend Property IsInitialized As Boolean
        Get
            Return _isInitialized
        End Get
        Set(value As Boolean)
            _isInitialized = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the per-user key read-only and returns the value named e, or o when the key or value
    ''' is missing or any exception occurs. DoNotExpandEnvironmentNames returns expandable strings
    ''' with their %NAME% references left as they are. The Finally block closes the key on every
    ''' path.
    ''' </summary>
    Friend Function ReadRegistrySetting(e As String, Optional o As Object = Nothing) As Object
        Dim result As Object = o
        Dim key As RegistryKey = Nothing
        Try
            key = Registry.CurrentUser.OpenSubKey(registryKeyPath)
            ' GetValue itself returns o when the value name does not exist, so the default covers
            ' a missing value as well as a missing key.
            If key IsNot Nothing Then result = key.GetValue(e, o, RegistryValueOptions.DoNotExpandEnvironmentNames)
        Catch ex As Exception
        Finally
            If key IsNot Nothing Then
                key.Close()
                key = Nothing
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Works like ReadRegistrySetting, but with machine=True it reads the same path under
    ''' LocalMachine. There is no fallback between hives: if the machine key is missing, o is
    ''' returned even when a per-user value exists.
    ''' </summary>
    Friend Function ReadMachineOrUserSetting(e As String, Optional o As Object = Nothing, Optional machine As Boolean = False) As Object
        Dim result As Object = o
        Dim key As RegistryKey = Nothing
        Try
            If machine Then
                key = Registry.LocalMachine.OpenSubKey(registryKeyPath)
            Else
                key = Registry.CurrentUser.OpenSubKey(registryKeyPath)
            End If

            If key IsNot Nothing Then result = key.GetValue(e, o, RegistryValueOptions.DoNotExpandEnvironmentNames)
        Catch ex As Exception
        Finally
            If key IsNot Nothing Then
                key.Close()
                key = Nothing
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' CreateSubKey opens the key for writing, or creates it first. All errors are swallowed, so a
    ''' failed write gives no sign. If o is Nothing, o.GetType throws inside the Try and nothing is
    ''' written.
    ''' </summary>
    Friend Sub WriteRegistrySetting(e As String, o As Object)
        Dim key As RegistryKey = Nothing
        Try
            key = Registry.CurrentUser.CreateSubKey(registryKeyPath)
            ' Values whose runtime type name matches this resource string are forced to DWORD. All
            ' other values use the kind SetValue infers: Int32 as DWord, String as String, Byte()
            ' as Binary, and other types as their ToString text.
            If o.GetType.ToString = ResourceStrings.GetString2(21025) Then
                key.SetValue(e, o, RegistryValueKind.DWord)
            Else
                key.SetValue(e, o)
            End If
        Catch ex As Exception
        Finally
            If key IsNot Nothing Then
                key.Close()
                key = Nothing
            End If
        End Try
    End Sub

    Friend Property CurrentLanguage As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum
        Get
            Return _currentLanguage
        End Get
        Set(value As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum)
            _currentLanguage = value
        End Set
    End Property

    ''' <summary>
    ''' Joins a resource prefix, ProtectedSecret, the name for CurrentLanguage, a resource separator
    ''' and e. A non-empty e first gets a resource suffix; an empty e adds nothing after the
    ''' separator. An unmapped language gives "" from GetLanguageName, so that segment is simply
    ''' left out.
    ''' </summary>
    Friend Function BuildLanguageUrl(e As String) As String
        Dim result As String
        If (e.Length <> 0) Then
            e = e & ResourceStrings.GetString2(21462)
        End If
        result = String.Concat(New String() {ResourceStrings.GetString2(21456), ProtectedSecret, GetLanguageName(CurrentLanguage), ResourceStrings.GetString2(21464), e})
        Return result
    End Function

    ''' <summary>
    ''' Decrypts the embedded byte array through DecryptToString on every read; nothing is cached,
    ''' so each use pays for a DES pass.
    ''' </summary>
    Friend ReadOnly Property ProtectedSecret As String
        Get
            ' Encrypted service key (24 bytes)
            Dim encryptedKey As Byte() = New Byte(23) {}
            Return DecryptToString(encryptedKey)
        End Get
    End Property

    ''' <summary>
    ''' Maps each listed language member to its resource string, used as the language segment of
    ''' BuildLanguageUrl. Unlike GetLanguageCode, it takes the language as a parameter.
    ''' </summary>
    Friend Function GetLanguageName(e As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum) As String
        Dim result As String
        Select Case e
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.English
                result = ResourceStrings.GetString2(21488)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Italian
                result = ResourceStrings.GetString2(21500)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.German
                result = ResourceStrings.GetString2(21496)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.French
                result = ResourceStrings.GetString2(21476)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Spanish
                result = ResourceStrings.GetString2(21472)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Portuguese
                result = ResourceStrings.GetString2(21484)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Dutch
                result = ResourceStrings.GetString2(21480)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Polish
                result = ResourceStrings.GetString2(21393)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Czech
                result = ResourceStrings.GetString2(21405)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Swedish
                result = ResourceStrings.GetString2(21401)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Danish
                result = ResourceStrings.GetString2(21381)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Norwegian
                result = ResourceStrings.GetString2(21377)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Finnish
                result = ResourceStrings.GetString2(21389)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Hungarian
                result = ResourceStrings.GetString2(21385)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Romanian
                result = ResourceStrings.GetString2(21429)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Greek
                result = ResourceStrings.GetString2(21425)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Turkish
                result = ResourceStrings.GetString2(21437)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Chinese
                result = ResourceStrings.GetString2(21433)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Japanese
                result = ResourceStrings.GetString2(21408)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Korean
                result = ResourceStrings.GetString2(21420)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Russian
                result = ResourceStrings.GetString2(21416)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Arabic
                result = ResourceStrings.GetString2(21332)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Hebrew
                result = ResourceStrings.GetString2(21328)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Ukrainian
                result = ResourceStrings.GetString2(21340)
            ' Any member not listed returns "" rather than a default language, so callers get no
            ' language segment instead of a wrong one.
            Case Else
                result = ""
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Reads CurrentLanguage directly. The result is used as a column name in the translation
    ''' table, so each code must match a column there. A missing column makes FormatLocalizedText
    ''' fall into its catch block and return untranslated text. Unlisted members fall back to a
    ''' resource string instead of "".
    ''' </summary>
    Public Function GetLanguageCode() As String
        Dim result As String
        Select Case CurrentLanguage
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.English
                result = ResourceStrings.GetString2(21336)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Italian
                result = ResourceStrings.GetString2(21315)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.German
                result = ResourceStrings.GetString2(21322)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.French
                result = ResourceStrings.GetString2(21373)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Spanish
                result = ResourceStrings.GetString2(21371)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Portuguese
                result = ResourceStrings.GetString2(21347)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Dutch
                result = ResourceStrings.GetString2(21269)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Polish
                result = ResourceStrings.GetString2(21278)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Czech
                result = ResourceStrings.GetString2(21251)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Swedish
                result = ResourceStrings.GetString2(21259)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Danish
                result = ResourceStrings.GetString2(21306)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Norwegian
                result = ResourceStrings.GetString2(21283)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Finnish
                result = ResourceStrings.GetString2(21288)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Hungarian
                result = ResourceStrings.GetString2(20688)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Romanian
                result = ResourceStrings.GetString2(20699)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Greek
                result = ResourceStrings.GetString2(20680)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Turkish
                result = ResourceStrings.GetString2(20726)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Chinese
                result = ResourceStrings.GetString2(20707)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Japanese
                result = ResourceStrings.GetString2(20629)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Korean
                result = ResourceStrings.GetString2(20639)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Russian
                result = ResourceStrings.GetString2(20609)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Arabic
                result = ResourceStrings.GetString2(20619)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Hebrew
                result = ResourceStrings.GetString2(20664)
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Ukrainian
                result = ResourceStrings.GetString2(20653)
            Case Else
                result = ResourceStrings.GetString2(20564)
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Returns a new Font of e points in style o; the caller owns it and must dispose it. GDI+
    ''' substitutes another family when the requested one is not installed, so comparing result.Name
    ''' with the requested name detects a missing font. Chinese, Japanese, Korean, Arabic and Hebrew
    ''' try one font and then the system message-box font. Other languages try a different font
    ''' first, then that same font, then the message-box font. Each rejected Font is disposed before
    ''' the next attempt.
    ''' </summary>
    Friend Function CreateUiFont(e As Single, Optional o As FontStyle = FontStyle.Regular) As Font
        Dim result As Font = Nothing
        Dim defaultName As String = System.Drawing.SystemFonts.MessageBoxFont.Name
        Dim fontName As String
        Select Case CurrentLanguage
            Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Chinese, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Japanese, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Korean, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Arabic, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Hebrew
                fontName = ResourceStrings.GetString2(20572)
                result = New Font(fontName, e, o)
                If result.Name <> fontName Then
                    result.Dispose()
                    result = New Font(defaultName, e, o)
                End If
            Case Else
                fontName = ResourceStrings.GetString2(20559)
                result = New Font(fontName, e, o)
                If result.Name <> fontName Then
                    result.Dispose()
                    fontName = ResourceStrings.GetString2(20572)
                    result = New Font(fontName, e, o)
                    If result.Name <> fontName Then
                        result.Dispose()
                        result = New Font(defaultName, e, o)
                    End If
                End If
        End Select
        Return result
    End Function

    ''' <summary>
    ''' True only for Arabic and Hebrew. QuameRiaRenderer uses it to shift text bounds and to add
    ''' DirectionRightToLeft when drawing.
    ''' </summary>
    Friend ReadOnly Property IsRightToLeft As Boolean
        Get
            Dim result As Boolean
            Select Case CurrentLanguage
                Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Arabic, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Hebrew
                    result = True
                Case Else
                    result = False
            End Select
            Return result
        End Get
    End Property

    ''' <summary>
    ''' e is both the lookup key and the fallback text. Placeholders are a resource prefix plus a
    ''' 1-based index: o(0) replaces prefix&amp;"1", o(1) replaces prefix&amp;"2", and so on. The
    ''' arguments are substituted into e first, so the fallback already contains them. If a
    ''' translation is found for the current language code, it replaces the result and gets the same
    ''' substitution.
    ''' </summary>
    Friend Function FormatLocalizedText(e As String, ParamArray o As String()) As String
        Dim result As String = e
        For index As Integer = 0 To (o.Length - 1)
            Dim value As String = o(index)
            Dim token As String = ResourceStrings.GetString2(20598) & CStr(index + 1)
            result = result.Replace(token, value)
        Next
        Try
            ' Loaded only once per cache lifetime. LoadDataSetFromXml ignores the DataSet passed
            ' to it, so the one created here is just replaced by the deserialized one.
            If resourceData Is Nothing Then
                resourceData = New DataSet
                resourceData = LoadDataSetFromXml(resourceData, My.Resources.TextAsset)
            End If
            Dim languageCode As String = GetLanguageCode()
            ' The lookup uses the original e, not the substituted text. The resource string that
            ' closes the filter expression is the same one EscapeQuotes replaces in e, so an
            ' occurrence of it inside e cannot end the filter literal early. Only the first table
            ' is searched.
            Dim rows As DataRow() = resourceData.Tables.Item(0).Select((ResourceStrings.GetString2(20592) & EscapeQuotes(e)) & ResourceStrings.GetString2(20583))
            ' The translation is used only if a row matched and its cell is neither DBNull nor
            ' empty; otherwise the substituted e is kept. AndAlso stops before Item is read when
            ' IsNull is true. Only the first matching row counts.
            If ((rows.Length > 0) AndAlso Not rows(0).IsNull(languageCode)) AndAlso (rows(0).Item(languageCode) <> "") Then
                result = CStr(rows(0).Item(languageCode))
                For i As Integer = 0 To (o.Length - 1)
                    Dim value As String = o(i)
                    Dim token As String = ResourceStrings.GetString2(20598) & CStr(i + 1)
                    result = result.Replace(token, value)
                Next
            End If
        Catch ex As Exception
            ' Any failure, such as bad XML, a missing language column or an invalid filter,
            ' discards the cache so the next call reloads it. The method then returns e with its
            ' arguments substituted.
            ReleaseResourceData()
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The incoming e is overwritten at once and never filled, so callers must use the return
    ''' value. The XML string o is deserialized as a whole DataSet through XmlSerializer, and parse
    ''' errors propagate to the caller.
    ''' </summary>
    Friend Function LoadDataSetFromXml(e As DataSet, o As String) As DataSet
        e = New DataSet
        Using reader As New StringReader(o)
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(DataSet))
            e = CType(serializer.Deserialize(reader), DataSet)
        End Using
        Return e
    End Function

    ''' <summary>
    ''' Len returns 0 for Nothing as well as "", so both give "" instead of throwing.
    ''' </summary>
    Friend Function EscapeQuotes(e As String) As String
        Dim result As String = ""
        If (Len(e) <> 0) Then
            result = e.Replace(ResourceStrings.GetString2(20583), ResourceStrings.GetString2(20577))
        Else
            result = ""
        End If
        Return result
    End Function

    ''' <summary>
    ''' Clears, disposes and drops the translation cache, then forces a full garbage collection.
    ''' Errors are swallowed. After this call, the next FormatLocalizedText reloads the table from
    ''' the resource.
    ''' </summary>
    Friend Sub ReleaseResourceData()
        Try
            If resourceData IsNot Nothing Then
                resourceData.Clear()
                resourceData.Dispose()
                resourceData = Nothing
            End If
            GC.Collect()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' VB's / operator divides in floating point, so small values are not truncated. At 144 DPI, 10
    ''' becomes 10/96*144 = 15.0. At 96 DPI the input comes back unchanged.
    ''' </summary>
    Friend Function ScaleXToDpi(e As Integer) As Single
        Dim result As Single = CSng((e / 96) * ScreenDpiX)
        Return result
    End Function

    ''' <summary>
    ''' Same as ScaleXToDpi but uses the vertical DPI; at 120 DPI, 32 becomes 40.
    ''' </summary>
    Friend Function ScaleYToDpi(e As Integer) As Single
        Dim result As Single = CSng((e / 96) * ScreenDpiY)
        Return result
    End Function

    ''' <summary>
    ''' Reads DpiX and DpiY from a Graphics created over a throwaway 10x10 bitmap, the first time it
    ''' is needed. Both values stay cached for the life of the process, so later DPI changes are not
    ''' picked up.
    ''' </summary>
    Friend ReadOnly Property ScreenDpiY As Integer
        Get
            If (dpiY = 0) Then
                Using bmp As New Bitmap(10, 10)
                    Using graphic As Graphics = Graphics.FromImage(bmp)
                        dpiY = CInt(graphic.DpiY)
                        dpiX = CInt(graphic.DpiX)
                    End Using
                End Using
            End If
            Return dpiY
        End Get
    End Property

    ''' <summary>
    ''' Same measurement as ScreenDpiY; whichever property is read first fills both cached fields.
    ''' </summary>
    Friend ReadOnly Property ScreenDpiX As Integer
        Get
            If (dpiX = 0) Then
                Using bmp As New Bitmap(10, 10)
                    Using graphic As Graphics = Graphics.FromImage(bmp)
                        dpiY = CInt(graphic.DpiY)
                        dpiX = CInt(graphic.DpiX)
                    End Using
                End Using
            End If
            Return dpiX
        End Get
    End Property

    ''' <summary>
    ''' RotateFlip changes e in place before any scaling, so the caller's image is rotated even at
    ''' 96 DPI, where e itself is returned. At any other DPI the image is redrawn onto a new
    ''' transparent bitmap of the scaled size, and the original is disposed. The caller's old
    ''' reference must not be used after that. Example at 120 DPI: a 32x32 image comes back as
    ''' 40x40.
    ''' </summary>
    Friend Function ScaleImageToDpi(e As Image, Optional o As RotateFlipType = RotateFlipType.RotateNoneFlipNone) As Image
        If e Is Nothing Then
            Return Nothing
        End If
        e.RotateFlip(o)
        ' Scaling runs when either axis differs from 96, and each axis is scaled by its own DPI.
        If ((ScreenDpiY <> 96) OrElse (ScreenDpiX <> 96)) Then
            Dim targetSize As New Size(CInt(ScaleXToDpi(e.Width)), CInt(ScaleYToDpi(e.Height)))
            Dim scaled As New Bitmap(targetSize.Width, targetSize.Height)
            Using graphic As Graphics = Graphics.FromImage(scaled)
                graphic.CompositingQuality = CompositingQuality.HighQuality
                graphic.InterpolationMode = InterpolationMode.Default
                graphic.Clear(Color.Transparent)
                graphic.DrawImage(e, New Rectangle(0, 0, targetSize.Width, targetSize.Height), New Rectangle(0, 0, e.Width, e.Height), GraphicsUnit.Pixel)
            End Using
            e.Dispose()
            e = Nothing
            e = scaled
        End If
        Return e
    End Function

    ''' <summary>
    ''' When the resource prefix is found after the start of e, everything up to and including it is
    ''' cut off and the rest is decoded. Convert.FromBase64String throws on invalid text, and this
    ''' method does not catch it.
    ''' </summary>
    Friend Function ImageFromBase64(e As String) As Image
        Dim img As Image = Nothing
        Dim prefix As String = ResourceStrings.GetString2(20578)
        Dim pos As Integer = e.IndexOf(prefix, StringComparison.InvariantCultureIgnoreCase)
        If pos > 0 Then
            e = e.Substring(pos + prefix.Length)
        End If
        Dim bytes As Byte() = Convert.FromBase64String(e)
        ' The MemoryStream is left open on purpose: an image from Image.FromStream needs its
        ' stream for as long as the image exists.
        Dim ms As New MemoryStream(bytes)
        img = Image.FromStream(ms)
        bytes = Nothing
        Return img

    End Function

    ''' <summary>
    ''' The trimmed, lower-cased text is compared with a resource keyword that maps to
    ''' Color.Transparent. Anything else goes to ColorTranslator.FromHtml, which accepts #RRGGBB,
    ''' #RGB and known colour names and throws on anything it cannot parse.
    ''' </summary>
    Friend Function ParseColor(e As String) As Color
        Dim result As Color
        If e.ToLower.Trim = ResourceStrings.GetString2(20586) Then
            result = Color.Transparent
        Else
            result = ColorTranslator.FromHtml(e)
        End If
        Return result
    End Function

    ' MAIN UI COLORS
    Friend ReadOnly Property ButtonBackColor As Color
        Get
            ' Every colour property below builds a fresh opaque Color on each read. This one is
            ' the Button background set by ApplyControlTheme.
            Return Color.FromArgb(255, 153, 153, 153)
        End Get
    End Property

    Friend ReadOnly Property PanelBackColor As Color
        Get
            ' Background for forms, check boxes and track bars in the theming code.
            Return Color.FromArgb(255, 204, 204, 204)
        End Get
    End Property

    Friend ReadOnly Property LightBackColor As Color
        Get
            ' Background for controls that ApplyControlTheme picks out by name pattern.
            Return Color.FromArgb(255, 230, 230, 230)
        End Get
    End Property

    Friend ReadOnly Property MutedTextColor As Color
        Get
            Return Color.FromArgb(255, 102, 102, 102)
        End Get
    End Property

    Friend ReadOnly Property SuccessColor As Color
        Get
            Return Color.FromArgb(255, 0, 153, 0)
        End Get
    End Property

    Friend ReadOnly Property WhiteColor As Color
        Get
            Return Color.White
        End Get
    End Property

    Friend ReadOnly Property TextColor As Color
        Get
            ' Foreground colour that ApplyControlTheme gives to forms, labels and input controls.
            Return Color.Black
        End Get
    End Property

    Friend ReadOnly Property InputBackColor As Color
        Get
            ' Background for ComboBox and NumericUpDown controls.
            Return Color.White
        End Get
    End Property

    Friend ReadOnly Property DarkGreyColor As Color
        Get
            Return Color.FromArgb(255, 51, 51, 51)
        End Get
    End Property

    Friend ReadOnly Property MidGreyColor As Color
        Get
            Return Color.FromArgb(255, 131, 131, 131)
        End Get
    End Property

    Friend ReadOnly Property PressedColor As Color
        Get
            Return Color.FromArgb(255, 116, 116, 116)
        End Get
    End Property

    Friend ReadOnly Property SeparatorColor As Color
        Get
            Return Color.FromArgb(255, 83, 83, 83)
        End Get
    End Property

    Friend Function GetPerceivedBrightness(e As Color) As Integer
        ' Weighted perceived brightness: the weights 0.241, 0.691 and 0.068 add up to 1, so the
        ' result runs from 0 to 255. Each weighted square is rounded before summing. Example for
        ' white: 15671 + 44932 + 4422 = 65025, and the square root is 255. Pure red gives the
        ' square root of 15671, which rounds to 125.
        Return CInt(Math.Sqrt(CInt(Math.Pow(e.R, 2) * 0.241) + CInt(Math.Pow(e.G, 2) * 0.691) + CInt(Math.Pow(e.B, 2) * 0.068)))
    End Function

    Friend ReadOnly Property ShadeColor As Color
        Get
            Return Color.FromArgb(255, 80, 80, 80)
        End Get
    End Property

    Friend ReadOnly Property AccentColor As Color
        Get
            ' The three-argument FromArgb overload sets alpha to 255, so this is opaque like the
            ' others.
            Return Color.FromArgb(244, 114, 0)
        End Get
    End Property

    Friend ReadOnly Property HeaderColor As Color
        Get
            Return Color.FromArgb(255, 66, 87, 106)
        End Get
    End Property

    Friend ReadOnly Property DisabledColor As Color
        Get
            Return Color.FromArgb(255, 84, 84, 84)
        End Get
    End Property

    Friend ReadOnly Property BorderDarkColor As Color
        Get
            Return Color.FromArgb(255, 63, 63, 63)
        End Get
    End Property

    Friend ReadOnly Property ActiveGreenColor As Color
        Get
            Return Color.FromArgb(255, 74, 121, 77)
        End Get
    End Property

    Friend ReadOnly Property HighlightGreenColor As Color
        Get
            Return Color.FromArgb(255, 88, 171, 109)
        End Get
    End Property

    ''' <summary>
    ''' Builds a string of e characters, each picked at random from the resource alphabet; e of 0 or
    ''' less gives "". e is passed ByRef but never changed. A new Random is seeded on each call.
    ''' </summary>
    Friend Function GenerateRandomString(ByRef e As Integer) As String
        Dim rnd As New Random()
        Dim chars As Char() = ResourceStrings.GetString2(20510).ToCharArray()
        Dim result As String = ""
        For i As Integer = 0 To e - 1
            result &= CStr(chars(rnd.Next(chars.Length)))
        Next
        Return result
    End Function

    ''' <summary>
    ''' Decrypts with DES using the provider's defaults, CBC mode and PKCS7 padding, the first 8 key
    ''' characters and cryptoVector. This is the inverse of EncryptString. FlushFinalBlock must run
    ''' before ms.ToArray, because it processes the last block and strips the padding. Without it,
    ''' the output would be missing its final block. Any failure, such as a length that is not a
    ''' multiple of 8, bad padding or Nothing input, returns "".
    ''' </summary>
    Friend Function DecryptToString(e As Byte()) As String
        Dim result As String
        Try
            Dim key As Byte() = Encoding.UTF8.GetBytes(cryptoKey.Substring(0, 8))
            Dim des As New DESCryptoServiceProvider()
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(key, cryptoVector), CryptoStreamMode.Write)
            cs.Write(e, 0, e.Length)
            cs.FlushFinalBlock()
            Dim textEncoding As Encoding = Encoding.UTF8
            result = textEncoding.GetString(ms.ToArray())
        Catch ex As Exception
            result = ""
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same decryption as DecryptToString, but returns the raw plaintext bytes, or Nothing on any
    ''' failure.
    ''' </summary>
    Friend Function DecryptBytes(e As Byte()) As Byte()
        Dim result As Byte()
        Try
            Dim key As Byte() = Encoding.UTF8.GetBytes(cryptoKey.Substring(0, 8))
            Dim des As New DESCryptoServiceProvider()
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(key, cryptoVector), CryptoStreamMode.Write)
            cs.Write(e, 0, e.Length)
            cs.FlushFinalBlock()
            result = ms.ToArray()
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Encrypts the UTF-8 bytes of e with the same key and IV. PKCS7 always adds padding, so the
    ''' output is the next multiple of 8 above the input length: 5 bytes give 8, and 8 bytes give
    ''' 16. Nothing input or any other error returns Nothing.
    ''' </summary>
    Friend Function EncryptString(e As String) As Byte()
        Dim result As Byte()
        Try
            Dim key As Byte() = Encoding.UTF8.GetBytes(cryptoKey.Substring(0, 8))
            Dim des As New DESCryptoServiceProvider()
            Dim input As Byte() = Encoding.UTF8.GetBytes(e)
            Dim ms As New MemoryStream()
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(key, cryptoVector), CryptoStreamMode.Write)
            cs.Write(input, 0, input.Length)
            cs.FlushFinalBlock()
            result = ms.ToArray()
        Catch ex As Exception
            result = Nothing
        End Try
        Return result
    End Function

    ''' <summary>
    ''' True only if every character is a digit 0-9 (codes 48 to 57). Signs, decimal points, spaces
    ''' and non-ASCII digits all give False, while an empty string gives True because the loop never
    ''' runs. Inside this module, this function is used instead of VB's own IsNumeric.
    ''' </summary>
    Friend Function IsNumeric(e As String) As Boolean
        For i As Integer = 0 To e.Length - 1
            Dim code As Integer = Asc(e.Substring(i, 1))
            If code < 48 OrElse code > 57 Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Hashes the machine name with MD5 and formats each of the 16 bytes with a resource format
    ''' string. The same machine name always gives the same string. Encoding.ASCII turns non-ASCII
    ''' characters in the name into '?' before hashing.
    ''' </summary>
    Friend Function ComputeCompanyHash() As String
        Dim result As String = ""
        Using hasher As MD5 = MD5.Create()
            Dim machineName As String = My.Computer.Name
            Dim data As Byte() = Encoding.ASCII.GetBytes(machineName)
            data = hasher.ComputeHash(data)
            For Each b As Byte In data
                result &= b.ToString(ResourceStrings.GetString2(20958))
            Next
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Draws text and background for menu items whose Tag is a QuameRiaCampaign. Text of other
    ''' items falls back to the base system rendering.
    ''' </summary>
    Class QuameRiaRenderer
        Inherits ToolStripSystemRenderer

        ''' <summary>
        ''' These colours are fixed in the constructor, and every brush and pen is created from them
        ''' when it is drawn.
        ''' </summary>
        Private accentTextColor As Color
        Private dateTextColor As Color
        Private fillColor As Color
        Private selectedColor As Color
        Private borderColor As Color
        ''' <summary>
        ''' Created once per renderer with CreateUiFont, so it follows the language that was current
        ''' when the renderer was built.
        ''' </summary>
        Private dateFont As Font

        Public Sub New()
            MyBase.New()
            accentTextColor = Color.FromArgb(0, 136, 204)
            dateTextColor = Color.FromArgb(153, 153, 153)
            fillColor = Color.FromArgb(243, 243, 243)
            selectedColor = Color.FromArgb(234, 234, 234)
            borderColor = Color.FromArgb(221, 221, 221)
            dateFont = CreateUiFont(10, FontStyle.Regular)
        End Sub

        ''' <summary>
        ''' Items whose Tag is a campaign are drawn here; all other items go to the base renderer.
        ''' An auto-responder campaign gets a single name line, centred vertically. Any other
        ''' campaign is split in two: the name sits at the bottom of the upper half and the date at
        ''' the top of the lower half, so they meet at the middle. Example with a height of 40: the
        ''' name goes in rows 0 to 20 and the date in rows 20 to 40.
        ''' </summary>
        Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
            Dim bounds As Rectangle
            Dim nameBounds As Rectangle
            Dim dateBounds As Rectangle
            Try
                ' TryCast returns Nothing for a missing tag or a tag of another type, which sends
                ' the item to the base renderer.
                Dim campaign As quameria_ext.frmExportQuameRia.QuameRiaCampaign = TryCast(e.Item.Tag, quameria_ext.frmExportQuameRia.QuameRiaCampaign)
                Dim campaign2 As quameria_ext.frmExportQuameRia.QuameRiaCampaign = campaign
                If campaign2 IsNot Nothing Then
                    If IsRightToLeft Then
                        ' In right-to-left layout the text area starts at x=0 and is narrowed by 5
                        ' DPI-scaled pixels. In left-to-right layout it starts at x=5 with the
                        ' full item size.
                        bounds = New Rectangle(New Point(0, 0), New Size(CInt((e.Item.Size.Width - ScaleXToDpi(5))), e.Item.Size.Height))
                    Else
                        bounds = New Rectangle(New Point(5, 0), e.Item.Size)
                    End If
                    e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
                    e.Graphics.TextContrast = 12
                    If campaign.IsAutoResponder Then
                        Dim brush As New SolidBrush(accentTextColor)
                        Try
                            Dim format As New StringFormat
                            Try
                                format.Alignment = StringAlignment.Near
                                format.LineAlignment = StringAlignment.Center
                                format.FormatFlags = StringFormatFlags.NoWrap
                                If IsRightToLeft Then
                                    format.FormatFlags = format.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                                End If
                                e.Graphics.DrawString(campaign.name, e.Item.Font, brush, bounds, format)
                                ' The Return runs both Finally blocks first, so format and brush
                                ' are disposed and the two-line layout below is skipped.
                                Return
                            Finally
                                If format IsNot Nothing Then
                                    format.Dispose()
                                End If
                            End Try
                        Finally
                            If brush IsNot Nothing Then
                                brush.Dispose()
                            End If
                        End Try
                    End If
                    ' CInt rounds half to even, so a 41-pixel item gets 20.5, which becomes 20 for
                    ' both halves.
                    nameBounds = New Rectangle(bounds.Left, bounds.Top, bounds.Width, CInt((bounds.Height / 2)))
                    dateBounds = New Rectangle(bounds.Left, CInt((bounds.Height / 2)), bounds.Width, CInt((bounds.Height / 2)))
                Else
                    MyBase.OnRenderItemText(e)
                    Return
                End If
                Dim nameBrush As New SolidBrush(accentTextColor)
                Try
                    Dim nameFormat As New StringFormat
                    Try
                        nameFormat.Alignment = StringAlignment.Near
                        nameFormat.LineAlignment = StringAlignment.Far
                        nameFormat.FormatFlags = StringFormatFlags.NoWrap
                        If IsRightToLeft Then
                            nameFormat.FormatFlags = nameFormat.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                        End If
                        e.Graphics.DrawString(campaign.name, e.Item.Font, nameBrush, nameBounds, nameFormat)
                    Finally
                        If nameFormat IsNot Nothing Then
                            nameFormat.Dispose()
                        End If
                    End Try
                Finally
                    If nameBrush IsNot Nothing Then
                        nameBrush.Dispose()
                    End If
                End Try
                Dim dateBrush As New SolidBrush(dateTextColor)
                Try
                    Dim dateFormat As New StringFormat
                    Try
                        dateFormat.Alignment = StringAlignment.Near
                        dateFormat.LineAlignment = StringAlignment.Near
                        dateFormat.FormatFlags = StringFormatFlags.NoWrap
                        If IsRightToLeft Then
                            dateFormat.FormatFlags = dateFormat.FormatFlags Or StringFormatFlags.DirectionRightToLeft
                        End If
                        e.Graphics.DrawString(campaign.TextDate, dateFont, dateBrush, dateBounds, dateFormat)
                    Finally
                        If dateFormat IsNot Nothing Then
                            dateFormat.Dispose()
                        End If
                    End Try
                Finally
                    If dateBrush IsNot Nothing Then
                        dateBrush.Dispose()
                    End If
                End Try
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Only campaign items get a background from this override; the base renderer is not called
        ''' for other items. A selected item wins over FillBackground, which wins over plain white.
        ''' A border-coloured rectangle is then drawn around the full item area.
        ''' </summary>
        Protected Overrides Sub OnRenderMenuItemBackground(e As ToolStripItemRenderEventArgs)
            Try
                Dim campaign As quameria_ext.frmExportQuameRia.QuameRiaCampaign = TryCast(e.Item.Tag, quameria_ext.frmExportQuameRia.QuameRiaCampaign)
                Dim campaign2 As quameria_ext.frmExportQuameRia.QuameRiaCampaign = campaign
                If (campaign2 IsNot Nothing) Then
                    Dim itemBounds As New Rectangle(Point.Empty, e.Item.Size)
                    Dim backColor As New Color
                    If e.Item.Selected Then
                        backColor = selectedColor
                    ElseIf campaign.FillBackground Then
                        backColor = fillColor
                    Else
                        backColor = Color.White
                    End If
                    Dim brush As New SolidBrush(backColor)
                    Try
                        e.Graphics.FillRectangle(brush, itemBounds)
                    Finally
                        If brush IsNot Nothing Then
                            brush.Dispose()
                        End If
                    End Try
                    Dim pen As New Pen(borderColor)
                    Try
                        pen.Alignment = PenAlignment.Inset
                        e.Graphics.DrawRectangle(pen, itemBounds)
                    Finally
                        If pen IsNot Nothing Then
                            pen.Dispose()
                        End If
                    End Try
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Handles this renderer's own RenderToolStripBorder event; e is the sender. It draws a
        ''' border-coloured rectangle over AffectedBounds, and any drawing error is swallowed.
        ''' </summary>
        Private Sub RenderBorder(e As Object, o As ToolStripRenderEventArgs) Handles Me.RenderToolStripBorder
            Try
                Using pen As New Pen(borderColor)
                    pen.Alignment = PenAlignment.Inset
                    o.Graphics.DrawRectangle(pen, o.AffectedBounds)
                End Using
            Catch ex As Exception
            End Try
        End Sub

    End Class

    ' FORM STYLING METHODS
    Friend Sub ApplyFormTheme(e As Form)
        ' The form's Font is set before the children are themed, so child controls without their
        ' own font pick it up. The form keeps the new Font object.
        With e
            .Font = CreateUiFont(9, FontStyle.Regular)
            ApplyControlTheme(e.Controls)
            e.BackColor = PanelBackColor
            e.ForeColor = TextColor
        End With
    End Sub

    ''' <summary>
    ''' Themes each control in e, checking in order: ExportLabel, the name patterns, then control
    ''' types. The first match wins, so a control whose name matches a pattern gets that styling
    ''' rather than its type's. Recursion happens only through the Panel and TableLayoutPanel
    ''' branches, so children of other containers are not themed.
    ''' </summary>
    Private Sub ApplyControlTheme(e As Control.ControlCollection)
        For Each control As Control In e
            If TypeOf (control) Is msplugin.ExportLabel Then
                With control
                    .Enabled = Not .Enabled
                End With
                control.Enabled = Not control.Enabled
            Else
                ' Like uses VB pattern matching, where * ? # and [ ] are wildcards, so these
                ' resource strings act as patterns rather than exact names.
                If control.Name Like ResourceStrings.GetString2(20955) Then
                    control.BackColor = LightBackColor
                    control.ForeColor = TextColor
                ElseIf control.Name = ResourceStrings.GetString2(20941) Then
                    control.BackColor = LightBackColor
                ElseIf control.Name Like ResourceStrings.GetString2(20981) Then
                    control.BackColor = Color.Transparent
                    control.ForeColor = Color.White
                ElseIf TypeOf (control) Is CheckBox Then
                    Dim box As CheckBox = CType(control, CheckBox)
                    With box
                        .BackColor = PanelBackColor
                        .ForeColor = TextColor
                        .FlatStyle = FlatStyle.Flat
                    End With
                ElseIf TypeOf (control) Is ComboBox Then
                    Dim combo As ComboBox = CType(control, ComboBox)
                    With combo
                        .BackColor = InputBackColor
                        .ForeColor = TextColor
                        .FlatStyle = FlatStyle.Popup
                    End With
                ElseIf TypeOf (control) Is Label Then
                    Dim lbl As Label = CType(control, Label)
                    With lbl
                        .BackColor = Color.Transparent
                        .ForeColor = TextColor
                    End With
                ElseIf TypeOf (control) Is NumericUpDown Then
                    Dim upDown As NumericUpDown = CType(control, NumericUpDown)
                    With upDown
                        .BackColor = InputBackColor
                        .ForeColor = TextColor
                        .BorderStyle = BorderStyle.None
                        AddHandler .GotFocus, New EventHandler(AddressOf SelectTextOnFocus)
                    End With
                ElseIf TypeOf (control) Is Button Then
                    Dim btn As Button = CType(control, Button)
                    With btn
                        .BackColor = ButtonBackColor
                        .ForeColor = Color.White
                        .FlatStyle = FlatStyle.Flat
                        .UseVisualStyleBackColor = False
                        .Cursor = Cursors.Hand
                    End With
                ElseIf TypeOf (control) Is Panel Then
                    Dim pnl As Panel = CType(control, Panel)
                    ApplyControlTheme(pnl.Controls)
                ElseIf TypeOf (control) Is TableLayoutPanel Then
                    Dim table As TableLayoutPanel = CType(control, TableLayoutPanel)
                    ApplyControlTheme(table.Controls)
                ElseIf TypeOf (control) Is TrackBar Then
                    Dim bar As TrackBar = CType(control, TrackBar)
                    With bar
                        .BackColor = PanelBackColor
                    End With
                Else
                    ' TextBox controls get only the select-all focus handler; their colours are
                    ' left alone.
                    If TypeOf (control) Is TextBox Then
                        Dim txt As TextBox = CType(control, TextBox)
                        With txt
                            AddHandler .GotFocus, New EventHandler(AddressOf SelectTextOnFocus)
                        End With
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects all the text of a TextBox or NumericUpDown when it gains focus. Other senders are
    ''' ignored, and errors are swallowed.
    ''' </summary>
    Friend Sub SelectTextOnFocus(e As Object, o As EventArgs)
        Try
            Dim box As TextBox = TryCast(e, TextBox)
            If box IsNot Nothing Then
                box.SelectAll()
            ElseIf TypeOf (e) Is NumericUpDown Then
                Dim upDown As NumericUpDown = CType(e, NumericUpDown)
                upDown.Select(0, upDown.Text.Length)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Quantized changes only how PNG files are saved; other formats ignore it.
    ''' </summary>
    Public Enum ImageSaveMode
        Standard = 0
        Quantized = 1
    End Enum

    ''' <summary>
    ''' Chooses the output format from extension: JPEG is saved with a Quality encoder parameter,
    ''' PNG is saved plainly or through the palette quantizer, and anything else is saved with its
    ''' format. A Nothing img returns without writing. Unknown extensions become JPEG because
    ''' GetImageFormat falls back to it.
    ''' </summary>
    Public Sub SaveImage(img As Image, path As String, extension As String, Optional quality As Long = 75, Optional method As ImageSaveMode = ImageSaveMode.Standard)
        If img Is Nothing Then Exit Sub

        Dim format As ImageFormat = GetImageFormat(extension)
        If format.Equals(ImageFormat.Jpeg) Then

            ' Use JPEG image codec
            Dim myImageCodecInfo As ImageCodecInfo
            myImageCodecInfo = GetCodecInfo(ImageFormat.Jpeg)

            ' Create an Encoder object based on the GUID   
            ' for the Quality parameter category.
            Dim myEncoder As System.Drawing.Imaging.Encoder
            myEncoder = System.Drawing.Imaging.Encoder.Quality

            ' Create an EncoderParameters object.   
            ' An EncoderParameters object has an array of EncoderParameter   
            ' objects. In this case, there is only one   
            ' EncoderParameter object in the array.   
            Dim myEncoderParameters As New EncoderParameters(1)

            ' Save the bitmap as a JPEG file with the given quality level.   
            Dim myEncoderParameter As New EncoderParameter(myEncoder, CType(quality, Long))
            ' The quality value passes straight to GDI+, whose JPEG encoder expects 0 to 100; the
            ' default of 75 is used when none is given.
            myEncoderParameters.Param(0) = myEncoderParameter
            img.Save(path, myImageCodecInfo, myEncoderParameters)

        ElseIf format.Equals(System.Drawing.Imaging.ImageFormat.Png) Then
            Select Case method
                Case ImageSaveMode.Standard
                    img.Save(path, format)
                Case ImageSaveMode.Quantized
                    SaveQuantizedPng(path, img)
            End Select
        Else
            img.Save(path, format)
        End If
    End Sub

    ''' <summary>
    ''' Searches the installed GDI+ encoders for the first whose FormatID equals the format's Guid,
    ''' and returns Nothing when none matches.
    ''' </summary>
    Private Function GetCodecInfo(format As ImageFormat) As ImageCodecInfo
        Dim myImageCodecInfo As ImageCodecInfo
        Dim j As Integer
        Dim myImageCodecInfos As ImageCodecInfo()
        myImageCodecInfos = ImageCodecInfo.GetImageEncoders()

        j = 0
        While (j < myImageCodecInfos.Length)
            myImageCodecInfo = myImageCodecInfos(j)
            If (myImageCodecInfo.FormatID = format.Guid) Then
                Return myImageCodecInfo
            End If
            j += 1
        End While
        Return Nothing

    End Function

    ''' <summary>
    ''' The nQuant WuQuantizer reduces the image to an 8-bit palette, and the result is saved as PNG
    ''' and disposed. The source image is left untouched. img must really be a Bitmap, since CType
    ''' throws for any other Image subtype.
    ''' </summary>
    Public Sub SaveQuantizedPng(path As String, img As Image)
        Dim nQuantizer As New WuQuantizer()
        Using quantized As Image = nQuantizer.QuantizeImage(CType(img, Bitmap))
            quantized.Save(path, System.Drawing.Imaging.ImageFormat.Png)
        End Using
    End Sub

    ''' <summary>
    ''' The extension is compared exactly, and case-sensitively, with two resource strings; every
    ''' other value, including an empty one, gives JPEG.
    ''' </summary>
    Friend Function GetImageFormat(e As String) As ImageFormat
        Select Case e
            Case ResourceStrings.GetString2(20989)
                Return ImageFormat.Png
            Case ResourceStrings.GetString2(20985)
                Return ImageFormat.Gif
            Case Else
                Return ImageFormat.Jpeg
        End Select
    End Function

    Friend Sub OpenUrl(e As String)
        ' Passes e straight to Process.Start; any failure propagates to the caller.
        Process.Start(e)
    End Sub

End Module
