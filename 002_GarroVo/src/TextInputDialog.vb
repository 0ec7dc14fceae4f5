Partial Friend Class TextInputDialog

#Region "VAR"

  'per dpi handling
  Private m_snLastDpi As Single 'previous screen dpi

  Private bDrag As Boolean          'mouse drag flag
  Private m_iMouseX As Integer 'drag start X and Y
  Private m_iMouseY As Integer

  Private m_sTitleText As String
  Private m_sDescription As String
  Private m_sInitText As String

#End Region

#Region "CONSTRUCTOR"

  ''' <summary>
  ''' Asks for a text: the title, the description above the box and the text it starts with.
  ''' </summary>
  Public Sub New(ByVal sTitle As String, ByVal sDescription As String, ByVal sInitText As String)
    InitializeComponent()
    m_sTitleText = sTitle
    m_sDescription = sDescription
    m_sInitText = sInitText
  End Sub

#End Region

#Region "EVENTS"

#Region "FORM"

  Private Sub TextInputDialog_Load(sender As Object, e As EventArgs) Handles Me.Load

    ' Title and description are copied into the labels inside the suspended layout, so the form
    ' lays out once with the final text.
    Me.SuspendLayout()
    Me.lblTitle.Text = m_sTitleText
    Me.lblDescription.Text = m_sDescription
    Me.TextBox1.Text = m_sInitText

    ' Start from the 96 dpi design baseline while layout is suspended; the screen's dpi (CurrentAutoScaleDimensions; Mono has no DeviceDpi) replaces
    ' it after ResumeLayout.
    Me.m_snLastDpi = 96

    Me.ResumeLayout(True)

    'sets a reference point to handle future screen dpi resolution changes
    Me.m_snLastDpi = Me.CurrentAutoScaleDimensions.Width

    'set the focus to ok button
    Me.ActiveControl = Me.OkLabel

  End Sub

#End Region

#Region "BUTTONS"

  Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) _
      Handles lblEsc.MouseDown, picTitleClose.MouseDown

    ' DialogResult is set before Close so ShowDialog returns Cancel to the caller.
    Me.DialogResult = DialogResult.Cancel
    Me.Close()

  End Sub

  Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) _
      Handles OkLabel.MouseDown

    ' DialogResult is set before Close so ShowDialog returns OK to the caller.
    Me.DialogResult = DialogResult.OK
    Me.Close()

  End Sub

#End Region

#End Region

#Region "DRAG"

  ''' <summary>
  ''' starts dragging form
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  Private Sub tlpTop_MouseDown(sender As Object, e As MouseEventArgs) Handles tlpTop.MouseDown, lblTitle.MouseDown

    If e.Button = Windows.Forms.MouseButtons.Left Then
      bDrag = True
      ' Keep the cursor's offset from the form corner so the grab point stays put, e.g. cursor X
      ' 500 with Left 420 gives 80, and cursor X 600 later puts Left at 520.
      m_iMouseX = Windows.Forms.Cursor.Position.X - Me.Left
      m_iMouseY = Windows.Forms.Cursor.Position.Y - Me.Top
    End If

  End Sub

  ''' <summary>
  ''' stop dragging form
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  Private Sub tlpTop_MouseUp(sender As Object, e As MouseEventArgs) Handles tlpTop.MouseUp, lblTitle.MouseUp

    ' Only a left button release ends a drag, matching the left button press that started it.
    If Me.bDrag AndAlso e.Button = Windows.Forms.MouseButtons.Left Then

      bDrag = False
    End If

  End Sub

  ''' <summary>
  ''' drag form
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  Private Sub tlpTop_MouseMove(sender As Object, e As MouseEventArgs) Handles tlpTop.MouseMove, lblTitle.MouseMove

    If bDrag Then

      ' Screen coordinates minus the stored offset give the new form corner.
      Me.Location = New Point(Windows.Forms.Cursor.Position.X - m_iMouseX, Windows.Forms.Cursor.Position.Y - m_iMouseY)
    End If

  End Sub

#End Region


End Class
