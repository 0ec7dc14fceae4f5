' Holds the state and window behaviour of an export dialog. The constructor stores the HTML, the
' host, the layout flags and the protocol in fields. Cancel and Escape both go through
' CancelExport, and F1 and the help button both open the same localized help page. SaveSettings
' resets, then writes, registry values taken from the panel tags, the JPEG quality and two option
' controls before it closes the form. The three mouse handlers share the drag fields so the
' borderless window can be moved by hand.
Imports msplugin.clsMsPlugin
Imports msplugin.clsMsPlugin.IMelroliaExportPlugin

Partial Public Class frmExportQuameRia
    Inherits Form

    Friend WithEvents ReportIcon2Picture As PictureBox

    'Drag-variable
    Private _isDragging As Boolean = False
    Private _dragOffsetX As Integer = 0
    Private _dragOffsetY As Integer = 0

    'Content-variable
    Private _html As String = ""
    Private _hasPendingChanges As Boolean = False
    Private _physicalBodyWidth As Integer = 0
    Private _exportProtocol As MelroliaExportProtocol = 0
    Private _hostMajorVersion As Integer = 0

    ''' <summary>
    ''' Holds an RGB grey of 178 on each channel.
    ''' </summary>
    Private _highlightColor As Color = Color.FromArgb(178, 178, 178)
    Private CurrentStage As ExportStage = ExportStage.CampaignManagement
    ''' <summary>
    ''' SaveSettings reads this to choose a stored level from 1 to 3, so the default of 75 stores
    ''' level 3.
    ''' </summary>
    Private _jpegQuality As Long = 75
    Private _destinationName As String = ""

    Private _hasCredentials As Boolean = False
    Private _userName As String = ""
    Private _password As String = ""

    Private _progressStepsDone As Integer = 0

    Private _reportTitle As String = ""
    Private _imageCount2 As Integer = 0
    Private _completedSteps As Integer = 0
    Private _isProgressShown As Boolean = False
    Private _encoderSettings As AppHelpers.ImageSaveMode = 0
    Private _selectedIndex As Integer = 0

    ''' <summary>
    ''' RightToLeft is stored in _isRightToLeft and PhysicalBodyWidth in _physicalBodyWidth.
    ''' </summary>
    Public Sub New(sHtml As String, oHost As IMelroliaExportPluginHost, RightToLeft As Boolean, PhysicalBodyWidth As Integer, eHttpProtocol As MelroliaExportProtocol)
        InitializeComponent()
        ' The constructor only copies its arguments into fields; nothing is processed yet.
        _html = sHtml
        _isRightToLeft = RightToLeft
        _physicalBodyWidth = PhysicalBodyWidth
        _pluginHost = oHost
        _exportProtocol = eHttpProtocol
    End Sub

    Private Sub OnCancelClicked(sender As Object, e As EventArgs)
        CancelExport()
    End Sub

    Private Sub CancelExport()
        ' The flag is set only while a run is in progress, but cancellation is requested from the
        ' worker either way and the dialog always closes with Cancel.
        If ExportWorker.IsBusy Then
            Me._cancelRequested = True
        End If
        ExportWorker.CancelAsync()
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OnHelpClicked(sender As Object, e As EventArgs)
        OpenHelpPage()
    End Sub

    Private Sub OpenHelpPage()
        ' The resource string is turned into a language-specific URL before it is opened.
        AppHelpers.OpenUrl(AppHelpers.BuildLanguageUrl(ResourceStrings.GetString2(16661)))
    End Sub

    Private Sub OnKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                OpenHelpPage()
            Case Keys.Escape
                CancelExport()
        End Select
    End Sub

    Private Sub SaveSettings()
        ' All four keys are reset first, so only the one branch chosen below leaves a non-default
        ' value behind.
        AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(16658), "")
        AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(16643), "")
        AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(16703), False)
        AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(16681), False)

        ' Select Case True takes the first panel whose Tag gives a nonzero Val, so a later panel
        ' is ignored even if its Tag is also nonzero.
        Select Case True
            Case Val(ActionPanel.Tag) <> 0
                AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(16703), True)
            Case Val(ContentPanel.Tag) <> 0
                AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(16681), True)
            Case Val(BottomPanel.Tag) <> 0
                ' Only the Bottom and Middle branches store the destination name, each under its
                ' own key.
                AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(16658), _destinationName)
            Case Val(MiddlePanel.Tag) <> 0
                AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(16643), _destinationName)
        End Select

        ' A quality below 30 gives 1, 30 to 59 gives 2, and 60 or more gives 3. For example, 45
        ' stores 2.
        Select Case _jpegQuality
            Case Is < 30
                AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(18118), 1)
            Case Is < 60
                AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(18118), 2)
            Case Else
                AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(18118), 3)
        End Select

        AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(18172), JpgCompression2Trackbar.Value)
        AppHelpers.WriteRegistrySetting(ResourceStrings.GetString2(18154), PngOptimization2Combo.SelectedIndex)
        ' Closing here ends the dialog without setting a DialogResult.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the cursor's screen offset from the form's top-left corner. _dragOffsetX holds X and
    ''' _dragOffsetY holds Y, so the form keeps the same grab point while it moves.
    ''' </summary>
    Private Sub OnMouseDown(sender As Object, e As MouseEventArgs)
        Me._isDragging = True
        ' The offset is measured in screen coordinates, the same space that Left and Top use for a
        ' top-level form.
        Me._dragOffsetX = Cursor.Position.X - Me.Left
        Me._dragOffsetY = Cursor.Position.Y - Me.Top
    End Sub

    Private Sub OnMouseMove(sender As Object, e As MouseEventArgs)
        If Me._isDragging Then
            ' If the cursor is at (500,300) when the form is at (450,280), the offsets are 50 and
            ' 20. Moving the cursor to (600,350) then places the form at (550,330).
            Me.Location = New Point(Cursor.Position.X - Me._dragOffsetX, Cursor.Position.Y - Me._dragOffsetY)
        End If
    End Sub

    Private Sub OnMouseUp(sender As Object, e As MouseEventArgs)
        ' Clearing the flag stops later moves from repositioning the form until the next press.
        Me._isDragging = False
    End Sub

    Private Function GetCompressionName(level As CompressionLevel) As String
        ' Medium and High each have their own text, and any other level falls through to the third
        ' string.
        Select Case level
            Case CompressionLevel.Medium
                Return AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18052), New String() {})
            Case CompressionLevel.High
                Return AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18048), New String() {})
            Case Else
                Return AppHelpers.FormatLocalizedText(ResourceStrings.GetString2(18057), New String() {})
        End Select
    End Function
End Class
