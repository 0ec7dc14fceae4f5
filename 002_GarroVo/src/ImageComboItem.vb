''' <summary>
''' ToolStripItem subclass exposing a read-only FontListComboBox field.
''' </summary>
Friend Class ImageComboItem
    Inherits ToolStripItem

    Public ReadOnly ImageCombo As FontListComboBox

End Class
