''' <summary>
''' A category of the block library and the add-in it belongs to (None for the editor's own).
''' </summary>
Friend Structure LibraryBlock
    Public Category As String
    Public ePlugIn As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum
End Structure
