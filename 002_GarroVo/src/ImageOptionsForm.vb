Friend Class ImageOptionsForm

	'- Includes
	Inherits System.Windows.Forms.Form

	'- Widget
	Private bDrag As Boolean
	Private m_iMouseX As Integer
	Private m_iMouseY As Integer

	Private m_oSocial As ContentTransform
	Private m_tPreviewBackcolor As Color
	'- Constants
	Private Const SB_HORZ As Integer = 0
	'- Importations
	Private Declare Function ShowScrollBar Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wBar As Integer, ByVal bShow As Integer) As Integer

	'- Resize.
	Private m_bLoaded As Boolean
	Private m_iRowHgtCtl As Integer
	Private m_iRowHgtSpc As Integer
	Private m_snLastDpi As Single
	Private m_bTogglingCheckBoxes As Boolean
	Private m_bViewURL As Boolean


	Public ReadOnly Property IsPreviewVisible As Boolean
		Get
			' Always the inverse of m_bViewURL, so the preview counts as visible whenever the URL
			' view is off.
			Return Not Me.m_bViewURL
		End Get
	End Property

	''' <summary>
	''' Edits the social bar oSocial: the look of its icons. OK writes into oSocial; Cancel leaves it.
	''' tPreviewBackcolor is the colour behind the bar; bViewURL: the links show as addresses, not as
	''' the preview (the editor keeps that choice, ViewUrl, for next time).
	''' </summary>
	Public Sub New(ByVal oSocial As ContentTransform, ByVal tPreviewBackcolor As Color, ByVal bViewURL As Boolean)
		InitializeComponent()
		m_oSocial = oSocial
		m_tPreviewBackcolor = tPreviewBackcolor
		m_bViewURL = bViewURL
	End Sub

	''' <summary>Whether the links showed as addresses when the dialog closed.</summary>
	Public ReadOnly Property ViewUrl As Boolean
		Get
			Return m_bViewURL
		End Get
	End Property

	Private Sub ImageOptionsForm_Load(sender As Object, e As EventArgs) Handles Me.Load
		m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
		Me._cboSize.DropDownStyle = ComboBoxStyle.DropDownList
		For Each eSize As IconSettings.IconSizeOption In [Enum].GetValues(GetType(IconSettings.IconSizeOption))
			Me._cboSize.Items.Add(eSize)
		Next
		Me._cboScheme.DropDownStyle = ComboBoxStyle.DropDownList
		For Each eScheme As IconSettings.IconColorScheme In [Enum].GetValues(GetType(IconSettings.IconColorScheme))
			Me._cboScheme.Items.Add(eScheme)
		Next
		Me._tkbRoundness.Minimum = 0
		Me._tkbRoundness.Maximum = 50
		For Each oNud As NumericUpDown In {Me._nudGap, Me._nudMarginTop, Me._nudMarginLeft, Me._nudMarginBottom, Me._nudMarginRight}
			oNud.Maximum = 200
		Next
		With m_oSocial.Style
			Me._cboSize.SelectedItem = .Size
			Me._cboScheme.SelectedItem = .ColorScheme
			Me._ccbOverlay.SelectedColor = .ColorOverlay
			Me._nudGap.Value = Math.Max(0, Math.Min(200, .Spacing))
			Me._tkbRoundness.Value = Math.Max(0, Math.Min(50, .Roundness))
			Me._nudMarginTop.Value = Math.Max(0, Math.Min(200, .OuterMargins.Top))
			Me._nudMarginLeft.Value = Math.Max(0, Math.Min(200, .OuterMargins.Left))
			Me._nudMarginBottom.Value = Math.Max(0, Math.Min(200, .OuterMargins.Bottom))
			Me._nudMarginRight.Value = Math.Max(0, Math.Min(200, .OuterMargins.Right))
			Me._chkMargin.Checked = (.OuterMargins.All >= 0)
		End With
		Me.pnlPreview.BackColor = m_tPreviewBackcolor
		m_lstLinks = m_oSocial.GetLinks()
		For iLink As Integer = m_lstLinks.Count - 1 To 0 Step -1
			Me._pnlLinkContainer.Controls.Add(New TextBox With {.Dock = DockStyle.Top, .Tag = iLink})
		Next
		Me._chkNewWindow.Checked = m_lstLinks.Exists(Function(a) a(2) = "_blank")
		ShowLinkView()
		m_bLoaded = True
	End Sub

	''' <summary>The links show as addresses (m_bViewURL) or as the preview.</summary>
	Private Sub ShowLinkView()
		Me._lblLinkUrl.Font = New Font(Me._lblLinkUrl.Font, If(m_bViewURL, FontStyle.Bold, FontStyle.Regular))
		Me._lblLinkTitles.Font = New Font(Me._lblLinkTitles.Font, If(m_bViewURL, FontStyle.Regular, FontStyle.Bold))
		Me.pnlPreview.Visible = Not m_bViewURL
		For Each oBox As TextBox In Me._pnlLinkContainer.Controls.OfType(Of TextBox)()
			oBox.Text = m_lstLinks(CInt(oBox.Tag))(If(m_bViewURL, 0, 1))
		Next
	End Sub

	''' <summary>The icons' links, each {address, title, target}; the boxes edit the addresses or the titles, as the view shows.</summary>
	Private m_lstLinks As List(Of String())

	''' <summary>Takes what the boxes show into the links.</summary>
	Private Sub StoreLinks()
		For Each oBox As TextBox In Me._pnlLinkContainer.Controls.OfType(Of TextBox)()
			m_lstLinks(CInt(oBox.Tag))(If(m_bViewURL, 0, 1)) = oBox.Text.Trim
		Next
	End Sub

	Private Sub LinkView_Click(sender As Object, e As EventArgs) Handles _lblLinkUrl.Click, _lblLinkTitles.Click
		StoreLinks()
		m_bViewURL = (sender Is Me._lblLinkUrl)
		ShowLinkView()
	End Sub

	''' <summary>With one margin for all sides, the top margin sets the others.</summary>
	Private Sub _nudMarginTop_ValueChanged(sender As Object, e As EventArgs) Handles _nudMarginTop.ValueChanged, _chkMargin.CheckedChanged
		If Not m_bLoaded OrElse Not Me._chkMargin.Checked Then Return
		AppUtilities.CopyValue(Me._nudMarginTop, Me._nudMarginLeft, Me._nudMarginBottom, Me._nudMarginRight)
	End Sub

	Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
		With m_oSocial.Style
			If Me._cboSize.SelectedItem IsNot Nothing Then .Size = CType(Me._cboSize.SelectedItem, IconSettings.IconSizeOption)
			If Me._cboScheme.SelectedItem IsNot Nothing Then .ColorScheme = CType(Me._cboScheme.SelectedItem, IconSettings.IconColorScheme)
			.ColorOverlay = Me._ccbOverlay.SelectedColor
			.Spacing = CInt(Me._nudGap.Value)
			.Roundness = Me._tkbRoundness.Value
			.OuterMargins = New Padding(CInt(Me._nudMarginLeft.Value), CInt(Me._nudMarginTop.Value), CInt(Me._nudMarginRight.Value), CInt(Me._nudMarginBottom.Value))
		End With
		StoreLinks()
		m_oSocial.SetLinks(m_lstLinks, Me._chkNewWindow.Checked)
		Me.DialogResult = DialogResult.OK
		Me.Close()
	End Sub

	Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
		Me.DialogResult = DialogResult.Cancel
		Me.Close()
	End Sub

End Class

''' <summary>The links of the social bar's icons, as the bar dialog (ImageOptionsForm) edits them.</summary>
Partial Friend Class ContentTransform

	''' <summary>Each icon's link in their order: {address, title, target}; an icon without a link gives empty ones and its alt as title.</summary>
	Friend Function GetLinks() As List(Of String())
		Dim lstLinks As New List(Of String())
		Dim oDoc As New HtmlAgilityPack.HtmlDocument
		oDoc.LoadHtml(If(m_sPageHtml, String.Empty))
		For Each oImg As HtmlAgilityPack.HtmlNode In If(oDoc.DocumentNode.SelectNodes("//img"), Enumerable.Empty(Of HtmlAgilityPack.HtmlNode)())
			Dim oA As HtmlAgilityPack.HtmlNode = oImg.Ancestors("a").FirstOrDefault
			Dim sAlt As String = oImg.GetAttributeValue("alt", String.Empty)
			If oA Is Nothing Then lstLinks.Add({String.Empty, sAlt, String.Empty}) Else lstLinks.Add({oA.GetAttributeValue("href", String.Empty), oA.GetAttributeValue("title", sAlt), oA.GetAttributeValue("target", String.Empty)})
		Next
		Return lstLinks
	End Function

	''' <summary>Writes the links (as GetLinks gives them) round the icons; bNewWindow: they open in a new window.</summary>
	Friend Sub SetLinks(ByVal lstLinks As List(Of String()), ByVal bNewWindow As Boolean)
		Dim oDoc As New HtmlAgilityPack.HtmlDocument
		oDoc.LoadHtml(If(m_sPageHtml, String.Empty))
		Dim iLink As Integer = 0
		For Each oImg As HtmlAgilityPack.HtmlNode In If(oDoc.DocumentNode.SelectNodes("//img"), Enumerable.Empty(Of HtmlAgilityPack.HtmlNode)())
			If iLink >= lstLinks.Count Then Exit For
			Dim oA As HtmlAgilityPack.HtmlNode = oImg.Ancestors("a").FirstOrDefault
			If oA Is Nothing AndAlso lstLinks(iLink)(0) <> String.Empty Then
				oA = oDoc.CreateElement("a")
				oImg.ParentNode.ReplaceChild(oA, oImg)
				oA.AppendChild(oImg)
			End If
			If oA IsNot Nothing Then
				oA.SetAttributeValue("href", lstLinks(iLink)(0))
				oA.SetAttributeValue("title", lstLinks(iLink)(1))
				If bNewWindow Then oA.SetAttributeValue("target", "_blank") Else oA.Attributes.Remove("target")
			End If
			iLink += 1
		Next
		If Not String.IsNullOrEmpty(m_sPageHtml) Then m_sPageHtml = oDoc.DocumentNode.OuterHtml
		_TargetBlank = bNewWindow
		_HasChanged = True
	End Sub

End Class
