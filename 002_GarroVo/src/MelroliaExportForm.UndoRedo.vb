Imports mshtml
Imports System.Text
Imports System.Web
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports System.Drawing.Drawing2D

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Set on mouse down of either text panel button and cleared at the end of InsertPlaceholder.
    ''' While it is set, OnBlurTimerTick neither resets m_eTPLastField nor commits the fields.
    ''' </summary>
    Private m_bTPHoldWindowBlur As Boolean
    ''' <summary>
    ''' The field of the fields browser that was last reported. It decides which input
    ''' InsertPlaceholder edits and whether the panel buttons are enabled.
    ''' </summary>
    Private m_eTPLastField As EditField
    ''' <summary>
    ''' Page colour captured just before each undo or redo runs.
    ''' </summary>
    Private m_tUndoRedoLastColor As Color

#Region "Plugin Text Panel"
    Private Sub UpdateButtonImages()
        Try
            ' Icons are rendered at 16 pixels, scaled for the current DPI. Only Title and
            ' Preheader get coloured, enabled buttons; every other value, including None, gets
            ' grey, disabled ones.
            Dim iButtonSize As Integer = DpiScaler.Scale(16)
            Dim oIconSize As New System.Drawing.Size(iButtonSize, iButtonSize)
            Select Case m_eTPLastField
                Case EditField.Title, EditField.Preheader
                    TextPanelButton1.Image = AppUtilities.RenderIcon(My.Resources.hyz, RotateFlipType.RotateNoneFlipNone, oIconSize, Nothing, True, 0.0F)
                    TextPanelButton2.Image = AppUtilities.RenderIcon(My.Resources.hza, RotateFlipType.RotateNoneFlipNone, oIconSize, Nothing, True, 0.0F)

                    TextPanelButton1.Enabled = True
                    TextPanelButton2.Enabled = True
                Case Else
                    TextPanelButton1.Image = AppUtilities.RenderGrayIcon(My.Resources.hyz, oIconSize, AppUtilities.DisabledIconColor, StringTable.GetString("", 59675))
                    TextPanelButton2.Image = AppUtilities.RenderGrayIcon(My.Resources.hza, oIconSize, AppUtilities.DisabledIconColor, StringTable.GetString("", 59675))
                    TextPanelButton1.Enabled = False
                    TextPanelButton2.Enabled = False
            End Select
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 61255), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Mouse down comes before Click, so the hold flag is already set when the Click handler starts
    ''' and stays set until it finishes.
    ''' </summary>
    Private Sub OnEditorMouseDown(sender As Object, e As MouseEventArgs) Handles TextPanelButton2.MouseDown, TextPanelButton1.MouseDown
        m_bTPHoldWindowBlur = True
    End Sub

    Private Sub InsertPlaceholder(sender As Object, e As EventArgs) Handles TextPanelButton2.Click, TextPanelButton1.Click
        Try
            If m_eTPLastField = EditField.None Then Exit Try

            ' Button1 opens the picker on emoji and Button2 on special characters. The target
            ' input follows m_eTPLastField, and any field other than Title or Preheader exits.
            Dim eCharacterSet As CharacterPickerDialog.ViewMode = CharacterPickerDialog.ViewMode.Emoji
            If sender Is TextPanelButton2 Then eCharacterSet = CharacterPickerDialog.ViewMode.SpecialCharacters

            Dim sFieldId As String = String.Empty
            Select Case m_eTPLastField
                Case EditField.Title
                    sFieldId = StringTable.GetString("", 60640)
                Case EditField.Preheader
                    sFieldId = StringTable.GetString("", 61887)
            End Select

            If sFieldId = String.Empty Then Exit Try
            Dim tElement As HtmlElement = FieldsBrowser.Document.GetElementById(sFieldId)
            If tElement Is Nothing Then Exit Try
            Dim oInput As IHTMLInputElement = TryCast(tElement.DomElement, IHTMLInputElement)
            If oInput Is Nothing Then Exit Try
            Dim tDocument As mshtml.IHTMLDocument2 = FieldsBrowser.Document.DomDocument
            If tDocument Is Nothing Then Exit Try
            Dim tRange As mshtml.IHTMLTxtRange = TryCast(tDocument.selection.createRange(), mshtml.IHTMLTxtRange)
            If tRange Is Nothing Then Exit Try

            ' Concatenating with String.Empty turns a null input value into "". The selection is
            ' read as a Point with X as the start and Y as the end offset. For "Hello" with "ll"
            ' selected it is (2,4), and "ll" is passed to the picker as the initial text.
            Dim sCurrentText As String = String.Concat(String.Empty, oInput.value)
            Dim sSelText As String = String.Empty
            If sCurrentText.Length > 0 Then
                Dim oPoint As Point = GetSelectionRange(tRange, tElement.DomElement)
                If Not oPoint.X = oPoint.Y Then
                    sSelText = sCurrentText.Substring(oPoint.X, oPoint.Y - oPoint.X)
                End If
            End If

            Dim sReplText As String = String.Empty

            SetLightboxVisible(True, True, 0UI)
            Using ofrmText As New CharacterPickerDialog(eCharacterSet, sSelText)
                If (ofrmText.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                    sReplText = ofrmText.m_sText
                End If
            End Using
            SetLightboxVisible(False, True, 0UI)

            ' Nothing changes if the picker was cancelled or returned empty text. The selection is
            ' read again after the dialog closes, and the chosen text is placed there.
            If sReplText = String.Empty Then Exit Try
            If sCurrentText.Length = 0 Then
                sCurrentText = sReplText
            Else
                Dim oPoint As Point = GetSelectionRange(tRange, tElement.DomElement)
                ' bBefore is always True, so the tests reduce to three cases: a caret at 0
                ' prepends, a caret at the end appends, and any other caret splices. With "Hello"
                ' and "!", caret 5 gives "Hello!" and caret 2 gives "He!llo".
                If oPoint.X = oPoint.Y Then
                    Dim bBefore As Boolean = True
                    If bBefore = (oPoint.X = 0) Then
                        sCurrentText = String.Concat(sReplText, sCurrentText)
                    ElseIf bBefore = (oPoint.X = sCurrentText.Length) Then
                        sCurrentText += sReplText
                    Else
                        sCurrentText = String.Concat(sCurrentText.Substring(0, oPoint.X), sReplText, sCurrentText.Substring(oPoint.Y))
                    End If
                Else
                    ' A non-empty selection is replaced, so "Hello" with (1,3) and "X" becomes
                    ' "HXlo".
                    sCurrentText = String.Concat(sCurrentText.Substring(0, oPoint.X), sReplText, sCurrentText.Substring(oPoint.Y))
                End If
            End If
            ' The whole value is written back, then RefreshPreheaderView updates the preview.
            oInput.value = sCurrentText
            RefreshPreheaderView()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 63525), "", False)
            ' Errors are both logged and shown to the user. The hold flag is cleared after End
            ' Try, so Exit Try paths and errors also release it.
            ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
        End Try
        m_bTPHoldWindowBlur = False
    End Sub

    ''' <summary>
    ''' The range is copied, widened to the whole text field, and its end moved to the selection
    ''' end. Its length is therefore the selection end, and subtracting the selection length gives
    ''' the start.
    ''' </summary>
    Private Function GetSelectionRange(tRange As mshtml.IHTMLTxtRange, tElement As mshtml.IHTMLInputElement) As Point
        Dim oPoint As Point = Point.Empty
        Dim tTempRange As mshtml.IHTMLTxtRange = tRange.duplicate
        tTempRange.expand("textedit")
        tTempRange.setEndPoint("EndToEnd", tRange)
        Dim iStart As Integer = 0
        Dim iRange As Integer = 0
        If Not tTempRange.text Is Nothing Then iStart = tTempRange.text.Length
        If Not tRange.text Is Nothing Then iRange = tRange.text.Length
        ' Example: in "Hello World" with "World" selected, the widened range holds 11 characters
        ' and the selection 5, so the result is (6,11). A negative start returns Point.Empty,
        ' which callers treat as a caret at 0.
        Dim iPos As Integer = iStart - iRange
        Dim iEnd As Integer = iPos + iRange

        If Not iPos < 0 Then oPoint = New Point(iPos, iEnd)
        Return oPoint
    End Function

    Private Sub LoadEditorTemplate()
        Try
            Dim sHtml As String = My.Resources.iky
            ' [FONTSIZE] in the resource template becomes the form font size rounded by CInt, plus
            ' "px". For example, 9.75 gives "10px".
            sHtml = sHtml.Replace("[FONTSIZE]", String.Concat(CStr(CInt(Me.Font.Size)), "px"))
            FieldsBrowser.DocumentText = sHtml
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60777), "", False)
        End Try
    End Sub

    Private Sub OnDocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles FieldsBrowser.DocumentCompleted
        ' FocusEditFields and AttachWindowHandlers do nothing until this flag is set, because both
        ' look up parts of the loaded template.
        m_bTPDocComplete = True
    End Sub

    Private Sub FocusEditFields()
        Try
            If Not m_bTPDocComplete Then Exit Sub

            ' The same attribute is set on the Title and Preheader inputs, each with its own
            ' formatted text. A missing input is skipped without affecting the other.
            Dim tElement As HtmlElement = FieldsBrowser.Document.GetElementById(StringTable.GetString("", 60640))
            If tElement IsNot Nothing Then
                Dim oInput As Object = TryCast(tElement.DomElement, IHTMLInputElement)
                If oInput IsNot Nothing Then
                    oInput.setAttribute(StringTable.GetString("", 62037), StringFormatter.Format(StringTable.GetString("", 60635)))
                End If
            End If
            tElement = FieldsBrowser.Document.GetElementById(StringTable.GetString("", 61887))
            If tElement IsNot Nothing Then
                Dim oInput As Object = TryCast(tElement.DomElement, IHTMLInputElement)
                If oInput IsNot Nothing Then
                    oInput.setAttribute(StringTable.GetString("", 62037), StringFormatter.Format(StringTable.GetString("", 61036)))
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 58357), "", False)
        End Try
    End Sub

    Friend Sub ActivateEditField(iLastField As Integer)
        Try
            ' The caller's integer is cast directly to EditField and passed to RefreshAfterEdit.
            RefreshAfterEdit(CType(iLastField, EditField))
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 58998), "", False)
        End Try
    End Sub

    Private Sub AttachWindowHandlers()
        Try
            If Not m_bTPDocComplete Then Exit Sub
            ' Hooks two window events of the fields browser: one restarts IconTimer, and the other
            ' runs OnBlurTimerTick.
            FieldsBrowser.Document.Window.AttachEventHandler(StringTable.GetString("", 58579), AddressOf RestartBlurTimer)
            FieldsBrowser.Document.Window.AttachEventHandler(StringTable.GetString("", 60334), AddressOf OnBlurTimerTick)
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 58830), "", False)
        End Try
    End Sub

    Private Sub RestartBlurTimer(sender As Object, e As EventArgs)
        ' Turning a WinForms Timer off and on restarts its interval, so IconTimer fires one full
        ' interval after the latest event.
        IconTimer.Enabled = False
        IconTimer.Enabled = True
    End Sub

    Private Sub OnBlurTimerTick(sender As Object, e As EventArgs)
        ' Unless a panel button is being pressed, the last field is reset to None and
        ' CommitFields(True) runs. With None, UpdateButtonImages renders the buttons disabled.
        If Not m_bTPHoldWindowBlur Then
            IconTimer.Enabled = False
            IconTimer.Enabled = True
            m_eTPLastField = EditField.None
            CommitFields(True)
        End If
    End Sub

    ''' <summary>
    ''' Takes the current field as an integer and restarts IconTimer. It stores the value as the
    ''' EditField that InsertPlaceholder and UpdateButtonImages use.
    ''' </summary>
    Public Sub SetLastEditField(iField As Integer)
        IconTimer.Enabled = False
        IconTimer.Enabled = True
        m_eTPLastField = CType(iField, EditField)
    End Sub
#End Region

#Region "Undo/Redo functionality"
    ''' <summary>
    ''' The form's undo history. ApplyStyle adds states to it, and PerformUndo and PerformRedo step
    ''' through it.
    ''' </summary>
    Private WithEvents UndoRedo As UndoHistory

    ''' <summary>
    ''' Takes a snapshot of the view around an edit: scroll position, zoom, selected cell and
    ''' element, style and body width. It passes this with the change to UndoRedo.AddState, and
    ''' refreshes the buttons only when bAddToUndoStack is True.
    ''' </summary>
    Private Sub ApplyStyle(sHtml As String, eEdit As HistoryState.ChangeKind, oFocus As Object, bAddToUndoStack As Boolean, Optional sElementId As String = "", Optional bSavedImage As Byte() = Nothing, Optional sStyleName As String = "", Optional sStyleNameCurrent As String = "", Optional bStyleNameIsMasterButton As Boolean = False, Optional oThumbnailMenuBytes As Byte() = Nothing, Optional iInitialWidth As Integer = 0)
        Dim iScrollLeft As Integer = MainBrowser.Document.GetElementsByTagName(StringTable.GetString("", 61124))(0).ScrollLeft
        Dim iScrollTop As Integer = MainBrowser.Document.GetElementsByTagName(StringTable.GetString("", 61124))(0).ScrollTop
        Dim iZoomLevel As Integer = Document.ZoomLevel
        Dim sSelectedCellId As String = Document.SelectedCellId
        Dim sSelectedElementId As String = Document.SelectedElementId
        ' When no current style name is given, the combo's selected item supplies both the name
        ' and its master-button flag, overriding the bStyleNameIsMasterButton argument.
        Dim sStyleNameMasterButton As String = sStyleNameCurrent
        If sStyleNameMasterButton = String.Empty Then
            Dim tItem As StyleItem = CType(cboStyles.SelectedItem, StyleItem)
            If tItem IsNot Nothing Then
                sStyleNameMasterButton = tItem.StyleName
                bStyleNameIsMasterButton = tItem.IsMasterButton
            End If
        End If
        ' For an Integer, Nothing is 0, so the default or an explicit 0 makes the width be
        ' measured here. The rendered block width is used when positive, else Document.BodyWidth,
        ' the same rule as in AddBlocksWithWidthCheck.
        If iInitialWidth = Nothing Then
            iInitialWidth = Document.BodyWidth
            Dim tInitialWidthElement As HtmlElement = MainBrowser.Document.GetElementById(StringTable.GetString("", 60187))
            If tInitialWidthElement IsNot Nothing Then
                If Not tInitialWidthElement.ClientRectangle.IsEmpty AndAlso tInitialWidthElement.ClientRectangle.Width > 0 Then
                    iInitialWidth = tInitialWidthElement.ClientRectangle.Width
                End If
            End If
        End If
        Me.UndoRedo.AddState(oFocus, iInitialWidth, eEdit, sHtml, sElementId, sStyleName, iScrollLeft, iScrollTop, iZoomLevel, sSelectedCellId, sSelectedElementId, sStyleNameMasterButton, bStyleNameIsMasterButton, bSavedImage, bAddToUndoStack, oThumbnailMenuBytes)
        If Not bAddToUndoStack Then Exit Sub

        Me.UpdateUndoRedoButtons()
    End Sub

    Private Sub UpdateUndoRedoButtons()
        ' Each button is enabled only when its count is above zero. Its tooltip is the localized
        ' label, then ": ", then the step description in lower case.
        Me.UndoButton.Enabled = Me.UndoRedo.UndoCount > 0
        Me.UndoButton.ToolTipText = String.Concat(StringFormatter.Format(StringTable.GetString("", 63657)), ": ", Me.UndoRedo.UndoDescription.ToLower)
        Me.RedoButton.Enabled = Me.UndoRedo.RedoCount > 0
        Me.RedoButton.ToolTipText = String.Concat(StringFormatter.Format(StringTable.GetString("", 57772)), ": ", Me.UndoRedo.RedoDescription.ToLower)
        DrawSelectedColorIcon()
        DrawDefaultIcon()
    End Sub

    Private Sub OnUndoClick(sender As Object, e As EventArgs) Handles UndoButton.Click
        PerformUndo()
    End Sub

    Private Sub PerformUndo()
        ' Progress is shown only when the history reports the step as slow;
        ' RefreshUndoRedoButtonImage restores the button afterwards.
        Dim bShowProgress As Boolean = Me.UndoRedo.UndoIsSlow
        If bShowProgress Then BeginUndoRedoProgress(UndoButton)
        Try
            If Me.UndoRedo.UndoCount <> 0 Then
                ' Any tracked text edit is committed before Undo runs, and the page colour before
                ' the step is kept in m_tUndoRedoLastColor.
                CommitPendingTextEdit()
                If Document Is Nothing Then Exit Sub
                m_tUndoRedoLastColor = Document.PageColor
                Me.UndoRedo.Undo()
                UpdateUndoRedoButtons()
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59949), "", False)
        End Try
        If bShowProgress Then RefreshUndoRedoButtonImage(UndoButton)
    End Sub

    Private Sub PerformRedo()
        Dim bShowProgress As Boolean = Me.UndoRedo.RedoIsSlow
        If bShowProgress Then BeginUndoRedoProgress(RedoButton)
        Try
            If Me.UndoRedo.RedoCount <> 0 Then
                ' Follows the same order as PerformUndo: commit the tracked text edit, remember
                ' the page colour, step, then refresh the buttons.
                CommitPendingTextEdit()
                m_tUndoRedoLastColor = Document.PageColor
                Me.UndoRedo.Redo()
                UpdateUndoRedoButtons()
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 63664), "", False)
        End Try
        If bShowProgress Then RefreshUndoRedoButtonImage(RedoButton)
    End Sub

    Private Sub OnRedoClick(sender As Object, e As EventArgs) Handles RedoButton.Click
        PerformRedo()
    End Sub

    ''' <summary>
    ''' Restores the editor view from a history state: selection, style combo, selected cell, zoom
    ''' and scroll. ToolbarTimer and m_bHoldSelectionUpdate are reset after End Try, so they are
    ''' restored even on error.
    ''' </summary>
    Private Sub RestoreEditorState(tEvent As HistoryState)
        Try
            ToolbarTimer.Enabled = False
            ' An empty id clears the selection. An existing element is deselected if it is already
            ' selected and selected otherwise; an id no longer in the page selects the body.
            If tEvent.ElementId = String.Empty Then
                Document.ClearSelection()
            Else
                Dim tElement As HtmlElement = MainBrowser.Document.All(tEvent.ElementId)
                If tElement IsNot Nothing Then
                    If Document.SelectedElementId = tEvent.ElementId Then
                        Document.ClearSelection()
                    Else
                        Document.SelectElement(tElement, True, False)
                    End If
                Else
                    Document.SelectBody()
                End If
            End If
            ToolbarTimer.Enabled = True

            If tEvent.StyleName = String.Empty Then
                cboStyles.SelectedItem = Nothing
                m_oLastValidStyle = Nothing
            Else
                Dim iCount As Integer
                For iCount = 0 To cboStyles.Items.Count - 1
                    Dim tStyle As StyleItem = CType(cboStyles.Items(iCount), StyleItem)
                    ' For a master-button state, the list is rebuilt by UpdateStyleList with the
                    ' stored name. Otherwise the first combo item with that name is selected and
                    ' remembered as the last valid style; if none matches, the combo is left as it
                    ' was.
                    If tEvent.StyleIsMasterButton Then
                        UpdateStyleList(True, tEvent.StyleName, Nothing)
                    ElseIf tStyle IsNot Nothing AndAlso tStyle.StyleName = tEvent.StyleName Then
                        cboStyles.SelectedItem = tStyle
                        m_oLastValidStyle = CType(cboStyles.SelectedItem, StyleItem)
                        Exit For
                    End If
                Next iCount
            End If

            Document.SelectedCellId = tEvent.SelectedCellId

            Dim eEdit As HistoryState.ChangeKind = tEvent.Kind
            Me.m_bHoldSelectionUpdate = True
            ' Zoom is restored first, then the scroll offsets, each written only when it differs
            ' from the current value.
            SetZoomLevel(tEvent.ZoomLevel, False)
            If MainBrowser.Document.GetElementsByTagName(StringTable.GetString("", 61124))(0).ScrollLeft <> tEvent.ScrollLeft Then MainBrowser.Document.GetElementsByTagName(StringTable.GetString("", 61124))(0).ScrollLeft = tEvent.ScrollLeft
            If MainBrowser.Document.GetElementsByTagName(StringTable.GetString("", 61124))(0).ScrollTop <> tEvent.ScrollTop Then MainBrowser.Document.GetElementsByTagName(StringTable.GetString("", 61124))(0).ScrollTop = tEvent.ScrollTop

            FocusBrowserDocument()
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59676), "", False)
        End Try
        ToolbarTimer.Enabled = True
        Me.m_bHoldSelectionUpdate = False
    End Sub
#End Region

#Region "Text Undo functionality"
    ''' <summary>
    ''' Watches text edits in MainBrowser. When focus moves to a different element, the previous
    ''' text edit is committed and a snapshot of the new element is taken: its id and outer HTML,
    ''' plus the cell id and inner HTML if it sits inside a cell.
    ''' </summary>
    Private Sub TrackTextUndo(bInvisibleUpdate As Boolean)
        Try
            If Not Object.ReferenceEquals(Me.ActiveControl, MainBrowser) Then Exit Sub
            Dim tElement As HtmlElement = Document.GetFocusedElement()
            Select Case True
                Case tElement Is Nothing
                    CommitPendingTextEdit()
                    Exit Sub
                ' If focus is still on the element already in the snapshot, nothing is committed
                ' and TextEditTimer is not restarted.
                Case tElement.Id = m_tTextUndo.Id
                    Exit Sub
                Case Else
                    CommitPendingTextEdit()
                    m_tTextUndo.Id = tElement.Id
                    m_tTextUndo.Html = tElement.OuterHtml
                    Dim tParentCell As HtmlElement = Document.GetParentCell(tElement.Id)
                    If tParentCell IsNot Nothing Then
                        m_tTextUndo.ParentCellId = tParentCell.Id
                        m_tTextUndo.ParentCellHtml = tParentCell.InnerHtml
                        m_tTextUndo.UseCellData = True
                    End If
            End Select

            ' Restarting TextEditTimer delays OnStyleChanged until one interval after the last
            ' focus change.
            TextEditTimer.Enabled = False
            TextEditTimer.Enabled = True
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59290), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' On each TextEditTimer tick with a document loaded, this applies any pending style, commits
    ''' the tracked text edit and refreshes the preheader view.
    ''' </summary>
    Private Sub OnStyleChanged(sender As Object, e As EventArgs) Handles TextEditTimer.Tick
        Try
            Select Case True
                Case Not Document Is Nothing
                    Document.ApplyPendingStyle()
                    CommitPendingTextEdit()
                    RefreshPreheaderView()
            End Select
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 59850), "", False)
        End Try
    End Sub
#End Region

End Class
