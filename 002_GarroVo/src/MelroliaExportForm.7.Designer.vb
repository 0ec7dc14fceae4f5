<System.Runtime.InteropServices.ComVisible(True)>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Demand, Name:="FullTrust")>
Partial Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

End Class
