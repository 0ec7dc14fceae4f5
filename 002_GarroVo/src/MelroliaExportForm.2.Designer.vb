<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MelroliaExportForm
    Inherits System.Windows.Forms.Form

End Class
