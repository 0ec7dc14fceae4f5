Option Explicit On

Partial Class LanguageDialog
    Inherits System.Windows.Forms.Form

    Private m_snLastDpi As Single

    ''' <summary>
    ''' True when the selected language is laid out right to left.
    ''' </summary>
    Private m_bLangIsRtl As Boolean

    ' BEGIN VARIABLES used for moving form around without border
    Private bDrag As Boolean
    ' Defines the X and Y when the mouse was clicked
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    ' END of variables for moving window

    Private m_bZoomDone As Boolean
    ''' <summary>
    ''' Declared WithEvents so that its Tick handler can be bound with Handles.
    ''' </summary>
    Private WithEvents m_tmrFirstRun As Timer


    Private m_bShellingFirstRun As Boolean

    Private m_sLastUrl As String
    Private m_eLastLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum
    Private m_bFirstRun As Boolean


    ''' <summary>The welcome window: the welcome page in the interface language, the choice of that language, and the choice not to see the window at start again.</summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Me.lblOk.MouseDown, AddressOf lblOk_MouseDown
        AddHandler Me.picTitleClose.MouseDown, AddressOf lblOk_MouseDown
        AddHandler Me.lblLanguage.Click, AddressOf LanguageNameLabel_Click
        AddHandler Me.tlpTop.MouseDown, AddressOf TitleLabel_MouseDown
        AddHandler Me.tlpTop.MouseMove, AddressOf TitleLabel_MouseMove
        AddHandler Me.tlpTop.MouseUp, AddressOf TitleLabel_MouseUp
    End Sub

    Private Sub LanguageDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        Me.TitleLabel.Text = My.Application.Info.Title
        Me.Text = Me.TitleLabel.Text
        For Each eLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum In [Enum].GetValues(GetType(msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum))
            Dim oItem As New ToolStripMenuItem(eLang.ToString) With {.Tag = eLang}
            AddHandler oItem.Click, AddressOf LanguageItem_Click
            Me.cmsLang.Items.Add(oItem)
        Next
        Me.chkHide.Checked = AppUtilities.GetSetting(StringTable.GetText("", 61109), False)
        ShowLanguage()
    End Sub

    ''' <summary>Shows the interface language, in its direction, and navigates to its welcome page when it changed.</summary>
    Private Sub ShowLanguage()
        m_bLangIsRtl = LocaleSettings.IsRightToLeft
        Me.RightToLeft = If(m_bLangIsRtl, System.Windows.Forms.RightToLeft.Yes, System.Windows.Forms.RightToLeft.No)
        Me.LanguageNameLabel.Text = LocaleSettings.InstallFolder.ToString
        For Each oItem As ToolStripMenuItem In Me.cmsLang.Items
            oItem.Checked = (CType(oItem.Tag, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum) = LocaleSettings.InstallFolder)
        Next
        If m_sLastUrl IsNot Nothing AndAlso m_eLastLang = LocaleSettings.InstallFolder Then Exit Sub
        m_eLastLang = LocaleSettings.InstallFolder
        m_sLastUrl = LocaleSettings.GetHelpUrl(String.Empty)
        Me.MainBrowser.Navigate(m_sLastUrl)
    End Sub

    ''' <summary>A click on the language opens the languages to choose from.</summary>
    Private Sub LanguageNameLabel_Click(sender As Object, e As EventArgs) Handles LanguageNameLabel.Click
        Me.cmsLang.Show(Me.LanguageNameLabel, New Point(0, Me.LanguageNameLabel.Height))
    End Sub

    ''' <summary>The language chosen becomes the interface language.</summary>
    Private Sub LanguageItem_Click(sender As Object, e As EventArgs)
        LocaleSettings.InstallFolder = CType(DirectCast(sender, ToolStripMenuItem).Tag, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum)
        ShowLanguage()
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs)
        Me.Close()
    End Sub

    ''' <summary>The choice not to see the welcome again is kept where the editor's start reads it.</summary>
    Private Sub LanguageDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        AppUtilities.SaveSetting(StringTable.GetText("", 61109), Me.chkHide.Checked)
    End Sub

    Private Sub TitleLabel_MouseDown(sender As Object, e As MouseEventArgs) Handles TitleLabel.MouseDown
        If e.Button = MouseButtons.Left Then
            bDrag = True
            m_iMouseX = Cursor.Position.X - Me.Left
            m_iMouseY = Cursor.Position.Y - Me.Top
        End If
    End Sub

    Private Sub TitleLabel_MouseUp(sender As Object, e As MouseEventArgs) Handles TitleLabel.MouseUp
        If e.Button = MouseButtons.Left Then bDrag = False
    End Sub

    Private Sub TitleLabel_MouseMove(sender As Object, e As MouseEventArgs) Handles TitleLabel.MouseMove
        If bDrag Then Me.Location = New Point(Cursor.Position.X - m_iMouseX, Cursor.Position.Y - m_iMouseY)
    End Sub

End Class
