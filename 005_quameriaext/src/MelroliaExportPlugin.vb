''' <summary>
''' Implements the host's export plugin contract: the host reads identity, menu text, icons, logos
''' and default block and file XML from it, then calls ShowExportForm to run a modal export dialog.
''' Several members write shared settings on ExportHelpers (locale, DPI, font scale, offline flag)
''' before use. Later helper calls therefore see whatever values the most recent member stored. The
''' dialog receives the initial HTML, text, title, preheader, host, body width and protocol, and
''' reports its result through Success.
''' </summary>
Public Class MelroliaExportPlugin
    Implements msplugin.clsMsPlugin.IMelroliaExportPlugin
    Public Function ShowExportForm(ByVal Owner As System.Windows.Forms.Form,
                                   ByVal Host As msplugin.clsMsPlugin.IMelroliaExportPluginHost,
                                   ByVal eLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum,
                                   ByVal InitHtml As String,
                                   ByVal InitText As String, ByVal Title As String, ByVal Preheader As String, ByVal PhysicalBodyWidth As Integer, ByVal eProtocol As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaExportProtocol,
                                   ByVal snFormDpi As Single,
                                   ByVal snFontScale As Single) As Boolean _
        Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.ShowExportForm
        Dim bSuccess As Boolean = False
        ' IsOfflineMode becomes True only when the helper's computed value matches one of the six
        ' table entries; on no match it keeps its previous value rather than being reset to False.
        Select Case ExportHelpers.ComputeAppHash()
            Case StringTable.wy(9844), StringTable.wy(9850), StringTable.wy(9749), StringTable.wy(9755), StringTable.wy(9783), StringTable.wy(9787)
                ExportHelpers.IsOfflineMode = True
        End Select
        ' These shared settings are stored before the dialog is built, so anything that reads them
        ' during construction or display sees this call's locale, DPI and font scale.
        ExportHelpers.ExportLocale = eLang
        ExportHelpers.ScreenDpi = snFormDpi
        ExportHelpers.FontScale = snFontScale

        Using dlg As New frmExportQuameRia(InitHtml, InitText, Title, Preheader, Host, ExportHelpers.IsRightToLeft, PhysicalBodyWidth, eProtocol)
            dlg.ShowDialog(Owner)
            ' Success is read after ShowDialog returns but before the Using block disposes the
            ' form.
            bSuccess = dlg.Success
        End Using

        Return bSuccess
    End Function
    Public ReadOnly Property BlocksXML1 As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.BlocksXML1
        Get
            ' BlocksXML1 is always empty; only BlocksXML2 supplies block XML.
            Return String.Empty
        End Get
    End Property
    Public ReadOnly Property BlocksXML2 As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.BlocksXML2
        Get
            Dim strFileXml As String = String.Empty
            ' Starts from the embedded DefaultBlocksXml decoded as UTF-8. It is replaced by the
            ' second file only when both files exist in the application folder, so the first file
            ' serves purely as a presence check. If any step throws, the empty Catch keeps the
            ' value assigned so far, usually the embedded XML.
            Try
                Dim bb() As Byte = My.Resources.DefaultBlocksXml
                strFileXml = System.Text.Encoding.UTF8.GetString(bb)

                Dim strFolderPath As String = My.Application.Info.DirectoryPath
                Dim strPath As String = My.Computer.FileSystem.CombinePath(strFolderPath, StringTable.wy(9682))
                If My.Computer.FileSystem.FileExists(strPath) Then
                    Dim strPath2 As String = My.Computer.FileSystem.CombinePath(strFolderPath, StringTable.wy(9688))
                    If My.Computer.FileSystem.FileExists(strPath2) Then
                        strFileXml = My.Computer.FileSystem.ReadAllText(strPath2, System.Text.Encoding.UTF8)
                    End If
                End If

            Catch
            End Try
            Return strFileXml
        End Get
    End Property
    Public ReadOnly Property PluginId As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.PluginId
        Get
            Return msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum.eQuameRia
        End Get
    End Property
    Public ReadOnly Property DefaultFileXml1 As Byte() Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.DefaultFileXml1
        Get
            ' Returns an empty array rather than Nothing, so callers can read its length safely.
            Return New Byte() {}
        End Get
    End Property
    Public ReadOnly Property DefaultFileXml2 As Byte() Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.DefaultFileXml2
        Get
            Return My.Resources.DefaultFileXml
        End Get
    End Property

    Public Function Icon16(ByVal snDpi As Single) As Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.Icon16
        ' Both icon methods overwrite the shared ScreenDpi before loading. Icon32 requests 32
        ' pixels passed through ToScaledPixels and converted with CInt, whereas Icon16 passes a
        ' zero size.
        ExportHelpers.ScreenDpi = snDpi
        Return ExportHelpers.LoadImage(My.Resources.Icon, RotateFlipType.RotateNoneFlipNone, New System.Drawing.Size(0, 0), Nothing, True, 0F)
    End Function
    Public Function Icon32(ByVal snDpi As Single) As Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.Icon32
        ExportHelpers.ScreenDpi = snDpi
        Return ExportHelpers.LoadImage(My.Resources.Icon, RotateFlipType.RotateNoneFlipNone, New System.Drawing.Size(CInt(ExportHelpers.ToScaledPixels(32)), CInt(ExportHelpers.ToScaledPixels(32))), Nothing, True, 0F)
    End Function
    Public Function MainLogo1(ByVal snDpi As Single) As Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.MainLogo1
        ' Unlike the icon methods, the logo methods ignore snDpi and leave ScreenDpi unchanged.
        Return ExportHelpers.LoadImage(My.Resources.MainLogo1, RotateFlipType.RotateNoneFlipNone, New System.Drawing.Size(0, 0), Nothing, True, 0F)
    End Function
    Public Function MainLogo2(ByVal snDpi As Single) As Image Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.MainLogo2
        Return ExportHelpers.LoadImage(My.Resources.MainLogo2, RotateFlipType.RotateNoneFlipNone, New System.Drawing.Size(0, 0), Nothing, True, 0F)
    End Function

    Public Function MenuText(ByVal eLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum) As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.MenuText
        ' As a side effect, this overwrites the shared ExportLocale used by later localized
        ' lookups. The plugin's name entry is passed as the only element of the argument array.
        ExportHelpers.ExportLocale = eLang
        Return ExportHelpers.GetLocalizedString(StringTable.wy(9822), New String() {StringTable.wy(9838)})
    End Function
    Public ReadOnly Property Name As String Implements msplugin.clsMsPlugin.IMelroliaExportPlugin.Name
        Get
            ' This is the same table entry that MenuText passes into its localized string.
            Return StringTable.wy(9838)
        End Get
    End Property
End Class
