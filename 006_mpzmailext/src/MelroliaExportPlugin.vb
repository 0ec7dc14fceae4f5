' Exposes the bulk-mail exporter to the host through its export plugin interface. The fixed
' properties report a name, a plugin id, two icon resources and a localized menu caption, and
' supply no logos, default files or block XML. ShowExportForm opens the export dialog modally and
' reports whether the user confirmed it. MenuText and ShowExportForm share one helper object, and
' each sets its Language from the caller before reading anything from it.
Imports msplugin.clsMsPlugin


Public Class MelroliaExportPlugin
    Implements msplugin.clsMsPlugin.IMelroliaExportPlugin
    ''' <summary>
    ''' One helper instance serves every call on this plugin, so the Language assigned by the most
    ''' recent MenuText or ShowExportForm call stays on it.
    ''' </summary>
    Private ReadOnly PluginHelpers As New PluginHelpers
    Public ReadOnly Property Name() As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.Name
        Get
            ' The host receives this fixed identifier, whatever the language.
            Return "bulkmail"
        End Get
    End Property

    Public ReadOnly Property PluginId() As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.PluginId
        Get
            Return IMelroliaExportPlugin.MelroliaPluginEnum.MPZMail
        End Get
    End Property

    Public Function Icon16(ByVal snDpi As Single) As System.Drawing.Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.Icon16
        ' Both icon getters return embedded project resources, so the images come from inside the
        ' assembly.
        Return My.Resources.pk
    End Function

    Public Function Icon32(ByVal snDpi As Single) As System.Drawing.Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.Icon32
        Return My.Resources.pl
    End Function

    Public Function MainLogo1(ByVal snDpi As Single) As System.Drawing.Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.MainLogo1
        ' Returning Nothing tells the host that this plugin supplies no logo image.
        Return Nothing
    End Function

    Public Function MainLogo2(ByVal snDpi As Single) As System.Drawing.Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.MainLogo2
        Return Nothing
    End Function

    Public Function MenuText(ByVal eLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum) As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.MenuText
        With PluginHelpers
            ' The shared helper takes the caller's locale before the lookup on the next line.
            .Language = eLang
            ' The localized text is looked up by its resource key, with the helper's target
            ' program name passed as a second argument.
            Return .LookupLocalizedText(L.Localization.L_EXPORT_TO_MPZMAIL_EXT_003, .TargetProgramName)
        End With
    End Function

    Public ReadOnly Property DefaultFileXml1() As Byte() Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.DefaultFileXml1
        Get
            ' Nothing here means no default file content, while the BlocksXML getters return an
            ' empty string instead of Nothing.
            Return Nothing
        End Get
    End Property


    Public ReadOnly Property DefaultFileXml2() As Byte() Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.DefaultFileXml2
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property BlocksXML1() As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.BlocksXML1
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property BlocksXML2() As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.BlocksXML2
        Get
            Return String.Empty
        End Get
    End Property

    Public Function ShowExportForm(ByVal Owner As System.Windows.Forms.Form, ByVal Host As msplugin.clsMsPlugin.IMelroliaExportPluginHost, ByVal eLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum, ByVal InitHtml As String, ByVal InitText As String, ByVal Title As String, ByVal Preheader As String, ByVal PhysicalBodyWidth As Integer, ByVal eProtocol As IMelroliaExportPlugin.MelroliaExportProtocol, ByVal snFormDpi As Single, ByVal snFotnScale As Single) As Boolean Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.ShowExportForm
        With PluginHelpers
            ' Language is assigned before IsCjkLocale is read, so the flag passed to the dialog
            ' reflects eLang.
            .Language = eLang
            ' The dialog receives only the initial HTML, the host, the CJK flag and the body
            ' width. The result is True only for DialogResult.OK, so Cancel or closing the window
            ' gives False.
            Using dlg As New frmExportMpzMail(InitHtml, Host, .IsCjkLocale, PhysicalBodyWidth)
                ' Modal call: this Function returns only after the user closes the dialog, and the
                ' Using block then disposes it.
                Return dlg.ShowDialog(Owner) = System.Windows.Forms.DialogResult.OK
            End Using
        End With
    End Function
End Class
