''' <summary>
''' Asks, when a style is saved in factory mode, whether its logo goes with it and which fields.
''' </summary>
Friend Class StyleOptionsDialog
    Inherits Form

    Friend WithEvents LogoCheckBox As New CheckBox With {.Text = "Logo", .Dock = DockStyle.Top}
    Friend WithEvents LogoFieldsList As New CheckedListBox With {.Dock = DockStyle.Fill}

    Public Sub New()
        Dim oOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
        Dim oCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
        Controls.AddRange(New Control() {LogoFieldsList, LogoCheckBox, oOk, oCancel})
        AcceptButton = oOk
        CancelButton = oCancel
    End Sub
End Class
