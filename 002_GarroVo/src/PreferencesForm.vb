' Lets the user choose block, cell and contents colours and an interface language. The constructor
' puts a copy of the given preferences in NewPrefs. Load fills the colours menu and the language
' combo, and paints the three pictures. Clicking a picture stores it as the target and opens the
' menu. Picking a colour then calls SetColor, which changes NewPrefs and the picture together.
Partial Class PreferencesForm

    Private m_snLastDpi As Single
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    ''' <summary>The dialog edits oPrefs (the document's preferences); NewPrefs gives them as it leaves them.</summary>
    Public Sub New(Optional ByVal oPrefs As NewsletterEditor.EditorPreferences = Nothing)
        InitializeComponent()
        ' A copy: Cancel leaves the preferences given as they were.
        Dim oFrom As NewsletterEditor.EditorPreferences = If(oPrefs, New NewsletterEditor.EditorPreferences)
        ' Only the three colours are carried over. Any other member keeps the default of a new
        ' EditorPreferences.
        NewPrefs = New NewsletterEditor.EditorPreferences With {.BlockColor = oFrom.BlockColor, .CellColor = oFrom.CellColor, .ContentsColor = oFrom.ContentsColor}
    End Sub

    Friend Property NewPrefs As NewsletterEditor.EditorPreferences

    ''' <summary>The picture whose colour the colours menu is choosing.</summary>
    Private m_oColorTarget As PictureBox

    Private Shared Function ColorOf(ByVal eTheme As NewsletterEditor.ThemeColor) As Color
        ' FromArgb(Int32) reads the enum value as ARGB, and the outer call forces alpha to 255. A
        ' value whose top byte is zero therefore still paints opaque.
        Return Color.FromArgb(255, Color.FromArgb(CInt(eTheme)))
    End Function

    Private Sub PreferencesForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        ' Each enum value gets one item. Its Tag keeps the value for ColorItem_Click, and its
        ' BackColor previews the colour.
        For Each eTheme As NewsletterEditor.ThemeColor In [Enum].GetValues(GetType(NewsletterEditor.ThemeColor))
            Dim oItem As New ToolStripMenuItem(eTheme.ToString) With {.Tag = eTheme, .BackColor = ColorOf(eTheme)}
            AddHandler oItem.Click, AddressOf ColorItem_Click
            Me.ColorsMenu.Items.Add(oItem)
        Next
        ' The pictures show the copy in NewPrefs, so later edits never touch oPrefs.
        Me.SelectedBlockPicture.BackColor = ColorOf(NewPrefs.BlockColor)
        Me.SelectedCellPicture.BackColor = ColorOf(NewPrefs.CellColor)
        Me.SelectedContentsPicture.BackColor = ColorOf(NewPrefs.ContentsColor)
        For Each eLang As msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum In [Enum].GetValues(GetType(msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum))
            Me.LanguageCombo.Items.Add(eLang)
        Next
        ' Preselects the current language. The OK handler writes the choice back to this same
        ' setting.
        Me.LanguageCombo.SelectedItem = LocaleSettings.InstallFolder
    End Sub

    ''' <summary>A click on a colour opens the colours to choose from.</summary>
    Private Sub Picture_Click(sender As Object, e As EventArgs) Handles SelectedBlockPicture.Click, SelectedCellPicture.Click, SelectedContentsPicture.Click
        ' All menu items share one handler that knows only its colour, so the picture being edited
        ' must be remembered here.
        m_oColorTarget = DirectCast(sender, PictureBox)
        ' Opens the menu just under the picture's lower-left corner.
        Me.ColorsMenu.Show(m_oColorTarget, New Point(0, m_oColorTarget.Height))
    End Sub

    Private Sub ColorItem_Click(sender As Object, e As EventArgs)
        Dim eTheme As NewsletterEditor.ThemeColor = CType(DirectCast(sender, ToolStripMenuItem).Tag, NewsletterEditor.ThemeColor)
        SetColor(m_oColorTarget, eTheme)
    End Sub

    ''' <summary>oTarget (block, cell or contents) takes the colour eTheme.</summary>
    Friend Sub SetColor(ByVal oTarget As PictureBox, ByVal eTheme As NewsletterEditor.ThemeColor)
        ' These are identity checks. Any other picture changes no preference but is still
        ' recoloured, while Nothing changes nothing.
        If oTarget Is Me.SelectedBlockPicture Then NewPrefs.BlockColor = eTheme
        If oTarget Is Me.SelectedCellPicture Then NewPrefs.CellColor = eTheme
        If oTarget Is Me.SelectedContentsPicture Then NewPrefs.ContentsColor = eTheme
        If oTarget IsNot Nothing Then oTarget.BackColor = ColorOf(eTheme)
    End Sub

    ''' <summary>OK: the language chosen becomes the interface language (its opener, ChangeLanguage, refreshes the panels).</summary>
    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        ' With nothing selected, the language is kept. It changes only on OK.
        If Me.LanguageCombo.SelectedItem IsNot Nothing Then LocaleSettings.InstallFolder = CType(Me.LanguageCombo.SelectedItem, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        ' Colours picked before Cancel are already in NewPrefs. Only this result tells the caller
        ' to ignore them.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
