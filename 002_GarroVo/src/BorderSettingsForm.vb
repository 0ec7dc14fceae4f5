Imports Outlook = Microsoft.Office.Interop.Outlook

Partial Friend Class BorderSettingsForm

#Region "Attributes"

	''' <summary>
	''' Holds CurrentAutoScaleDimensions.Width as it stood when the form loaded.
	''' </summary>
	Private m_snLastDpi As Single

	Private bDrag As Boolean
	Private m_iMouseX As Integer
	Private m_iMouseY As Integer

	''' <summary>
	''' Members carry explicit values, so reordering them leaves their numbers unchanged.
	''' </summary>
	Public Enum ViewMode
		Block = 0
		Column = 1
	End Enum
	''' <summary>
	''' Chooses which controls Load shows: DontStackCellsCheckBox for a block, the vertical
	''' alignment label and combo for a column.
	''' </summary>
	Private m_eViewMode As ViewMode

	''' <summary>
	''' Stays False until Load has filled every control, so Top_Changed copies nothing while Load is
	''' still filling them. The left side is filled before the top one, so an early copy would
	''' overwrite it.
	''' </summary>
	Private m_bLoaded As Boolean
	''' <summary>
	''' WriteSettings writes the edited settings into m_oStyle. Load reads it to fill the controls.
	''' </summary>
	Private m_oStyle As NewsletterEditor.CellFormat,
			m_oDefaultStyle As NewsletterEditor.CellFormat

	''' <summary>
	''' When True, Load hides kmc.
	''' </summary>
	Private m_bIsStyle As Boolean
	Private m_bbDontStackCells As Boolean

	Private ttpBorders As ToolTip
	Private m_sBorderWarning As String

	Private m_ePreviewPanelbackground As AppUtilities.ThemeShade
	Private m_tRcPanelBackgroundDark As Rectangle
	Private m_tRcPanelBackgroundNorm As Rectangle
	Private m_tRcPanelBackgroundLite As Rectangle

#End Region

#Region "Constructor"

	''' <summary>
	''' Edits the borders, margins, background and alignment of a block or column (eViewMode) in
	''' oFormat; oDefaultFormat is the format it had. WriteSettings writes the changes into oFormat after OK,
	''' so Cancel leaves it as it was. bIsStyle: the format is a style's; bApplyToAll starts kmc.
	''' </summary>
	Public Sub New(ByVal eViewMode As ViewMode, ByRef oFormat As NewsletterEditor.CellFormat, ByRef oDefaultFormat As NewsletterEditor.CellFormat, ByVal bIsStyle As Boolean, ByRef bApplyToAll As Boolean)
		InitializeComponent()
		m_eViewMode = eViewMode
		m_oStyle = oFormat
		m_oDefaultStyle = oDefaultFormat
		m_bIsStyle = bIsStyle
		Me.kmc.Checked = bApplyToAll
	End Sub

#End Region

#Region "Dialog"

	''' <summary>
	''' The order Left, Top, Right, Bottom matches the four control arrays in Load and
	''' WriteSettings, so index 1 is always the top side that Top_Changed and the colour rule read
	''' from.
	''' </summary>
	Private Function Sides() As BorderSettings()
		Return {m_oStyle.Left, m_oStyle.Top, m_oStyle.Right, m_oStyle.Bottom}
	End Function

	Private Sub BorderSettingsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
		m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
		' A missing side gets a new BorderSettings before anything reads it. Sides() then never
		' holds Nothing, either here or later in WriteSettings.
		If m_oStyle.Left Is Nothing Then m_oStyle.Left = New BorderSettings
		If m_oStyle.Top Is Nothing Then m_oStyle.Top = New BorderSettings
		If m_oStyle.Right Is Nothing Then m_oStyle.Right = New BorderSettings
		If m_oStyle.Bottom Is Nothing Then m_oStyle.Bottom = New BorderSettings
		Dim aoStyle As FontListComboBox() = {Me.StyleLeftImc, Me.StyleTopImc, Me.StyleRightImc, Me.StyleBottomImc}
		Dim aoColor As ColorPalettePicker() = {Me.LeftCcb, Me.TopCcb, Me.RightCcb, Me.BottomCcb}
		Dim aoSize As NumericUpDown() = {Me.SizeLeftNud, Me.SizeTopNud, Me.SizeRightNud, Me.SizeBottomNud}
		Dim aoMargin As NumericUpDown() = {Me.MarginLeftNud, Me.MarginTopNud, Me.MarginRightNud, Me.MarginBottomNud}
		Dim aoSides As BorderSettings() = Sides()
		For i As Integer = 0 To 3
			aoStyle(i).DropDownStyle = ComboBoxStyle.DropDownList
			' Each style box offers only these four line styles. If a side's BorderStyle is none
			' of them, no item is selected, and WriteSettings then leaves that style unchanged.
			For Each eStyle As BorderSettings.BorderLineStyle In {BorderSettings.BorderLineStyle.Hidden, BorderSettings.BorderLineStyle.Solid, BorderSettings.BorderLineStyle.Dotted, BorderSettings.BorderLineStyle.Dashed}
				' The Tag carries the enum value, so WriteSettings reads it back with CType
				' instead of parsing the displayed text.
				Dim oItem As New FontListItem(eStyle.ToString) With {.Tag = eStyle}
				aoStyle(i).Items.Add(oItem)
				If eStyle = aoSides(i).BorderStyle Then aoStyle(i).SelectedItem = oItem
			Next
			aoColor(i).SelectedColor = aoSides(i).BorderColor
			' Maximum is set before Value because NumericUpDown rejects a Value above its Maximum.
			aoSize(i).Maximum = 50
			aoSize(i).Value = StyleEditorForm.Clamp(aoSize(i), aoSides(i).BorderSize)
			aoMargin(i).Maximum = 200
			aoMargin(i).Value = StyleEditorForm.Clamp(aoMargin(i), aoSides(i).Margin)
		Next
		' One setting for all sides while the four are alike.
		Me.StyleCheckBox.Checked = aoSides.All(Function(s) s.BorderStyle = aoSides(0).BorderStyle)
		' ColorCheckBox is not among Top_Changed's events. Instead, WriteSettings gives every side
		' the top colour when it is checked.
		Me.ColorCheckBox.Checked = aoSides.All(Function(s) s.BorderColor = aoSides(0).BorderColor)
		' For example, sizes 1, 1, 1, 1 tick SizeCheckBox, while 1, 2, 1, 1 leave it clear.
		Me.SizeCheckBox.Checked = aoSides.All(Function(s) s.BorderSize = aoSides(0).BorderSize)
		Me.MarginCheckBox.Checked = aoSides.All(Function(s) s.Margin = aoSides(0).Margin)
		Me.BackcolorCcb.SelectedColor = m_oStyle.Color
		Me.VAlignComboBox.DropDownStyle = ComboBoxStyle.DropDownList
		' The items are the boxed enum values themselves, so setting SelectedItem to
		' m_oStyle.VAlign finds the matching item by value.
		For Each eAlign As NewsletterEditor.CellFormat.VerticalAlign In [Enum].GetValues(GetType(NewsletterEditor.CellFormat.VerticalAlign))
			Me.VAlignComboBox.Items.Add(eAlign)
		Next
		Me.VAlignComboBox.SelectedItem = m_oStyle.VAlign
		Me.imcResponsiveView.DropDownStyle = ComboBoxStyle.DropDownList
		' These items wrap the values in FontListItem, so the current one has to be found in the
		' loop rather than through SelectedItem.
		For Each eView As NewsletterEditor.CellFormat.ResponsiveViewMode In [Enum].GetValues(GetType(NewsletterEditor.CellFormat.ResponsiveViewMode))
			Dim oItem As New FontListItem(eView.ToString) With {.Tag = eView}
			Me.imcResponsiveView.Items.Add(oItem)
			If eView = m_oStyle.ResponsiveView Then Me.imcResponsiveView.SelectedItem = oItem
		Next
		Me.DontStackCellsCheckBox.Checked = m_oStyle.DontStackCells
		' Stacking and the responsive view are a block's; a column has its vertical alignment.
		Me.DontStackCellsCheckBox.Visible = (m_eViewMode = ViewMode.Block)
		Me.lblVAlign.Visible = (m_eViewMode = ViewMode.Column) : Me.VAlignComboBox.Visible = (m_eViewMode = ViewMode.Column)
		' kmc is shown only when the format is not a style's.
		Me.kmc.Visible = Not m_bIsStyle
		m_bLoaded = True
	End Sub

	''' <summary>With one setting for all sides, the top side's sets the others.</summary>
	Private Sub Top_Changed(sender As Object, e As EventArgs) Handles StyleTopImc.SelectedIndexChanged, SizeTopNud.ValueChanged, MarginTopNud.ValueChanged, StyleCheckBox.CheckedChanged, SizeCheckBox.CheckedChanged, MarginCheckBox.CheckedChanged
		If Not m_bLoaded Then Return
		' CheckedChanged also runs this handler, so ticking a box copies the top value at once.
		' Copying by index works because Load gave all four style boxes the same items in the same
		' order.
		If Me.StyleCheckBox.Checked Then
			For Each oBox As FontListComboBox In {Me.StyleLeftImc, Me.StyleRightImc, Me.StyleBottomImc}
				oBox.SelectedIndex = Me.StyleTopImc.SelectedIndex
			Next
		End If
		If Me.SizeCheckBox.Checked Then
			AppUtilities.CopyValue(Me.SizeTopNud, Me.SizeLeftNud, Me.SizeRightNud, Me.SizeBottomNud)
		End If
		If Me.MarginCheckBox.Checked Then
			AppUtilities.CopyValue(Me.MarginTopNud, Me.MarginLeftNud, Me.MarginRightNud, Me.MarginBottomNud)
		End If
	End Sub

	''' <summary>Writes the dialog's settings into the format given (after OK).</summary>
	Public Sub WriteSettings()
		Dim aoStyle As FontListComboBox() = {Me.StyleLeftImc, Me.StyleTopImc, Me.StyleRightImc, Me.StyleBottomImc}
		Dim aoColor As ColorPalettePicker() = {Me.LeftCcb, Me.TopCcb, Me.RightCcb, Me.BottomCcb}
		Dim aoSize As NumericUpDown() = {Me.SizeLeftNud, Me.SizeTopNud, Me.SizeRightNud, Me.SizeBottomNud}
		Dim aoMargin As NumericUpDown() = {Me.MarginLeftNud, Me.MarginTopNud, Me.MarginRightNud, Me.MarginBottomNud}
		Dim aoSides As BorderSettings() = Sides()
		For i As Integer = 0 To 3
			' When no item is selected, TryCast yields Nothing and the side keeps its stored
			' style.
			Dim oItem As FontListItem = TryCast(aoStyle(i).SelectedItem, FontListItem)
			If oItem IsNot Nothing Then aoSides(i).BorderStyle = CType(oItem.Tag, BorderSettings.BorderLineStyle)
			' With one colour for all sides, the top's colour counts.
			aoSides(i).BorderColor = If(Me.ColorCheckBox.Checked, Me.TopCcb.SelectedColor, aoColor(i).SelectedColor)
			' CInt turns the control's Decimal value into the Integer size; Maximum caps it at 50,
			' and margins at 200.
			aoSides(i).BorderSize = CInt(aoSize(i).Value)
			aoSides(i).Margin = CInt(aoMargin(i).Value)
		Next
		m_oStyle.Color = Me.BackcolorCcb.SelectedColor
		' The combo is filled and selected in Load even for a block, where it is hidden, so a
		' block writes back the alignment it had.
		If Me.VAlignComboBox.SelectedItem IsNot Nothing Then m_oStyle.VAlign = CType(Me.VAlignComboBox.SelectedItem, NewsletterEditor.CellFormat.VerticalAlign)
		Dim oView As FontListItem = TryCast(Me.imcResponsiveView.SelectedItem, FontListItem)
		If oView IsNot Nothing Then m_oStyle.ResponsiveView = CType(oView.Tag, NewsletterEditor.CellFormat.ResponsiveViewMode)
		' For a column the checkbox is hidden but still holds the loaded value, so DontStackCells
		' comes back unchanged.
		m_oStyle.DontStackCells = Me.DontStackCellsCheckBox.Checked
	End Sub

	''' <summary>
	''' Only DialogResult is set here. The caller checks for OK and then calls WriteSettings,
	''' because nothing reaches m_oStyle before that call.
	''' </summary>
	Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	''' <summary>
	''' The title bar close picture uses the same path as Esc.
	''' </summary>
	Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
		Me.DialogResult = DialogResult.Cancel
		Me.Close()
	End Sub

#End Region

End Class
