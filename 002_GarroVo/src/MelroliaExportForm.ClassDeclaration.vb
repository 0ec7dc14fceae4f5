Imports msplugin

Partial Friend Class MelroliaExportForm
	Inherits Form
	Implements clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
End Class
