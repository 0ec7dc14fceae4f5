Imports System.Drawing.Drawing2D

Partial Friend Class HelpDialogForm

    Private m_snLastDpi As Single

    ''' <summary>
    ''' False and zero by default, so no drag is active initially.
    ''' </summary>
    Private bDrag As Boolean
    ''' <summary>
    ''' Horizontal offset of the cursor from the form's left edge, taken when a drag starts, so the
    ''' form keeps the same grip point while it moves.
    ''' </summary>
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    ''' <summary>The About box of the help menu: the product, its version and the program's own info.</summary>
    Public Sub New()
        InitializeComponent()
        ' These close on mouse down, not on click. The title-bar close picture shares the Cancel
        ' handler with lblEsc.
        AddHandler Me.lblOk.MouseDown, AddressOf lblOk_MouseDown
        AddHandler Me.lblEsc.MouseDown, AddressOf lblEsc_MouseDown
        AddHandler Me.picTitleClose.MouseDown, AddressOf lblEsc_MouseDown
        ' The panel and the title label both start, follow and end a drag, so grabbing either one
        ' moves the form.
        For Each c As Control In {Me.tlpTop, Me.lblTitle}
            AddHandler c.MouseDown, AddressOf tlpTop_MouseDown
            AddHandler c.MouseMove, AddressOf tlpTop_MouseMove
            AddHandler c.MouseUp, AddressOf tlpTop_MouseUp
        Next
    End Sub

    Private Sub HelpDialogForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        Me.lblTitle.Text = My.Application.Info.Title
        Me.Text = Me.lblTitle.Text
        Me.Label1.Text = AppUtilities.ProductName & vbNewLine & CursorHelper.FormatVersion(My.Application.Info.Version)
        Me.TextBox1.Text = My.Application.Info.Copyright & vbNewLine & My.Application.Info.Description
        Me.picHelp.Image = My.Resources.Resources.Logo
        ' Focus starts on the OK label.
        Me.ActiveControl = Me.lblOk
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>Enter is OK, Escape is Cancel.</summary>
    Private Sub HelpDialogForm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Neither close handler reads its event args, so Nothing is passed.
            lblOk_MouseDown(Me.lblOk, Nothing)
        ElseIf e.KeyCode = Keys.Escape Then
            lblEsc_MouseDown(Me.lblEsc, Nothing)
        End If
    End Sub

    Private Sub tlpTop_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            bDrag = True
            ' Example: with the cursor at screen X 500 and the form's Left at 420, this stores 80.
            m_iMouseX = Cursor.Position.X - Me.Left
            m_iMouseY = Cursor.Position.Y - Me.Top
        End If
    End Sub

    Private Sub tlpTop_MouseUp(sender As Object, e As MouseEventArgs)
        ' Only a left release ends the drag, which matches the left-only start.
        If e.Button = MouseButtons.Left Then bDrag = False
    End Sub

    Private Sub tlpTop_MouseMove(sender As Object, e As MouseEventArgs)
        ' The new position is the cursor minus the stored offset. Continuing the example, a cursor
        ' at X 600 puts the form's Left at 520.
        If bDrag Then Me.Location = New Point(Cursor.Position.X - m_iMouseX, Cursor.Position.Y - m_iMouseY)
    End Sub

End Class
