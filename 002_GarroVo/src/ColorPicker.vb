Imports System.ComponentModel

Partial Friend Class ColorPicker
#Region " Events "

#Region " ColorChanged "

	Public Event CurrentColorCommitted As CurrentColorCommittedHandler

	''' <summary>
	''' Backing field for SelectedColor; it starts as Color.Empty until set.
	''' </summary>
	Private m_oCol As Color

#End Region

#Region " ColorPickerClicked "

	Public Event ColorPickerClicked As ColorPickerClickedHandler

#End Region

#Region " CommonDialogOpen "

	Public Event CommonDialogOpen As CommonDialogOpenHandler

#End Region

#Region " CommonDialogClose "

	Public Event CommonDialogClose As CommonDialogCloseHandler

#End Region

#Region " HasLostFocus "

	Public Event HasLostFocus As HasLostFocusHandler

	Private m_bHoldLostFocus As Boolean

#End Region

#Region " HostSizeChanged "

	Public Event HostSizeChanged As HostSizeChangedHandler

#End Region

#End Region

#Region " Properties "

#Region " SelectedColor "

	''' <summary>
	''' Setting this only stores the color; nothing here raises CurrentColorCommitted or redraws the
	''' control.
	''' </summary>
	<Description("Currently selected color."), _
	Category("Colors")> _
	Public Property SelectedColor() As Color
		Get
			Return Me.m_oCol
		End Get
		Set(ByVal value As Color)
			Me.m_oCol = value
		End Set ' SelectedColor
	End Property

#End Region

#Region " ShowTransparentButton "

	''' <summary>
	''' The Show flags start False, and their setters only store the value without touching any
	''' button.
	''' </summary>
	Private m_bTransparentVisible As Boolean

	''' <summary>
	''' Property indicating that the Transparent button should be visible
	''' </summary>
	<Description("Flag to define if the control displays the Transparent button."), _
	Category("Colors")> _
	Public Property ShowTransparentButton() As Boolean
		Get
			Return Me.m_bTransparentVisible
		End Get
		Set(ByVal value As Boolean)
			Me.m_bTransparentVisible = value
		End Set ' ShowTransparentButton
	End Property

#End Region

#Region " ShowDefaultButton "

	Private m_bDefaultVisible As Boolean

	''' <summary>
	''' Property indicating that the Default color button should be visible
	''' </summary>
	<Description("Flag to define if the control displays the Default button."), _
	Category("Colors")> _
	Public Property ShowDefaultButton() As Boolean
		Get
			Return Me.m_bDefaultVisible
		End Get
		Set(ByVal value As Boolean)
			Me.m_bDefaultVisible = value
		End Set ' ShowDefaultButton
	End Property

#End Region

#Region " ShowPickerButton "

	Private m_bPickerVisible As Boolean

	''' <summary>
	''' Property indicating that the ColorPicker button should be visible
	''' </summary>
	<Description("Flag to define if the color picker button is visible."), _
	Category("Colors")> _
	Public Property ShowPickerButton() As Boolean
		Get
			Return Me.m_bPickerVisible
		End Get
		Set(ByVal value As Boolean)
			Me.m_bPickerVisible = value
		End Set ' ShowPickerButton
	End Property

#End Region

#End Region

	Private m_iBaseWdt As Integer
	Private m_iBaseHgt As Integer
	Private m_iBaseRowSize As Integer
	Private m_iIconSize As Integer

	Private _AddToHistoryWhenDefaultIsClicked As Boolean

	Public Property HoldLostFocus() As Boolean
		Get
			Return Me._AddToHistoryWhenDefaultIsClicked
		End Get
		Set(ByVal value As Boolean)
			Me._AddToHistoryWhenDefaultIsClicked = value
		End Set
	End Property

	''' <summary>
	''' Overridden without changes; get and set pass straight to the base control.
	''' </summary>
	Public Overrides Property RightToLeft() As RightToLeft
		Get
			Return MyBase.RightToLeft
		End Get
		Set(ByVal value As RightToLeft)
			MyBase.RightToLeft = value
		End Set
	End Property

	''' <summary>
	''' Kept per instance, so each picker can hold a different default; it starts as Color.Empty.
	''' </summary>
	''' <summary>The colour shown as chosen, set without raising CurrentColorCommitted (ShownColor is the same).</summary>
	Public Sub SetSelectedColor(ByVal oColor As Color)
		Me.m_oCol = oColor
		Me.Invalidate()
	End Sub

	Public Property ShownColor() As Color
		Get
			Return Me.m_oCol
		End Get
		Set(ByVal value As Color)
			SetSelectedColor(value)
		End Set
	End Property

	Private m_lstDocumentColors As New List(Of Color)

	''' <summary>The colours the document uses, offered beside the palette.</summary>
	Public Property DocumentColors() As IEnumerable(Of Color)
		Get
			Return m_lstDocumentColors
		End Get
		Set(ByVal value As IEnumerable(Of Color))
			m_lstDocumentColors = If(value Is Nothing, New List(Of Color), value.Distinct().ToList())
		End Set
	End Property

	''' <summary>Back to its opening state for another pick: oColor shown as chosen, lost focus no longer held.</summary>
	Public Sub Reset(ByVal oColor As Color)
		Me.m_bHoldLostFocus = False
		SetSelectedColor(oColor)
	End Sub

	Private m_bShowBorder As Boolean = True

	Public Property ShowBorder() As Boolean
		Get
			Return m_bShowBorder
		End Get
		Set(ByVal value As Boolean)
			m_bShowBorder = value
			Me.BorderStyle = If(value, BorderStyle.FixedSingle, BorderStyle.None)
		End Set
	End Property

	''' <summary>Whether the toolbar (the picker's header with its buttons) is shown.</summary>
	Public Property ShowHeader() As Boolean
		Get
			Return ColorToolbar IsNot Nothing AndAlso ColorToolbar.Visible
		End Get
		Set(ByVal value As Boolean)
			If ColorToolbar IsNot Nothing Then ColorToolbar.Visible = value
		End Set
	End Property

	Private m_bShowCaption As Boolean = True

	''' <summary>Whether the toolbar's buttons show their text beside their image.</summary>
	Public Property ShowCaption() As Boolean
		Get
			Return m_bShowCaption
		End Get
		Set(ByVal value As Boolean)
			m_bShowCaption = value
			If ColorToolbar Is Nothing Then Return
			For Each oItem As ToolStripItem In ColorToolbar.Items
				oItem.DisplayStyle = If(value, ToolStripItemDisplayStyle.ImageAndText, ToolStripItemDisplayStyle.Image)
			Next
		End Set
	End Property

	''' <summary>Whether a drop-down that hosts the picker draws a shadow.</summary>
	Public Property DropShadowEnabled() As Boolean

	''' <summary>Whether a dialog the picker opens is placed at the cursor (else centred on its owner).</summary>
	Public Property FormShowAtCursor() As Boolean = True

	''' <summary>The image and tooltip of the toolbar's colour picker (pipette) button.</summary>
	Public Sub SetPickerButton(ByVal oImage As Image, ByVal sToolTip As String)
		If ColorToolbar Is Nothing Then Return
		Dim oButton As ToolStripItem = ColorToolbar.Items("Picker")
		If oButton Is Nothing Then
			oButton = New ToolStripButton With {.Name = "Picker"}
			AddHandler oButton.Click, Sub(s, e) RaiseEvent ColorPickerClicked(Me, EventArgs.Empty)
			ColorToolbar.Items.Add(oButton)
		End If
		oButton.Image = oImage
		oButton.ToolTipText = sToolTip
		oButton.Visible = m_bPickerVisible
	End Sub

	Private _DefaultColor As Color

	''' <summary>
	''' Represents the default color for an item. The value can be different for each colorpicker.
	''' Set the default color by calling colorpicker.DefaultColor = Color... 
	''' </summary>
	<Description("The default color for this item, set when the user clicks the Default button."), _
	Category("Colors")> _
	Public Property DefaultColor() As Color
		Get
			Return Me._DefaultColor
		End Get
		Set(ByVal value As Color)
			Me._DefaultColor = value
		End Set
	End Property

	''' <summary>
	''' Event data for CurrentColorCommitted: a color plus the m_bIsDeafult flag.
	''' </summary>
	Friend Class ColorChangedEventArgs
		Inherits EventArgs

		Private m_oCol As Color
		Private m_bIsDeafult As Boolean

		Public ReadOnly Property Color As Color
			Get
				Return m_oCol
			End Get
		End Property

	End Class

	''' <summary>
	''' Event data for HostSizeChanged, carrying a Size.
	''' </summary>
	Friend Class HostSizeChangedEventArgs
		Inherits EventArgs

		Private m_tSize As Size

		Public ReadOnly Property Size As Size
			Get
				Return m_tSize
			End Get
		End Property

	End Class

	''' <summary>
	''' Event data for CommonDialogOpen, carrying the owning form in _Owner.
	''' </summary>
	Friend Class CommonDialogOpenEventArgs
		Inherits EventArgs

		Private _Owner As System.Windows.Forms.Form

		''' <summary>The form that owns the dialog; the handler sets it.</summary>
		Public Property Host As System.Windows.Forms.Form
			Get
				Return _Owner
			End Get
			Set(ByVal value As System.Windows.Forms.Form)
				_Owner = value
			End Set
		End Property

	End Class

	''' <summary>
	''' Each delegate pairs with the event of the same name above; only CurrentColorCommitted,
	''' CommonDialogOpen and HostSizeChanged carry custom data.
	''' </summary>
	Public Delegate Sub CurrentColorCommittedHandler(ByVal sender As Object, ByVal e As ColorChangedEventArgs)

	Public Delegate Sub ColorPickerClickedHandler(ByVal sender As Object, ByVal e As EventArgs)

	Public Delegate Sub CommonDialogOpenHandler(ByVal sender As Object, ByVal e As CommonDialogOpenEventArgs)

	Public Delegate Sub CommonDialogCloseHandler(ByVal sender As Object, ByVal e As EventArgs)

	Public Delegate Sub HasLostFocusHandler(ByVal sender As Object, ByVal e As EventArgs)

	Public Delegate Sub HostSizeChangedHandler(ByVal sender As Object, ByVal e As HostSizeChangedEventArgs)

End Class
