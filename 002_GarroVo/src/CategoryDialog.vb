Partial Friend Class CategoryDialog

#Region "VAR"

  Private bDrag As Boolean          'mouse drag flag
  Private m_iMouseX As Integer 'drag start X and Y
  Private m_iMouseY As Integer

  Private m_oLibrary As DataSet
  Private m_sSelectedCat As String
  Private m_sSourcePathName As String
  Private m_bLoaded As Boolean

  'per dpi handling
  Private m_snLastDpi As Single 'previous screen dpi

#End Region

#Region "CONSTRUCTOR"

  ''' <summary>
  ''' Asks for the category of the library that eOperation names (image, text, button, social or
  ''' block library), starting from sSelectedCat; sSourcePathName is the folder the items came from.
  ''' </summary>
  Public Sub New(ByVal eOperation As LibraryOperation, ByVal sSelectedCat As String, ByVal sSourcePathName As String)
    InitializeComponent()
    Select Case eOperation
      Case LibraryOperation.Image : m_oLibrary = AppUtilities.glb_ImageData
      Case LibraryOperation.Text : m_oLibrary = AppUtilities.glb_TextData
      Case LibraryOperation.Button : m_oLibrary = AppUtilities.glb_ButtonData
      Case LibraryOperation.Social : m_oLibrary = AppUtilities.glb_SocialData
      Case LibraryOperation.BlockLibrary : m_oLibrary = AppUtilities.glb_BlockData
    End Select
    m_sSelectedCat = sSelectedCat
    m_sSourcePathName = sSourcePathName
  End Sub

#End Region

#Region "EVENTS"

  Private Sub CategoryDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
    Me.SuspendLayout()
    ' The library's categories, each once, in the order they first appear.
    If m_oLibrary IsNot Nothing AndAlso m_oLibrary.Tables.Count > 0 AndAlso m_oLibrary.Tables(0).Columns.Contains("Category") Then
      For Each oRow As DataRow In m_oLibrary.Tables(0).Rows
        Dim sCat As String = If(oRow.IsNull("Category"), String.Empty, CStr(oRow("Category")))
        If sCat <> String.Empty AndAlso Not Me.CategoryCombo.Items.Contains(sCat) Then Me.CategoryCombo.Items.Add(sCat)
      Next
    End If
    ' Without a category given, the name of the source folder is offered.
    Me.CategoryCombo.Text = If(String.IsNullOrEmpty(m_sSelectedCat), m_sSourcePathName, m_sSelectedCat)
    Me.ResumeLayout(True)
    Me.m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
    Me.ActiveControl = Me.CategoryCombo
    m_bLoaded = True
  End Sub

  Private Sub OkLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles OkLabel.MouseDown
    ' A category needs a name: an empty one keeps the dialog open.
    If Me.CategoryCombo.Text.Trim = String.Empty Then Me.ActiveControl = Me.CategoryCombo : Exit Sub
    m_sSelectedCat = Me.CategoryCombo.Text.Trim
    Me.DialogResult = DialogResult.OK
    Me.Close()
  End Sub

  Private Sub EscLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles EscLabel.MouseDown, TitleClosePicture.MouseDown
    Me.DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub TopPanel_MouseDown(sender As Object, e As MouseEventArgs) Handles TopPanel.MouseDown, TitleLabel.MouseDown
    If e.Button = MouseButtons.Left Then
      bDrag = True
      m_iMouseX = Cursor.Position.X - Me.Left
      m_iMouseY = Cursor.Position.Y - Me.Top
    End If
  End Sub

  Private Sub TopPanel_MouseUp(sender As Object, e As MouseEventArgs) Handles TopPanel.MouseUp, TitleLabel.MouseUp
    If e.Button = MouseButtons.Left Then bDrag = False
  End Sub

  Private Sub TopPanel_MouseMove(sender As Object, e As MouseEventArgs) Handles TopPanel.MouseMove, TitleLabel.MouseMove
    If bDrag Then Me.Location = New Point(Cursor.Position.X - m_iMouseX, Cursor.Position.Y - m_iMouseY)
  End Sub

#End Region

#Region "PROPERTIES"

  ''' <summary>
  ''' Returns m_sSelectedCat as stored; Nothing until it is assigned.
  ''' </summary>
  Friend ReadOnly Property SelectedCategory As String
    Get
      Return m_sSelectedCat
    End Get
  End Property

  ''' <summary>
  ''' The category chosen (the name the image library gives its albums).
  ''' </summary>
  Friend ReadOnly Property AlbumName As String
    Get
      Return m_sSelectedCat
    End Get
  End Property

#End Region

End Class
