' Shows a confirmation dialog when a block is added and reports the user's pick through Result:
' keep the block's width, resize it, or, when adding to the page, undo the addition. The caller
' passes the option texts to one of two constructors, and the constructor chosen sets the view
' mode. Load copies the texts onto the labels and shows the undo row only in block-add mode with a
' non-empty undo text. Clicking any part of an option row ends the dialog with OK and the matching
' result. The Esc label or the title close picture ends it with Cancel.
Partial Public Class frmBlockAddConfirm

    ''' <summary>
    ''' Cancel is 0, so Result reads Cancel if the dialog closes before any option or Esc handler
    ''' has run, because m_eResult still holds its default value.
    ''' </summary>
    Public Enum MelroliaBlockWidthCheckResult
        Cancel = 0
        AddWithoutResize = 1
        AddWithResize = 2
        Undo = 3
    End Enum

    ''' <summary>
    ''' Records which constructor built the dialog; Load uses it to decide whether the undo row
    ''' appears.
    ''' </summary>
    Private Enum ViewMode
        BlockAdd = 0
        LibraryAdd = 1
    End Enum

    ''' <summary>
    ''' For DPI
    ''' </summary>
    Private m_snLastDpi As Single

    ''' <summary>
    ''' Flag to indicate whether or not we are currently dragging the window
    ''' </summary>
    Private bDrag As Boolean
    ''' <summary>
    ''' Location of the last mouse click
    ''' </summary>
    Private m_iMouseX, m_iMouseY As Integer

    Private m_eResult As MelroliaBlockWidthCheckResult

#Region "Properties"
    Private m_sInfoText, m_sNoResizeOption, m_sResizeOption, m_sUndoOption As String
    Private m_eViewMode As ViewMode

#End Region 'Properties

    ''' <summary>Adding a library block: keep the width or resize the block (Esc cancels).</summary>
    Public Sub New(ByVal sInfoText As String, ByVal sNoResizeOption As String, ByVal sResizeOption As String)
        Me.New(sInfoText, sNoResizeOption, sResizeOption, Nothing)
        ' This must follow the chained call, because that call sets BlockAdd and this line
        ' overrides it; the Nothing undo text passed above would hide the undo row anyway.
        m_eViewMode = ViewMode.LibraryAdd
    End Sub

    ''' <summary>Adding a block to the page: keep the width, resize, or undo the addition (Esc cancels).</summary>
    Public Sub New(ByVal sInfoText As String, ByVal sNoResizeOption As String, ByVal sResizeOption As String, ByVal sUndoOption As String)
        InitializeComponent()
        m_sInfoText = sInfoText
        m_sNoResizeOption = sNoResizeOption
        m_sResizeOption = sResizeOption
        m_sUndoOption = sUndoOption
        m_eViewMode = ViewMode.BlockAdd
    End Sub

    Private Sub frmBlockAddConfirm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        Me.lblInfo.Text = m_sInfoText
        Me.NoResizeTitle.Text = m_sNoResizeOption
        Me.ResizeTitle.Text = m_sResizeOption
        Me.UndoTitle.Text = m_sUndoOption
        ' Both conditions must hold: BlockAdd with an empty undo text still hides the whole undo
        ' row, so Undo cannot be chosen.
        Dim bUndo As Boolean = (m_eViewMode = ViewMode.BlockAdd AndAlso Not String.IsNullOrEmpty(m_sUndoOption))
        Me.UndoIcon.Visible = bUndo : Me.UndoTitle.Visible = bUndo : Me.UndoDescription.Visible = bUndo : Me.UndoPanel.Visible = bUndo
        Me.OkLabel.Visible = False
    End Sub

    ''' <summary>A click on an option is the choice.</summary>
    Private Sub Choose(ByVal eResult As MelroliaBlockWidthCheckResult)
        ' The choice is stored before closing so Result holds it once ShowDialog returns; every
        ' option reports DialogResult OK, and only Result tells the options apart.
        m_eResult = eResult
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub NoResize_Click(sender As Object, e As EventArgs) Handles NoResizePanel.Click, NoResizeIcon.Click, NoResizeTitle.Click, NoResizeDescription.Click
        Choose(MelroliaBlockWidthCheckResult.AddWithoutResize)
    End Sub

    Private Sub Resize_Click(sender As Object, e As EventArgs) Handles ResizePanel.Click, ResizeIcon.Click, ResizeTitle.Click, ResizeDescription.Click
        Choose(MelroliaBlockWidthCheckResult.AddWithResize)
    End Sub

    Private Sub Undo_Click(sender As Object, e As EventArgs) Handles UndoPanel.Click, UndoIcon.Click, UndoTitle.Click, UndoDescription.Click
        Choose(MelroliaBlockWidthCheckResult.Undo)
    End Sub

    ''' <summary>
    ''' This acts on mouse down rather than click, and both the Esc label and the title close
    ''' picture report Cancel.
    ''' </summary>
    Private Sub EscLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles EscLabel.MouseDown, picTitleClose.MouseDown
        m_eResult = MelroliaBlockWidthCheckResult.Cancel
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property Result As MelroliaBlockWidthCheckResult
        Get
            Return m_eResult
        End Get
    End Property

End Class
