<Global.System.Runtime.InteropServices.ComVisibleAttribute(True),
 Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated,
 Global.System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

End Class
