' Implements the host's export-plugin interface. It supplies icons, logos, a name, menu text,
' default XML bytes and block XML, and it opens a modal export dialog. MenuText and ShowExportForm
' both write the host's language into shared AppHelpers.CurrentLanguage before doing anything
' else, so later localized text follows the most recent call. Both block XML getters start from
' embedded UTF-8 resources. They switch to files in the application directory only when a shared
' marker file is also present there.
Imports System.Drawing
Public Class MelroliaExportPlugin
    Implements msplugin.clsMsPlugin.IMelroliaExportPlugin


    Public ReadOnly Property Icon16 As Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.Icon16
        Get
            Return My.Resources.ImageAsset03
        End Get
    End Property

    Public ReadOnly Property Icon32 As Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.Icon32
        Get
            Return My.Resources.ImageAsset04
        End Get
    End Property


    Public Function MenuText(eLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum) As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.MenuText
        ' The language is stored in shared state before the text is formatted, and it stays set
        ' for any code that runs afterwards.
        AppHelpers.CurrentLanguage = eLang
        ' One template is filled with a single argument, which is the same string that Name
        ' returns.
        Return AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(21210), New String() {ResourceStrings.GetString2(21194)})
    End Function

    Public Sub ShowExportForm(Owner As Form, Host As msplugin.clsMsPlugin.IMelroliaExportPluginHost, eLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum, InitHtml As String, PhysicalBodyWidth As Integer, eProtocol As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaExportProtocol) Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.ShowExportForm
        ' This is the only place that sets IsInitialized. It is never set back to False here, so
        ' an edition that is not listed leaves the earlier value unchanged.
        Select Case AppSettings.ProductEdition
            Case ResourceStrings.GetString2(21244), ResourceStrings.GetString2(21222), ResourceStrings.GetString2(21151), ResourceStrings.GetString2(21121), ResourceStrings.GetString2(21181), ResourceStrings.GetString2(21153)
                AppHelpers.IsInitialized = True
        End Select
        AppHelpers.CurrentLanguage = eLang
        ' The caller's HTML, width and protocol are passed to the dialog unchanged. Using disposes
        ' the dialog once the blocking ShowDialog call returns.
        Using form As New frmExportQuameRia(InitHtml, Host, AppHelpers.IsRightToLeft, PhysicalBodyWidth, eProtocol)
            form.ShowDialog(Owner)
        End Using
    End Sub


    Public ReadOnly Property BlocksXML1 As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.BlocksXML1
        Get
            Dim sDefaultXML As String = ""
            ' Every exception is swallowed. If decoding the resource fails, the result is empty
            ' text. If the custom read fails, the embedded text is kept, because the assignment
            ' never happens.
            Try
                sDefaultXML = System.Text.UTF8Encoding.UTF8.GetString(My.Resources.BinaryAsset01)
                'check if custom blocks xml file exists and if yes load blocks from custom file
                Dim sPath As String = My.Application.Info.DirectoryPath
                Dim sCustomEmailFile As String = My.Computer.FileSystem.CombinePath(sPath, ResourceStrings.GetString2(21086))
                ' An override needs two files: the marker file and the custom blocks file. When
                ' the marker file is missing, a blocks file in the same folder is ignored.
                If My.Computer.FileSystem.FileExists(sCustomEmailFile) Then
                    Dim sCustomBlocksXMLFile As String = My.Computer.FileSystem.CombinePath(sPath, ResourceStrings.GetString2(21056))
                    If My.Computer.FileSystem.FileExists(sCustomBlocksXMLFile) Then sDefaultXML = My.Computer.FileSystem.ReadAllText(sCustomBlocksXMLFile, Text.Encoding.UTF8)
                End If
            Catch
            End Try
            Return sDefaultXML
        End Get
    End Property

    Public ReadOnly Property BlocksXML2 As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.BlocksXML2
        Get
            Dim sDefaultXML As String = ""
            Try
                ' This works the same way as BlocksXML1 and checks the same marker file. It
                ' differs only in the embedded resource and the name of the custom file.
                sDefaultXML = System.Text.UTF8Encoding.UTF8.GetString(My.Resources.BinaryAsset02)
                'check if custom blocks xml file exists and if yes load blocks from custom file
                Dim sPath As String = My.Application.Info.DirectoryPath
                Dim sCustomEmailFile As String = My.Computer.FileSystem.CombinePath(sPath, ResourceStrings.GetString2(21086))
                If My.Computer.FileSystem.FileExists(sCustomEmailFile) Then
                    Dim sCustomBlocksXMLFile As String = My.Computer.FileSystem.CombinePath(sPath, ResourceStrings.GetString2(21118))
                    If My.Computer.FileSystem.FileExists(sCustomBlocksXMLFile) Then sDefaultXML = My.Computer.FileSystem.ReadAllText(sCustomBlocksXMLFile, Text.Encoding.UTF8)
                End If
            Catch
            End Try
            Return sDefaultXML
        End Get
    End Property


    ''' <summary>
    ''' This returns a fixed identifier, so the value is the same for every instance.
    ''' </summary>
    Public ReadOnly Property PluginId() As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.PluginId
        Get
            Return msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.QuameRia
        End Get
    End Property

    ''' <summary>
    ''' The raw resource bytes are returned without decoding or any file override, unlike the
    ''' BlocksXML properties.
    ''' </summary>
    Public ReadOnly Property DefaultFileXml1 As Byte() Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.DefaultFileXml1
        Get
            Return My.Resources.BinaryAsset03
        End Get
    End Property

    Public ReadOnly Property DefaultFileXml2 As Byte() Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.DefaultFileXml2
        Get
            Return My.Resources.BinaryAsset04
        End Get
    End Property


    Public ReadOnly Property MainLogo As Drawing.Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.MainLogo
        Get
            Return My.Resources.ImageAsset13
        End Get
    End Property

    Public ReadOnly Property MainLogo2 As Drawing.Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.MainLogo2
        Get
            Return My.Resources.ImageAsset14
        End Get
    End Property

    ''' <summary>
    ''' This string also appears as the argument in MenuText, so both values change together.
    ''' </summary>
    Public ReadOnly Property Name As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.Name
        Get
            Return ResourceStrings.GetString2(21194)
        End Get
    End Property
End Class
