Namespace L

    ''' <summary>
    ''' The add-in's texts, in English; PluginHelpers.LookupLocalizedText fills their numbered
    ''' placeholders ({0}, {1}, ...).
    ''' </summary>
    Friend NotInheritable Class Localization
        ''' <summary>Menu text of the add-in; {0} is the name of the program it exports to.</summary>
        Friend Const L_EXPORT_TO_MPZMAIL_EXT_003 As String = "Export to {0}"
    End Class

End Namespace
