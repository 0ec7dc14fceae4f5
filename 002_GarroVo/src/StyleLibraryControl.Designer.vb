<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StyleLibraryControl
    Inherits System.Windows.Forms.Control

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents ttpMain As ToolTip

End Class
