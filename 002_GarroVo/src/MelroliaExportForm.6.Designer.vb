<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MelroliaExportForm
    Inherits System.Windows.Forms.Form

End Class
