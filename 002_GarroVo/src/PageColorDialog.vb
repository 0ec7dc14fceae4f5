Option Explicit On

Imports System.Drawing.Drawing2D



Imports Svg


Partial Class PageColorDialog
    Inherits System.Windows.Forms.Form

    Private m_snLastDpi As Single

    ''' <summary>
    ''' Set while the borderless window is being dragged with the mouse.
    ''' </summary>
    Private bDrag As Boolean
    ' Defines the X and Y when the mouse was clicked
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    ' End of variables for moving window around

    Private m_oHtml As NewsletterEditor

    ''' <summary>
    ''' The newsletter's settings: its width, reading direction, page colour and the split of new
    ''' blocks. The caller reads the controls after OK and applies what changed.
    ''' </summary>
    Public Sub New(ByVal oHtml As NewsletterEditor)
        InitializeComponent()
        m_oHtml = oHtml
    End Sub

    Private Sub PageColorDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.SuspendLayout()
        Me.nudBodyWidth.Value = Math.Max(Me.nudBodyWidth.Minimum, Math.Min(Me.nudBodyWidth.Maximum, CDec(m_oHtml.BodyWidth)))
        Me.cboRtl.SelectedIndex = If(m_oHtml.BodyRtl, 1, 0)
        Me.ccbPagecolor.SelectedColor = m_oHtml.PageColor
        Me.cboSplitMode.SplitId = AppUtilities.DefaultSplit
        Me.ResumeLayout(True)
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub tlpTop_MouseDown(sender As Object, e As MouseEventArgs) Handles tlpTop.MouseDown, lblTitle.MouseDown
        If e.Button = MouseButtons.Left Then
            bDrag = True
            m_iMouseX = Cursor.Position.X - Me.Left
            m_iMouseY = Cursor.Position.Y - Me.Top
        End If
    End Sub

    Private Sub tlpTop_MouseUp(sender As Object, e As MouseEventArgs) Handles tlpTop.MouseUp, lblTitle.MouseUp
        If e.Button = MouseButtons.Left Then bDrag = False
    End Sub

    Private Sub tlpTop_MouseMove(sender As Object, e As MouseEventArgs) Handles tlpTop.MouseMove, lblTitle.MouseMove
        If bDrag Then Me.Location = New Point(Cursor.Position.X - m_iMouseX, Cursor.Position.Y - m_iMouseY)
    End Sub

    ''' <summary>
    ''' The split of a new block: how many cells its row holds, one entry a split.
    ''' </summary>
    Friend Class SplitModeComboBox
        Inherits ComboBox

        Private Const MAX_SPLIT As Integer = 4

        Public Sub New()
            For i As Integer = 1 To MAX_SPLIT
                Me.Items.Add(i)
            Next
        End Sub

        ''' <summary>The cells of the selected split (1 to 4); 0 while none is selected.</summary>
        Public Property SplitId As Integer
            Get
                Return If(Me.SelectedIndex < 0, 0, CInt(Me.SelectedItem))
            End Get
            Set(value As Integer)
                Me.SelectedIndex = Me.Items.IndexOf(value)
            End Set
        End Property

    End Class

End Class
