Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

#Region "Style Mode Select"

    ''' <summary>
    ''' Applies an image style option, chosen from a menu, to the selected image element. The menu
    ''' item's Tag picks the option: 101 image style, 102 borders, 103 margins. Any other tag
    ''' changes nothing, but the element controls are still refreshed.
    ''' </summary>
    Private Sub ImageStyleMenuItem_Click(ByVal e As Object, ByVal m As EventArgs)
        Try
            Dim l As String = Document.SelectedElementId
            ' The handlers in this file act only when the selected element id begins with the
            ' image or button prefix from the string table; other selections are ignored without
            ' any message.
            If l.StartsWith(StringTable.GetString("ImageElementIDPrefix", 58975)) Then
                ' TryCast gives Nothing for a sender that is not a menu item, so such calls do
                ' nothing.
                Dim k As ToolStripMenuItem = TryCast(e, ToolStripMenuItem)
                If k IsNot Nothing Then
                    Dim id As Object = k.Tag
                    Select Case id
                        Case 101
                            Document.SetImageStyleOption(l, StyleModel.StyleOption.ImageStyle)
                        Case 102
                            Document.SetImageStyleOption(l, StyleModel.StyleOption.ImageStyleBorders)
                        Case 103
                            Document.SetImageStyleOption(l, StyleModel.StyleOption.ImageStyleMargins)
                    End Select
                    UpdateSelectedElementControls()
                End If
            End If
        Catch ex As Exception
            ' Errors are logged with a string-table context and not rethrown; the handlers below
            ' follow the same pattern.
            AppUtilities.LogError(ex, StringTable.GetString("EXM-959123", 58538), "", False)
        End Try

    End Sub

#End Region


#Region "Image Alignment"


    ''' <summary>
    ''' Each of the five alignment buttons maps to one Alignment value and shares SetImageAlignment.
    ''' </summary>
    Private Sub ImageAlignLeft_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button6.Click
        SetImageAlignment(StyleModel.Alignment.Left)
    End Sub

    Private Sub ImageAlignCenter_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button7.Click
        SetImageAlignment(StyleModel.Alignment.Center)
    End Sub

    Private Sub ImageAlignRight_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button8.Click
        SetImageAlignment(StyleModel.Alignment.Right)
    End Sub

    Private Sub ImageFloatLeft_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button9.Click
        SetImageAlignment(StyleModel.Alignment.FloatLeft)
    End Sub

    Private Sub ImageFloatRight_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button10.Click
        SetImageAlignment(StyleModel.Alignment.FloatRight)
    End Sub

    ''' <summary>
    ''' Looks up the selected image by id in the browser's element collection; if no element has
    ''' that id, nothing is applied.
    ''' </summary>
    Private Sub SetImageAlignment(ByVal e As StyleModel.Alignment)
        Try
            Dim l As String = Document.SelectedElementId
            If (l.StartsWith(StringTable.GetString("ImageElementIDPrefix", 58975))) Then
                Dim k As HtmlElement = MainBrowser.Document.All(l)
                If k IsNot Nothing Then ApplyImageStyle(k, e)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-961783", 61995), "", False)
        End Try
    End Sub
#End Region

    Private Sub ImageCellEdit_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button16.Click
        Try
            Dim l As String = Document.SelectedElementId
            If l.StartsWith(StringTable.GetString("ImageElementIDPrefix", 58975)) Then
                Dim k As HtmlElement = MainBrowser.Document.All(l)
                If k IsNot Nothing Then
                    EditTableCellElement(k)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-962839", 62764), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Two buttons share this handler. The second argument is True only when the sender is
    ''' ToolPanel1Button2, so one handler drives both edit modes.
    ''' </summary>
    Private Sub ImageEdit_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button2.Click, ToolPanel1Button1.Click
        Try
            Dim l As String = Document.SelectedElementId
            If l.StartsWith(StringTable.GetString("ImageElementIDPrefix", 58975)) Then
                Dim k As HtmlElement = MainBrowser.Document.All(l)
                If k IsNot Nothing Then
                    EditImageElement(k, e Is ToolPanel1Button2)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-960912", 61539), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' ToggleElementStyle receives the id, not the element, so no browser lookup happens here.
    ''' </summary>
    Private Sub ImageToggleStyle_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button12.Click
        Try
            Dim l As String = Document.SelectedElementId
            If (l.StartsWith(StringTable.GetString("ImageElementIDPrefix", 58975))) Then
                ToggleElementStyle(l)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-958764", 60773), "", False)
        End Try
    End Sub

    Private Sub ImageEditor_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button13.Click
        OpenImageEditor()
    End Sub


#Region "Aspect Lock"
    ''' <summary>
    ''' Same two-button pattern: True is passed only for ToolPanel1Button4.
    ''' </summary>
    Private Sub ImageApplyEdit_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button4.Click, ToolPanel1Button3.Click
        Try
            Dim l As String = Document.SelectedElementId
            If l.StartsWith(StringTable.GetString("ImageElementIDPrefix", 58975)) Then
                Dim k As HtmlElement = MainBrowser.Document.All(l)
                If k IsNot Nothing Then
                    ApplyImageEdit(k, e Is ToolPanel1Button4)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-958118", 58118), "", False)
        End Try
    End Sub

    Private Sub ImageLock_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button5.Click
        Try
            Dim l As String = Document.SelectedElementId
            If l.StartsWith(StringTable.GetString("ImageElementIDPrefix", 58975)) Then
                Dim k As HtmlElement = MainBrowser.Document.All(l)
                If k IsNot Nothing Then
                    ' The content object is built from the image, the two style elements
                    ' FindStyleElement returns for True and False, and the document's image
                    ' folder. The new lock state is the opposite of its current Locked value.
                    Dim ll As HtmlElement = FindStyleElement(k, True)
                    Dim kl As HtmlElement = FindStyleElement(k, False)
                    Dim kk As New ElementContent(k, ll, kl, Document.ImageFolder)
                    If kk Is Nothing Then Return
                    SetElementLocked(k, Not kk.Locked)


                    ' Refreshed after the change, so the controls show the new lock state.
                    UpdateSelectedElementControls()
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-961937", 61937), "", False)
        End Try
    End Sub
#End Region

    Private Sub ImageAspectLock_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button14.Click
        ToggleImageAspectLock()
    End Sub

    ''' <summary>
    ''' Flips the aspect lock on the selected image and rewrites its lock icon. The icon's id is the
    ''' aspect-lock icon prefix followed by the image id with the image prefix removed, so an image
    ''' id of prefix plus 7 gives icon prefix plus 7.
    ''' </summary>
    Private Sub ToggleImageAspectLock()
        Try
            Dim l As String = Document.SelectedElementId
            If (l.StartsWith(StringTable.GetString("ImageElementIDPrefix", 58975))) Then
                Dim k As HtmlElement = MainBrowser.Document.All(l)
                If k IsNot Nothing Then
                    Dim ll As HtmlElement = FindStyleElement(k, True)
                    Dim kl As HtmlElement = FindStyleElement(k, False)
                    Dim kk As New ElementContent(k, ll, kl, Document.ImageFolder)
                    If kk Is Nothing Then Return
                    kk.AspectLocked = Not kk.AspectLocked
                    Dim o As String = StringTable.GetString("ImageEditorAspectLockIconID", 63259) & kk.ElementId.Replace(StringTable.GetString("ImageElementIDPrefix", 58975), String.Empty)
                    ' If no icon element has that id, the flipped flag is not written back and no
                    ' snapshot is taken.
                    Dim lk As HtmlElement = MainBrowser.Document.GetElementById(o)
                    If lk IsNot Nothing Then
                        ' The icon's markup before the change goes to ApplyStyle with False. After
                        ' a successful update, the new markup goes to ApplyStyle with True, so the
                        ' two calls bracket the change under the ImageEdit history kind.
                        ApplyStyle(StringTable.GetString("ImageEditorLabelStyle", 58817), HistoryState.ChangeKind.ImageEdit, lk.OuterHtml, False, o, Nothing, "", "", False, Nothing, 0)
                        If Document.UpdateImageContent(k, kk, False) Then
                            Dim oy As String = kk.Html
                            ' The icon element is replaced in place by the content's Html.
                            lk.OuterHtml = oy

                            ApplyStyle(StringTable.GetString("ImageEditorLabelStyle", 58817), HistoryState.ChangeKind.ImageEdit, oy, True, o, Nothing, "", "", False, Nothing, 0)
                            UpdateSelectedElementControls()
                        Else
                            ' On a failed update only the undo/redo state is refreshed, and the
                            ' icon keeps its old markup.
                            UndoRedo.Refresh()
                        End If

                        ' Runs after either branch, so a snapshot is taken whether or not the
                        ' update succeeded.
                        Document.CaptureSnapshot()
                    End If
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-959034", 59034), "", False)
        End Try
    End Sub

#Region "Button..."

    ''' <summary>
    ''' Passes the selected id straight on; unlike the other image handlers, this one makes no
    ''' prefix check.
    ''' </summary>
    Private Sub EditImage_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel1Button15.Click
        EditImageItem(Document.SelectedElementId)
    End Sub

#End Region


#Region "Button Selected"
    ''' <summary>
    ''' Sets the button toolbar from the selected button element. It has no Try, so exceptions go to
    ''' the caller; RefreshFormatControls and ButtonStyleMenuItem_Click both call it inside their
    ''' own Try.
    ''' </summary>
    Private Sub UpdateButtonControls()


        Dim l As String = Document.SelectedElementId
        Dim lk As Boolean = l.StartsWith(StringTable.GetString("ButtonElementIDPrefix", 58231))
        If lk Then
            Dim k As HtmlElement = MainBrowser.Document.All(l)
            If k IsNot Nothing Then
                Dim kk As New ButtonElement(k)

                If kk Is Nothing Then Return

                ' The link button is enabled only when the button has a non-empty link.
                ToolPanel2Button3.Enabled = kk.Link.Length > 0
                ' ToolPanel2Button8 is enabled when the clipboard holds any one of five formats
                ' named in the string table.
                ToolPanel2Button8.Enabled = System.Windows.Forms.Clipboard.ContainsData(StringTable.GetString("ClipboardHTML", 58843)) OrElse Clipboard.ContainsData(StringTable.GetString("ClipboardImage", 62721)) OrElse Clipboard.ContainsData(StringTable.GetString("ClipboardFiles", 58803)) OrElse Clipboard.ContainsData(StringTable.GetString("ClipboardOfflineClip", 59186)) OrElse Clipboard.ContainsData(StringTable.GetString("ClipboardImageHidden", 62828))

                ' At most one of the three alignment buttons is passed True. An alignment other
                ' than Left, Center or Right, such as a float value, leaves all three off.
                ApplyPrefixedItemForeColor(ToolPanel2Button4, kk.Alignment = StyleModel.Alignment.Left, StringTable.GetString("ButtonImageSelectedTag", 58427))
                ApplyPrefixedItemForeColor(ToolPanel2Button5, kk.Alignment = StyleModel.Alignment.Center, StringTable.GetString("ButtonImageSelectedTag", 58427))
                ApplyPrefixedItemForeColor(ToolPanel2Button6, kk.Alignment = StyleModel.Alignment.Right, StringTable.GetString("ButtonImageSelectedTag", 58427))

                ' The Tag and tooltip of the image button switch on whether the button element has
                ' an image; the Tag matters because image keys are built from it.
                If kk.HasImage Then
                    ToolPanel2Button9.Tag = StringTable.GetString("StyleFlyOutCurrentItemTag", 61332)
                    ToolPanel2Button9.ToolTipText = StringFormatter.Format(StringTable.GetString("ImageEditorRemoveImage", 59021))
                Else
                    ToolPanel2Button9.Tag = StringTable.GetString("StyleFlyOutNoCurrentItemTag", 58519)
                    ToolPanel2Button9.ToolTipText = StringFormatter.Format(StringTable.GetString("ImageSelectImage", 61713))
                End If



                ' ToolPanel2Button10 is available only for button elements without an image.
                ToolPanel2Button10.Enabled = Not kk.HasImage
                ApplyPrefixedItemForeColor(ToolPanel2Button9, False, StringTable.GetString("ButtonImageSelectedTag", 62758))
            End If
        End If
    End Sub
#End Region

#Region "Style Mode Select"

    ''' <summary>
    ''' Runs whenever any of the twelve button-toolbar items changes its Enabled state, not on
    ''' click. It calls SetItemImageFromTag for that item with the selected-image tag, skipping
    ''' items whose Tag is missing or empty.
    ''' </summary>
    Private Sub ButtonStyleModeItem_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel2Button1.EnabledChanged, ToolPanel2Button2.EnabledChanged, ToolPanel2Button3.EnabledChanged, ToolPanel2Button4.EnabledChanged, ToolPanel2Button5.EnabledChanged, ToolPanel2Button6.EnabledChanged, ToolPanel2Button7.EnabledChanged, ToolPanel2Button8.EnabledChanged, ToolPanel2Button9.EnabledChanged, ToolPanel2Button10.EnabledChanged, ToolPanel2Button11.EnabledChanged, ToolPanel2Button12.EnabledChanged
        Try
            Dim k As ToolStripItem = TryCast(e, ToolStripItem)
            If k Is Nothing Then Return
            ' Checked before ToString, so a missing tag returns early instead of raising.
            If k.Tag Is Nothing Then Return
            If k.Tag.ToString = String.Empty Then Return
            SetItemImageFromTag(k, StringTable.GetString("ButtonImageSelectedTag", 58427))
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-957591", 57591), "", False)
        End Try
    End Sub


    'Button Style Selector
    Private Sub ButtonStyleMenuItem_Click(ByVal e As Object, ByVal m As EventArgs)

        Try
            Dim l As String = Document.SelectedElementId
            If l.StartsWith(StringTable.GetString("ButtonElementIDPrefix", 58231)) Then
                Dim k As ToolStripMenuItem = TryCast(e, ToolStripMenuItem)
                If k IsNot Nothing Then
                    Dim id As Object = k.Tag
                    ' Tags 101 to 105 select image style, borders, margins, button background and
                    ' font effects. Any other tag changes nothing, but the button controls still
                    ' refresh.
                    Select Case id
                        Case 101
                            Document.SetButtonStyleOption(l, StyleModel.StyleOption.ImageStyle)
                        Case 102
                            Document.SetButtonStyleOption(l, StyleModel.StyleOption.ImageStyleBorders)
                        Case 103
                            Document.SetButtonStyleOption(l, StyleModel.StyleOption.ImageStyleMargins)
                        Case 104
                            Document.SetButtonStyleOption(l, StyleModel.StyleOption.ButtonStyleBackground)
                        Case 105
                            Document.SetButtonStyleOption(l, StyleModel.StyleOption.ButtonStyleFontEffects)
                    End Select
                    UpdateButtonControls()
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-959350", 59350), "", False)
        End Try

    End Sub

#End Region

#Region "Button Alignment"


    Private Sub ButtonAlignLeft_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel2Button4.Click
        SetButtonAlignment(StyleModel.Alignment.Left)
    End Sub

    Private Sub ButtonAlignCenter_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel2Button5.Click
        SetButtonAlignment(StyleModel.Alignment.Center)
    End Sub

    Private Sub ButtonAlignRight_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel2Button6.Click
        SetButtonAlignment(StyleModel.Alignment.Right)
    End Sub


    ''' <summary>
    ''' Same lookup as SetImageAlignment, but for buttons, passing the alignment to
    ''' ApplyButtonAction.
    ''' </summary>
    Private Sub SetButtonAlignment(ByVal e As StyleModel.Alignment)
        Try
            Dim l As String = Document.SelectedElementId
            If (l.StartsWith(StringTable.GetString("ButtonElementIDPrefix", 58231))) Then
                Dim k As HtmlElement = MainBrowser.Document.All(l)
                If k IsNot Nothing Then ApplyButtonAction(k, e)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-961113", 61113), "", False)
        End Try
    End Sub

#End Region

    Private Sub ButtonCellEdit_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel2Button12.Click

        Try
            Dim l As String = Document.SelectedElementId
            If l.StartsWith(StringTable.GetString("ButtonElementIDPrefix", 58231)) Then
                Dim k As HtmlElement = MainBrowser.Document.All(l)
                If k IsNot Nothing Then
                    EditSelectorCellElement(k)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-962139", 62139), "", False)
        End Try
    End Sub

    Private Sub ButtonEdit_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel2Button1.Click
        Try
            Dim l As String = Document.SelectedElementId
            If l.StartsWith(StringTable.GetString("ButtonElementIDPrefix", 58231)) Then
                Dim k As HtmlElement = MainBrowser.Document.All(l)
                If k IsNot Nothing Then
                    EditButtonElement(k)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-962428", 62428), "", False)
        End Try
    End Sub


    ''' <summary>
    ''' Two buttons share this handler. True is passed only for ToolPanel2Button3, which
    ''' UpdateButtonControls enables only when the button has a link.
    ''' </summary>
    Private Sub ButtonLink_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel2Button2.Click, ToolPanel2Button3.Click

        Try
            Dim l As String = Document.SelectedElementId
            If l.StartsWith(StringTable.GetString("ButtonElementIDPrefix", 58231)) Then
                Dim k As HtmlElement = MainBrowser.Document.All(l)
                If k IsNot Nothing Then
                    EditHyperlink(k, e Is ToolPanel2Button3)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-961947", 61947), "", False)
        End Try
    End Sub

    Private Sub ButtonToggleStyle_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel2Button8.Click

        Try
            Dim l As String = Document.SelectedElementId
            If (l.StartsWith(StringTable.GetString("ButtonElementIDPrefix", 58231))) Then
                ToggleElementStyle(l)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-959113", 59113), "", False)
        End Try
    End Sub


    Private Sub ButtonEditItem_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel2Button11.Click

        Try
            Dim l As String = Document.SelectedElementId
            If (l.StartsWith(StringTable.GetString("ButtonElementIDPrefix", 58231))) Then
                EditButtonItem(l)
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("EXM-958397", 58397), "", False)
        End Try
    End Sub

    Private Sub ButtonStyleToggle_Click(ByVal e As Object, ByVal m As EventArgs) Handles ToolPanel2Button9.Click
        ToggleButtonStyle()
    End Sub


    ''' <summary>
    ''' Uses the document's selected element directly, without the id prefix check the toolbar
    ''' handlers make. Passing False opens it in the same mode as ToolPanel1Button1.
    ''' </summary>
    Private Sub OpenImageEditor()
        Dim oElement As HtmlElement = Document.GetSelectedElement()
        If oElement IsNot Nothing Then EditImageElement(oElement, False)
    End Sub
End Class
