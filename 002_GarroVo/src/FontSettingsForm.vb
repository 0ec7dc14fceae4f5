Partial Friend Class FontSettingsForm

#Region "Attributes"

    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer
    ''' <summary>
    ''' Holds CurrentAutoScaleDimensions.Width as it stood when the form loaded.
    ''' </summary>
    Private m_snLastDpi As Single

    ''' <summary>
    ''' Stays False until Load has shown the first tab, so Style_Changed ignores the events raised
    ''' while the controls are first filled.
    ''' </summary>
    Private m_bLoaded As Boolean

    ''' <summary>
    ''' Working fields, one FontSettings and one LinkStyle for each of the body, header, title and
    ''' footer areas.
    ''' </summary>
    Private m_oFontBody As FontSettings,
            m_oLinkBody As LinkStyle,
            m_oFontHeader As FontSettings,
            m_oLinkHeader As LinkStyle,
            m_oFontTitle As FontSettings,
            m_oLinkTitle As LinkStyle,
            m_oFontFooter As FontSettings,
            m_oLinkFooter As LinkStyle

    ''' <summary>
    ''' A second set of the same eight fields, held in separate variables from the working set
    ''' above.
    ''' </summary>
    Private m_oFontBodySource As FontSettings,
            m_oLinkBodySource As LinkStyle,
            m_oFontHeaderSource As FontSettings,
            m_oLinkHeaderSource As LinkStyle,
            m_oFontTitleSource As FontSettings,
            m_oLinkTitleSource As LinkStyle,
            m_oFontFooterSource As FontSettings,
            m_oLinkFooterSource As LinkStyle

    Private m_oLinkCol As Color

    ''' <summary>
    ''' The tab shown now. ShowTab sets it, the constructor gives its starting value, and LastTab
    ''' returns it.
    ''' </summary>
    Private m_eTab As NewsletterEditor.DocumentPart

    ''' <summary>
    ''' These point at the working pair of the tab shown rather than holding copies of it. ReadTab
    ''' writes through them straight into the matching working fields, so no copy-back is needed on
    ''' a tab switch.
    ''' </summary>
    Private m_oTextStyle As FontSettings,
            m_oLinkStyle As LinkStyle

    ''' <summary>
    ''' True while ShowTab fills the controls. Without it, the first control change would make
    ''' Style_Changed call ReadTab, writing a mix of the old and new tab's values into the new tab's
    ''' styles.
    ''' </summary>
    Private m_bTabChanging As Boolean

    Private m_ePreviewPanelbackground As AppUtilities.ThemeShade
    Private m_tRcPanelBackgroundDark As Rectangle
    Private m_tRcPanelBackgroundNorm As Rectangle
    Private m_tRcPanelBackgroundLite As Rectangle

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Edits the text and link styles of the header, title, body and footer; eTab is the tab shown
    ''' first. The styles given are not changed: OK hands back edited copies (FontHeader to LinkFooter).
    ''' </summary>
    Public Sub New(ByVal oFontHeader As FontSettings, ByVal oLinkHeader As LinkStyle,
                   ByVal oFontTitle As FontSettings, ByVal oLinkTitle As LinkStyle,
                   ByVal oFontBody As FontSettings, ByVal oLinkBody As LinkStyle,
                   ByVal oFontFooter As FontSettings, ByVal oLinkFooter As LinkStyle,
                   ByVal eTab As NewsletterEditor.DocumentPart)
        InitializeComponent()
        ' The given objects are kept only so that Cancel can hand them back.
        m_oFontHeaderSource = oFontHeader : m_oLinkHeaderSource = oLinkHeader
        m_oFontTitleSource = oFontTitle : m_oLinkTitleSource = oLinkTitle
        m_oFontBodySource = oFontBody : m_oLinkBodySource = oLinkBody
        m_oFontFooterSource = oFontFooter : m_oLinkFooterSource = oLinkFooter
        ' All edits go into these new objects, so the given styles keep their values whatever the
        ' user does.
        m_oFontHeader = CopyOf(oFontHeader) : m_oLinkHeader = CopyOf(oLinkHeader)
        m_oFontTitle = CopyOf(oFontTitle) : m_oLinkTitle = CopyOf(oLinkTitle)
        m_oFontBody = CopyOf(oFontBody) : m_oLinkBody = CopyOf(oLinkBody)
        m_oFontFooter = CopyOf(oFontFooter) : m_oLinkFooter = CopyOf(oLinkFooter)
        ' An eTab of 0 opens the dialog on the Body tab.
        m_eTab = If(eTab = 0, NewsletterEditor.DocumentPart.Body, eTab)
    End Sub

    ''' <summary>
    ''' Returns a new FontSettings filled by CopyFrom, so later edits to it do not reach oSource
    ''' through the working field.
    ''' </summary>
    Private Shared Function CopyOf(ByVal oSource As FontSettings) As FontSettings
        Dim o As New FontSettings
        o.CopyFrom(oSource)
        Return o
    End Function

    ''' <summary>
    ''' Does the same for LinkStyle: a new object filled by CopyFrom.
    ''' </summary>
    Private Shared Function CopyOf(ByVal oSource As LinkStyle) As LinkStyle
        Dim o As New LinkStyle
        o.CopyFrom(oSource)
        Return o
    End Function

#End Region

#Region "Results"

    ''' <summary>
    ''' After OK this and the seven properties below return the edited copies. After Cancel they
    ''' return the objects given to the constructor.
    ''' </summary>
    Public ReadOnly Property FontHeader As FontSettings
        Get
            Return m_oFontHeader
        End Get
    End Property
    Public ReadOnly Property LinkHeader As LinkStyle
        Get
            Return m_oLinkHeader
        End Get
    End Property
    Public ReadOnly Property FontTitle As FontSettings
        Get
            Return m_oFontTitle
        End Get
    End Property
    Public ReadOnly Property LinkTitle As LinkStyle
        Get
            Return m_oLinkTitle
        End Get
    End Property
    Public ReadOnly Property FontBody As FontSettings
        Get
            Return m_oFontBody
        End Get
    End Property
    Public ReadOnly Property LinkBody As LinkStyle
        Get
            Return m_oLinkBody
        End Get
    End Property
    Public ReadOnly Property FontFooter As FontSettings
        Get
            Return m_oFontFooter
        End Get
    End Property
    Public ReadOnly Property LinkFooter As LinkStyle
        Get
            Return m_oLinkFooter
        End Get
    End Property

    ''' <summary>The tab shown last; the editor opens the dialog on it next time.</summary>
    Public ReadOnly Property LastTab As NewsletterEditor.DocumentPart
        Get
            Return m_eTab
        End Get
    End Property

#End Region

#Region "Events"

    Private Sub FontSettingsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        For Each oFamily As FontFamily In FontFamily.Families
            Me.FontFamilyImc.Items.Add(New FontListItem(oFamily.Name, True))
        Next
        Me.FontSizeComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        ' Sizes run from 8 to 48, which gives 41 items.
        For i As Integer = 8 To 48
            Me.FontSizeComboBox.Items.Add(i)
        Next
        Me.LineHeightComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        For Each eStep As FontSettings.LineHeightStep In [Enum].GetValues(GetType(FontSettings.LineHeightStep))
            Me.LineHeightComboBox.Items.Add(eStep)
        Next
        ' ShowTab runs before m_bLoaded is set, so its control changes trigger no ReadTab.
        ShowTab(m_eTab)
        m_bLoaded = True
    End Sub

    ''' <summary>Shows the styles of tab eTab in the controls.</summary>
    Private Sub ShowTab(ByVal eTab As NewsletterEditor.DocumentPart)
        m_bTabChanging = True
        m_eTab = eTab
        ' Case Else covers Body and any other value, in the same way TabOf maps unknown labels to
        ' Body.
        Select Case eTab
            Case NewsletterEditor.DocumentPart.Header : m_oTextStyle = m_oFontHeader : m_oLinkStyle = m_oLinkHeader
            Case NewsletterEditor.DocumentPart.Title : m_oTextStyle = m_oFontTitle : m_oLinkStyle = m_oLinkTitle
            Case NewsletterEditor.DocumentPart.Footer : m_oTextStyle = m_oFontFooter : m_oLinkStyle = m_oLinkFooter
            Case Else : m_oTextStyle = m_oFontBody : m_oLinkStyle = m_oLinkBody
        End Select
        For Each oTab As Label In {Me.TabHeaderLabel, Me.TabTitleLabel, Me.TabBodyLabel, Me.TabFooterLabel}
            ' A new Font is built for each label so that only the active tab's label is bold.
            oTab.Font = New Font(oTab.Font, If(TabOf(oTab) = eTab, FontStyle.Bold, FontStyle.Regular))
        Next
        ' A style with no family shows an empty box instead of failing on Nothing.
        Me.FontFamilyImc.Text = If(m_oTextStyle.Family, String.Empty)
        Me.FontSizeComboBox.SelectedItem = m_oTextStyle.Size
        Me.LineHeightComboBox.SelectedItem = m_oTextStyle.LineHeight
        Me.TextColorCcb.SelectedColor = m_oTextStyle.Forecolor
        Me.BackColorCcb.SelectedColor = m_oTextStyle.Backcolor
        ' Each flag tests one bit of Effect. For example, Bold Or Italic sets Bold and Italic and
        ' clears Underline and Strike.
        Me.TextSelector.Bold = (m_oTextStyle.Effect And FontStyle.Bold) <> 0
        Me.TextSelector.Italic = (m_oTextStyle.Effect And FontStyle.Italic) <> 0
        Me.TextSelector.Underline = (m_oTextStyle.Effect And FontStyle.Underline) <> 0
        Me.TextSelector.Strike = (m_oTextStyle.Effect And FontStyle.Strikeout) <> 0
        Me.LinkTextCcb.SelectedColor = m_oLinkStyle.TextColor
        Me.LinkBackCcb.SelectedColor = m_oLinkStyle.BackColor
        Me.LinkSelector.Bold = (m_oLinkStyle.FontStyle And FontStyle.Bold) <> 0
        Me.LinkSelector.Italic = (m_oLinkStyle.FontStyle And FontStyle.Italic) <> 0
        ' For links, underline comes from UnderLineStyle, not from a FontStyle bit. ReadTab
        ' reverses this at the link underline step.
        Me.LinkSelector.Underline = (m_oLinkStyle.UnderLineStyle = LinkStyle.UnderlineMode.Underline)
        Me.LinkSelector.Strike = (m_oLinkStyle.FontStyle And FontStyle.Strikeout) <> 0
        m_bTabChanging = False
        ' The preview is drawn after the flag is cleared, once all the new tab's values are in the
        ' controls.
        ShowPreview()
    End Sub

    ''' <summary>Writes the controls into the styles of the tab shown.</summary>
    Private Sub ReadTab()
        ' Before the first ShowTab there is no style to write into.
        If m_oTextStyle Is Nothing Then Return
        ' A blank family box keeps the stored family instead of clearing it.
        If Me.FontFamilyImc.Text.Trim <> String.Empty Then m_oTextStyle.Family = Me.FontFamilyImc.Text.Trim
        If Me.FontSizeComboBox.SelectedItem IsNot Nothing Then m_oTextStyle.Size = CInt(Me.FontSizeComboBox.SelectedItem)
        If Me.LineHeightComboBox.SelectedItem IsNot Nothing Then m_oTextStyle.LineHeight = CType(Me.LineHeightComboBox.SelectedItem, FontSettings.LineHeightStep)
        m_oTextStyle.Forecolor = Me.TextColorCcb.SelectedColor
        m_oTextStyle.Backcolor = Me.BackColorCcb.SelectedColor
        m_oTextStyle.Effect = Me.TextSelector.Effect
        m_oLinkStyle.TextColor = Me.LinkTextCcb.SelectedColor
        m_oLinkStyle.BackColor = Me.LinkBackCcb.SelectedColor
        ' Underline is removed from the link's FontStyle and kept only in UnderLineStyle. For
        ' example, Bold plus Underline becomes FontStyle Bold and UnderLineStyle Underline.
        m_oLinkStyle.FontStyle = Me.LinkSelector.Effect And Not FontStyle.Underline
        m_oLinkStyle.UnderLineStyle = If(Me.LinkSelector.Underline, LinkStyle.UnderlineMode.Underline, LinkStyle.UnderlineMode.None)
    End Sub

    ''' <summary>
    ''' Any label other than the header, title and footer labels maps to Body.
    ''' </summary>
    Private Function TabOf(ByVal oTab As Label) As NewsletterEditor.DocumentPart
        If oTab Is Me.TabHeaderLabel Then Return NewsletterEditor.DocumentPart.Header
        If oTab Is Me.TabTitleLabel Then Return NewsletterEditor.DocumentPart.Title
        If oTab Is Me.TabFooterLabel Then Return NewsletterEditor.DocumentPart.Footer
        Return NewsletterEditor.DocumentPart.Body
    End Function

    Private Sub Tab_Click(sender As Object, e As EventArgs) Handles TabHeaderLabel.Click, TabTitleLabel.Click, TabBodyLabel.Click, TabFooterLabel.Click
        ' The shown tab is saved before the switch; reversing the order would lose its edits.
        ' Clicking the active tab just saves it and shows it again.
        ReadTab()
        ShowTab(TabOf(DirectCast(sender, Label)))
    End Sub

    ''' <summary>
    ''' The colour pickers are not among these events. Their values reach the styles only when
    ''' ReadTab runs on a tab click or on OK.
    ''' </summary>
    Private Sub Style_Changed(sender As Object, e As EventArgs) Handles FontFamilyImc.TextChanged, FontSizeComboBox.SelectedIndexChanged, LineHeightComboBox.SelectedIndexChanged, TextSelector.Change, LinkSelector.Change
        If Not m_bLoaded OrElse m_bTabChanging Then Return
        ReadTab()
        ShowPreview()
    End Sub

    ''' <summary>The preview shows the text in the tab's font and colours.</summary>
    Private Sub ShowPreview()
        Try
            ' Only the first name of a comma-separated family list is used, with spaces and quotes
            ' trimmed. For example, "'My Font', serif" gives "My Font". An empty family falls back
            ' to the form's own font.
            Dim sFamily As String = If(String.IsNullOrEmpty(m_oTextStyle.Family), Me.Font.FontFamily.Name, m_oTextStyle.Family.Split(","c)(0).Trim(" "c, "'"c, """"c))
            ' Sizes below 6 are drawn at 6, measured in pixels.
            Me.TextPreviewLabel.Font = New Font(sFamily, Math.Max(6, m_oTextStyle.Size), m_oTextStyle.Effect, GraphicsUnit.Pixel)
        Catch ex As ArgumentException
            ' If the Font constructor rejects the family or style with ArgumentException, the
            ' preview uses the form's font.
            Me.TextPreviewLabel.Font = Me.Font
        End Try
        Me.TextPreviewLabel.ForeColor = m_oTextStyle.Forecolor
        ' A background with alpha 0 leaves the label's BackColor as it was last set, which may be
        ' another tab's colour.
        If m_oTextStyle.Backcolor.A > 0 Then Me.TextPreviewLabel.BackColor = m_oTextStyle.Backcolor
    End Sub

    Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
        ' The shown tab's controls are written into its working copies before closing, so edits
        ' made on it count.
        ReadTab()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>Cancel hands back the styles as they were given.</summary>
    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        ' The working fields are replaced by the given objects, and the edited copies are dropped.
        m_oFontHeader = m_oFontHeaderSource : m_oLinkHeader = m_oLinkHeaderSource
        m_oFontTitle = m_oFontTitleSource : m_oLinkTitle = m_oLinkTitleSource
        m_oFontBody = m_oFontBodySource : m_oLinkBody = m_oLinkBodySource
        m_oFontFooter = m_oFontFooterSource : m_oLinkFooter = m_oLinkFooterSource
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

End Class
