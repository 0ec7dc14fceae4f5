Friend NotInheritable Class InfoForm
    ''' <summary>
    ''' Single matches the type of Graphics DPI values, which can be fractional.
    ''' </summary>
    Private m_snLastDpi As Single

    ''' <summary>The About box: the product, its version and a link to its help pages.</summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InfoForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        Me.InfoLabel.AutoSize = False
        Me.InfoLabel.Height = 80
        Me.InfoLabel.TextAlign = ContentAlignment.MiddleCenter
        Me.InfoLabel.Text = AppUtilities.ProductName & vbNewLine & CursorHelper.FormatVersion(My.Application.Info.Version)
        Me.LinkPicture.Cursor = Cursors.Hand
    End Sub

    Private Sub LinkPicture_Click(sender As Object, e As EventArgs) Handles LinkPicture.Click
        AppUtilities.OpenUrl(LocaleSettings.GetHelpUrl(String.Empty))
    End Sub

    ''' <summary>A click on the box or any key closes it.</summary>
    Private Sub InfoForm_Close(sender As Object, e As EventArgs) Handles Me.Click, InfoLabel.Click
        Me.Close()
    End Sub

    Private Sub InfoForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Me.Close()
    End Sub
End Class
