''' <summary>
''' Language state and text lookups of the add-in. The add-in sets Language first; IsCjkLocale
''' follows it. Only the English texts of L.Localization exist, so a lookup gives them in
''' English with their placeholders filled.
''' </summary>
Friend Class PluginHelpers

    Friend Property Language As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum

    ''' <summary>Name of the program that the add-in exports to.</summary>
    Friend ReadOnly Property TargetProgramName As String
        Get
            Return "MPZMail"
        End Get
    End Property

    ''' <summary>True for Chinese, Japanese and Korean.</summary>
    Friend ReadOnly Property IsCjkLocale As Boolean
        Get
            Select Case Language
                Case msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Chinese, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Japanese, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum.Korean
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    ''' <summary>Placeholder {0} of sText takes Values(0), {1} takes Values(1), and so on.</summary>
    Friend Function LookupLocalizedText(ByVal sText As String, ByVal ParamArray Values() As String) As String
        Return String.Format(sText, Values)
    End Function

End Class
