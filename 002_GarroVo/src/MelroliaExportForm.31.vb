Imports msplugin

<System.Runtime.InteropServices.ComVisible(True)>
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Friend Class MelroliaExportForm
	Inherits Form
	Implements clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
End Class
