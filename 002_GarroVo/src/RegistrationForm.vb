Option Explicit On
Option Strict Off

Partial Friend Class RegistrationForm
    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    Private m_oRegData As RegistrationData
    ''' <summary>
    ''' True while MainWorker runs; it makes OK and Esc ignore clicks until RunWorkerCompleted
    ''' clears it.
    ''' </summary>
    Private m_bProcessing As Boolean
    Private m_iProgTot As Integer
    Private m_iProgCurrent As Integer
    Private m_oHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Private m_eViewMode As RegistrationViewMode

    ''' <summary>
    ''' Private nested type, so only this form can create or read these values.
    ''' </summary>
    Private Class RegistrationData
        Public Property RootCode As String
        Public Property Email As String
        Public Property ValidationResult As AppUtilities.ValidationMessage
        Public Property ErrorDescription As String

        Public Property Operation As AppUtilities.LicenseAction
        Public Property BasicRootToUpgrade As String

    End Class

    ''' <summary>
    ''' Standard is 0, so an unassigned m_eViewMode starts as Standard; renumbering changes that
    ''' default.
    ''' </summary>
    Public Enum RegistrationViewMode
        Standard = 0
        UpgradeOnly = 1
    End Enum

    ''' <summary>
    ''' Registers a code (or upgrades a Basic one, eViewMode UpgradeOnly) with the licence server
    ''' for oHost; the server's answer is shown, and a refusal keeps the dialog open.
    ''' </summary>
    Public Sub New(ByVal oHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost, ByVal eViewMode As RegistrationViewMode)
        InitializeComponent()
        m_oHost = oHost
        m_eViewMode = eViewMode
    End Sub

    Private Sub RegistrationForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        Dim bUpgrade As Boolean = (m_eViewMode = RegistrationViewMode.UpgradeOnly)
        ' The upgrade controls are shown only in UpgradeOnly mode; the deactivate controls are
        ' hidden in both modes.
        Me.tlpRegUpgrade.Visible = bUpgrade
        Me.lblRegUpdagradeTitle.Visible = bUpgrade : Me.lblRegUpgradeInfo.Visible = bUpgrade
        Me.RegUpgradeTextBox.Visible = bUpgrade : Me.RegUpgradeLink.Visible = bUpgrade : Me.RegUpgradeLabel.Visible = bUpgrade
        Me.lblRegDeactivateTitle.Visible = False : Me.lblRegDeactivateInfo.Visible = False : Me.DeactivateLink.Visible = False
        Me.ProgressLabel.Text = String.Empty
    End Sub

    Private Sub OkLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles OkLabel.MouseDown
        If m_bProcessing Then Return
        Dim bUpgrade As Boolean = (m_eViewMode = RegistrationViewMode.UpgradeOnly)
        ' In upgrade mode the new code comes from RegUpgradeTextBox and CodeTextBox supplies the
        ' Basic code being upgraded; in standard mode CodeTextBox gives the code itself.
        m_oRegData = New RegistrationData With {
            .RootCode = If(bUpgrade, Me.RegUpgradeTextBox.Text, Me.CodeTextBox.Text).Trim,
            .Email = Me.EmailTextBox.Text.Trim,
            .Operation = If(bUpgrade, AppUtilities.LicenseAction.Upgrade, AppUtilities.LicenseAction.Activation),
            .BasicRootToUpgrade = If(bUpgrade, Me.CodeTextBox.Text.Trim, String.Empty)}
        ' An empty code does nothing and shows no message.
        If m_oRegData.RootCode = String.Empty Then Return
        m_bProcessing = True
        Me.OkLabel.Enabled = False
        Me.ProgressLabel.Text = "..."
        ' The same RegistrationData instance is the worker's argument and is read back in
        ' RunWorkerCompleted, which is how ErrorDescription set in DoWork reaches the UI thread.
        Me.MainWorker.RunWorkerAsync(m_oRegData)
    End Sub

    ''' <summary>The licence server checks the code; its refusal comes back in ErrorDescription.</summary>
    Private Sub MainWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles MainWorker.DoWork
        Dim oData As RegistrationData = DirectCast(e.Argument, RegistrationData)
        Dim sResult As String = String.Empty
        Dim oInfo As AppUtilities.LicenseInfo = AppUtilities.hol(oData.RootCode, oData.Operation, sResult, oData.BasicRootToUpgrade, oData.Email)
        ' A Nothing result is the failure signal: sResult becomes the shown message, and e.Result
        ' stays Nothing.
        oData.ErrorDescription = If(oInfo Is Nothing, sResult, String.Empty)
        e.Result = oInfo
    End Sub

    Private Sub MainWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles MainWorker.RunWorkerCompleted
        ' The processing state is cleared before the result is checked, so the user can retry
        ' after an error or a refusal.
        m_bProcessing = False
        Me.OkLabel.Enabled = True
        If e.Error IsNot Nothing Then
            ' An exception thrown in DoWork arrives here; its message is shown and the dialog
            ' stays open.
            Me.ProgressLabel.Text = e.Error.Message
        ElseIf e.Result Is Nothing Then
            Me.ProgressLabel.Text = m_oRegData.ErrorDescription
        Else
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub EscLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles EscLabel.MouseDown, picTitleClose.MouseDown
        ' Closing is blocked while the worker runs, so the form cannot close before
        ' RunWorkerCompleted touches its controls.
        If m_bProcessing Then Return
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
