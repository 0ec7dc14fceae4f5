''' <summary>
''' Dialog form class.
''' </summary>
Partial Friend Class MessageDialog
    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    ''' <summary>
    ''' The prompt for the dialog.
    ''' </summary>
    Private m_sPrompt As String

    ''' <summary>
    ''' The dialog style.
    ''' </summary>
    Private m_eStyle As AppUtilities.MessageSeverity

    ''' <summary>
    ''' For optional flag checkbox display, this is the text.
    ''' </summary>
    Private m_sChkText As String

    ''' <summary>
    ''' For optional flag checkbox display, this is the value of the checkbox.
    ''' </summary>
    Private m_bCheckValue As Boolean

    ''' <summary>
    ''' The optional help link to display.
    ''' </summary>
    Private m_sHelpLink As String

    ''' <summary>
    ''' The label to display for the URL.
    ''' </summary>
    Private m_sLinkLabel As String

    ''' <summary>
    ''' The URL to attach to the <see cref="m_sLinkLabel"/>.
    ''' </summary>
    Private m_sLinkUrl As String

    ''' <summary>
    ''' The native QuameRia special tags.
    ''' </summary>
    Private m_eQuameRiaSpecialTags As NewsletterEditor.ValidationResult

    ''' <summary>The current Melrolia export plugin.</summary>
    Private m_ePlugin As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum

    ' System Sound constants
    Private Const MB_ICONHAND As Integer = &H10
    ''' <summary>
    ''' Together with MB_ICONHAND, these are the Win32 MB_ICON flag values, so each can be passed to
    ''' MessageBeep as uType.
    ''' </summary>
    Private Const MB_ICONQUESTION As Integer = &H20
    Private Const MB_ICONEXCLAMATION As Integer = &H30
    Private Const MB_ICONASTERISK As Integer = &H40
    Private m_iMsgBeep As Integer
    Private m_bLinkClicked As Boolean

    ''' <summary>
    ''' Win32 MessageBeep plays the system sound set for the given MB_ICON type and returns nonzero
    ''' on success; a failed call shows no error here.
    ''' </summary>
    Private Declare Function MessageBeep Lib "user32.dll" (ByVal uType As Integer) As Integer

    ''' <summary>
    ''' A note with a check box under it (its text sChkText), and a help link when sHelpLink is set.
    ''' </summary>
    Public Sub New(ByVal sPrompt As String, ByVal sChkText As String, ByVal sHelpLink As String)
        InitializeComponent()
        m_sPrompt = sPrompt
        m_sChkText = sChkText
        m_sHelpLink = sHelpLink
        m_eStyle = AppUtilities.MessageSeverity.Information
    End Sub

    ''' <summary>The check box under the note (the "don't show again" flag).</summary>
    Friend ReadOnly Property FlagCheckBox As CheckBox
        Get
            Return Me.chkFlag
        End Get
    End Property

    Private Sub MessageDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.lblPrompt.Text = m_sPrompt
        Me.chkFlag.Text = m_sChkText
        Me.chkFlag.Visible = Not String.IsNullOrEmpty(m_sChkText)
        Me.chkFlag.Checked = m_bCheckValue
        Me.picHelp.Visible = Not String.IsNullOrEmpty(m_sHelpLink)
        Me.LinkLabel.Visible = Not String.IsNullOrEmpty(m_sLinkLabel)
        Me.LinkLabel.Text = m_sLinkLabel
        Me.lblEsc.Visible = False
        Me.AbortLabel.Visible = False
        Me.tlpMCSpecialTags.Visible = False
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
    End Sub

    Private Sub picHelp_Click(sender As Object, e As EventArgs) Handles picHelp.Click
        AppUtilities.OpenUrl(m_sHelpLink)
    End Sub

    Private Sub LinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel.LinkClicked
        m_bLinkClicked = True
        AppUtilities.OpenUrl(m_sLinkUrl)
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        m_bCheckValue = Me.chkFlag.Checked
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
