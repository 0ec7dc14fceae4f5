''' <summary>
''' A label that works as a button on the wizard (the refresh and check-links labels): it shows a
''' hand cursor and is clicked like a button. SetTextColour sets the colour of its text to go with the icon
''' that the caller puts on it.
''' </summary>
Friend Class ClickableLabel
    Inherits System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        Me.Cursor = Cursors.Hand
    End Sub

    Public Sub SetTextColour(ByVal textColour As Color)
        Me.ForeColor = textColour
    End Sub

End Class
