Partial Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
End Class
