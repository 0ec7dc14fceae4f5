Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost
    Implements IEditorHost
    Implements IDocumentHost
    ''' <summary>
    ''' Tag passed to ApplyStyle for the before and after snapshots of a button-style or
    ''' social-style edit.
    ''' </summary>
    Private Const k_strTagSS_SocialButtonStyle As String = "SocialButtonStyle"
    Private Const k_strTagSS_SocialButton As String = "SocialButton"
    ''' <summary>
    ''' Function tag that ApplyPrefixedItemForeColor and SetItemImageFromTag use to treat a toolbar
    ''' item as a toggle.
    ''' </summary>
    Private Const k_strTagButtonFunction_Toggle As String = "Toggle"
    Private Const k_strToolbarButtonRowType_Vertical As String = "Vertical"
    Private Const k_strToolbarButtonRowType_Horizontal As String = "Horizontal"
    ''' <summary>
    ''' Clipboard formats; any one of them being present enables m_SocialSize.
    ''' </summary>
    Private Const k_strClipboardType_SocialButtonObj As String = "SocialButtonObj"
    Private Const k_strClipboardType_SocialButtonImgObj As String = "SocialButtonImgObj"
    Private Const k_strClipboardType_SocialButtonTextObj As String = "SocialButtonTextObj"
    Private m_SocialSize As ToolStripItem


    ''' <summary>
    ''' Flips the Toggled state of the selected button. ApplyStyle with False records the before
    ''' HTML, and after a successful EditButtonElement the new HTML is written and recorded with
    ''' True. If the edit fails, the pending undo step is cancelled. EndEdit runs on both outcomes.
    ''' </summary>
    Private Sub ToggleButtonStyle()

        Try

            Dim strCurElementID As String = Document.SelectedElementId

            If Not strCurElementID.StartsWith("") Then
                Return
            End If

            strCurElementID = strCurElementID.Replace("", "")

            Dim el As HtmlElement = MainBrowser.Document.GetElementById(strCurElementID)

            If el Is Nothing Then
                Return
            End If

            Dim Btn As New ButtonElement(el)
            If Btn Is Nothing Then
                Return
            End If

            ' The before-state snapshot opens the undo step that CancelStep discards on failure.
            ApplyStyle(k_strTagSS_SocialButtonStyle, HistoryState.ChangeKind.Button, el.OuterHtml, False, ElementHelper.GetElementId(el), Nothing, "", "", False, Nothing, 0)

            Btn.Toggled = Not Btn.Toggled

            ' The after snapshot is taken from Btn.Result once the element's OuterHtml has been
            ' replaced.
            If Document.EditButtonElement(el, Btn, False) Then

                Dim str As String
                str = Btn.Result

                el.OuterHtml = str

                ApplyStyle(k_strTagSS_SocialButtonStyle, HistoryState.ChangeKind.Button, str, True, ElementHelper.GetElementId(el), Nothing, "", "", False, Nothing, 0)

                RefreshToolbarState()
            Else
                UndoRedo.CancelStep()
            End If

            Document.EndEdit()

        Catch ex As Exception
            AppUtilities.LogError(ex, "MelroliaSocialStyler", "", False)
        End Try

    End Sub


    ''' <summary>
    ''' Syncs the toolbar with the selected social group. The three alignment buttons are colored by
    ''' the group alignment, the separator's Tag and tooltip show the orientation, and transpose is
    ''' disabled for vertical groups. There is no Try here, so exceptions reach the caller's
    ''' handler.
    ''' </summary>
    Private Sub RefreshToolbarState()

        Dim strCurElementID As String = Document.SelectedElementId

        If strCurElementID.StartsWith(AppUtilities.k_strElementIDPrefixSocial) Then

            Dim el As HtmlElement

            el = MainBrowser.Document.All(strCurElementID)

            If Not el Is Nothing Then

                Dim SI As New ContentTransform(el)

                If SI Is Nothing Then
                    Return
                End If

                ' Enabled when the clipboard holds any of the three social button formats.
                m_SocialSize.Enabled = Clipboard.ContainsData(k_strClipboardType_SocialButtonObj) OrElse Clipboard.ContainsData(k_strClipboardType_SocialButtonImgObj) OrElse Clipboard.ContainsData(k_strClipboardType_SocialButtonTextObj)

                ApplyPrefixedItemForeColor(ToolPanel3Button2, SI.Group_HorizAlign = StyleModel.Alignment.Left, k_strTagButtonFunction_Toggle)
                ApplyPrefixedItemForeColor(ToolPanel3Button3, SI.Group_HorizAlign = StyleModel.Alignment.Center, k_strTagButtonFunction_Toggle)
                ApplyPrefixedItemForeColor(ToolPanel3Button4, SI.Group_HorizAlign = StyleModel.Alignment.Right, k_strTagButtonFunction_Toggle)

                If SI.Group_bVertical Then
                    sep_Align.Tag = k_strToolbarButtonRowType_Vertical
                    sep_Align.ToolTipText = StringFormatter.Format("Toolbar/ButtonGroup/TooltipText/Vertical")
                Else
                    sep_Align.Tag = k_strToolbarButtonRowType_Horizontal
                    sep_Align.ToolTipText = StringFormatter.Format("Toolbar/ButtonGroup/TooltipText/Horizontal")
                End If

                ' Transpose is only offered for horizontal groups.
                tbl_TransposeButton.Enabled = Not SI.Group_bVertical

                ApplyPrefixedItemForeColor(sep_Align, False, k_strTagButtonFunction_Toggle)

            End If

        End If

    End Sub


    ''' <summary>
    ''' Runs when any of the ten buttons changes its Enabled state, not on click. Items with no Tag
    ''' or an empty Tag are skipped; the others get their image updated from their Tag.
    ''' </summary>
    Private Sub OnToolItemClick2(sender As Object, e As EventArgs) Handles ToolPanel3Button1.EnabledChanged, ToolPanel3Button2.EnabledChanged, ToolPanel3Button3.EnabledChanged, ToolPanel3Button4.EnabledChanged, ToolPanel3Button5.EnabledChanged, ToolPanel3Button6.EnabledChanged, ToolPanel3Button7.EnabledChanged, ToolPanel3Button8.EnabledChanged, ToolPanel3Button9.EnabledChanged, ToolPanel3Button10.EnabledChanged

        Try

            Dim SelectedMenuItem As ToolStripItem = TryCast(sender, ToolStripItem)

            If SelectedMenuItem Is Nothing Then
                Return
            ElseIf SelectedMenuItem.Tag Is Nothing Then
                Return
            ElseIf SelectedMenuItem.Tag.ToString = String.Empty Then
                Return
            End If

            SetItemImageFromTag(SelectedMenuItem, k_strTagButtonFunction_Toggle)


        Catch ex As Exception
            AppUtilities.LogError(ex, "MelroliaStyler", "", False)
        End Try

    End Sub


    ''' <summary>
    ''' Maps menu Tags 101, 102 and 103 to the three social style options. Select Case on an Object
    ''' Tag compares by value, and any other Tag applies nothing, though the toolbar is still
    ''' refreshed.
    ''' </summary>
    Private Sub OnSocialStyleMenuClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim strCurElementID As String = Document.SelectedElementId

            If Not (strCurElementID.StartsWith(AppUtilities.k_strElementIDPrefixSocial)) Then
                Return
            End If

            Dim SelectedMenuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)

            If SelectedMenuItem Is Nothing Then
                Return
            End If

            Dim sMyTag As Object
            sMyTag = SelectedMenuItem.Tag

            Select Case sMyTag
                Case 101
                    Document.ApplySocialStyleOption(strCurElementID, StyleModel.StyleOption.SocialStyle)
                Case 102
                    Document.ApplySocialStyleOption(strCurElementID, StyleModel.StyleOption.SocialStyleIcons)
                Case 103
                    Document.ApplySocialStyleOption(strCurElementID, StyleModel.StyleOption.SocialStyleMargins)

            End Select

            RefreshToolbarState()

        Catch ex As Exception
            AppUtilities.LogError(ex, "MelroliaStyler", "", False)
        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds the social element's inner HTML from the document's style, inside a before/after
    ''' undo step. Exit Try jumps past the Catch, so the reset of m_bHoldSelectionUpdate after the
    ''' block still runs.
    ''' </summary>
    Private Sub ApplySocialStyle(ByVal setval As HtmlElement)

        Try
            If setval Is Nothing Then
                Exit Try
            ElseIf Not (ElementHelper.GetElementId(setval).StartsWith(AppUtilities.k_strElementIDPrefixSocial)) Then
                Exit Try
            End If

            Dim SI As New ContentTransform(setval)
            If SI Is Nothing Then
                Exit Try
            End If

            ApplyStyle(k_strTagSS_SocialButtonStyle, HistoryState.ChangeKind.SocialStyle, SI.Style.Html, False, ElementHelper.GetElementId(setval), Nothing, "", "", False, Nothing, 0)

            ' Held True during the rebuild and cleared after the Try block on every path.
            m_bHoldSelectionUpdate = True

            Dim NewSI As ContentTransform = Document.BuildSocialStyle(setval.Id)

            If NewSI IsNot Nothing Then

                Application.DoEvents()

                ' Only the inner HTML is replaced here, so the element itself and its id stay in
                ' place.
                setval.InnerHtml = NewSI.Result

                Document.EndEdit()

                ApplyStyle(k_strTagSS_SocialButtonStyle, HistoryState.ChangeKind.SocialStyle, NewSI.Style.Html, True, ElementHelper.GetElementId(setval), Nothing, "", "", False, Nothing, 0)

            Else
                UndoRedo.CancelStep()
            End If

        Catch ex As Exception
            ' An exception after the before snapshot would otherwise leave that undo step open.
            UndoRedo.CancelStep()
            AppUtilities.LogError(ex, "MelroliaSocialStyler", "", False)
        End Try

        m_bHoldSelectionUpdate = False

    End Sub


    ''' <summary>
    ''' Rebuilds a horizontal social group in restored form inside an undo step and logs a journal
    ''' entry. Vertical groups are left unchanged. The Finally block hides the lightbox on every
    ''' path.
    ''' </summary>
    Private Sub RestoreSocialElement()

        Dim el As HtmlElement

        Try

            Dim strCurElementID As String = Document.SelectedElementId

            If strCurElementID.StartsWith(AppUtilities.k_strElementIDPrefixSocial) Then

                el = MainBrowser.Document.GetElementById(strCurElementID)


                If Not el Is Nothing Then
                    Dim SI As New ContentTransform(el)

                    If SI IsNot Nothing Then
                        If SI.Group_bVertical = True Then
                            Exit Sub
                        End If

                        ApplyStyle(k_strTagSS_SocialButtonStyle, HistoryState.ChangeKind.Social, el.OuterHtml, False, strCurElementID, Nothing, "", "", False, Nothing, 0)

                        ' The block images are read before OuterHtml is replaced and are added
                        ' back afterwards with AddBlocksWithWidthCheck.
                        Dim lstBlocks As List(Of StyleModel.BlockImage) = Document.GetBlockImages(strCurElementID)
                        Dim NewSI As ContentTransform = Document.BuildRestoredSocial(el.Id)

                        If NewSI IsNot Nothing Then
                            Dim str As String
                            str = NewSI.Result

                            el.OuterHtml = str

                            ApplyStyle(k_strTagSS_SocialButtonStyle, HistoryState.ChangeKind.Social, str, True, strCurElementID, Nothing, "", "", False, Nothing, 0)

                            AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, "shrink social buttons")

                            Document.EndEdit()

                            AddBlocksWithWidthCheck(lstBlocks)
                        Else
                            UndoRedo.CancelStep()
                        End If


                    End If

                End If

            End If
        Catch ex As Exception
            UndoRedo.CancelStep()
            AppUtilities.LogError(ex, "MelroliaSocialStyler", "", False)
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

    End Sub


    ''' <summary>
    ''' The three alignment buttons route to ApplyAlignment with their own alignment.
    ''' </summary>
    Private Sub OnAlignLeftClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolPanel3Button2.Click

        ApplyAlignment(StyleModel.Alignment.Left)

    End Sub


    Private Sub OnAlignCenterClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolPanel3Button3.Click

        ApplyAlignment(StyleModel.Alignment.Center)

    End Sub


    Private Sub OnAlignRightClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolPanel3Button4.Click

        ApplyAlignment(StyleModel.Alignment.Right)

    End Sub


    ''' <summary>
    ''' Applies the alignment only when the selection has the social id prefix and the element is
    ''' found through Document.All.
    ''' </summary>
    Private Sub ApplyAlignment(alignment As StyleModel.Alignment)

        Dim el As HtmlElement

        Try

            Dim strElId As String = Document.SelectedElementId

            If strElId.StartsWith(AppUtilities.k_strElementIDPrefixSocial) Then

                el = MainBrowser.Document.All(strElId)

                If Not el Is Nothing Then
                    ApplySocialWidget(el, alignment)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, "MelroliaSocialStyler", "", False)
        End Try

    End Sub


    ''' <summary>
    ''' Button 10 opens the text cell editor on the selected social element.
    ''' </summary>
    Private Sub OnElementCommandClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolPanel3Button10.Click

        Dim el As HtmlElement

        Try

            Dim str_CurElementID As String = Document.SelectedElementId

            If str_CurElementID.StartsWith(AppUtilities.k_strElementIDPrefixSocial) Then

                el = MainBrowser.Document.All(str_CurElementID)


                If Not el Is Nothing Then
                    EditTextCellElement(el)
                End If

            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, "MelroliaSocialStyler", "", False)
        End Try

    End Sub


    ''' <summary>
    ''' Button 1 opens the social element editor on the selected element.
    ''' </summary>
    Private Sub OnElementAltCommandClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolPanel3Button1.Click

        Dim el As HtmlElement

        Try

            Dim str_CurElementID As String = Document.SelectedElementId

            If str_CurElementID.StartsWith(AppUtilities.k_strElementIDPrefixSocial) Then

                el = MainBrowser.Document.All(str_CurElementID)


                If Not el Is Nothing Then
                    EditSocialElement(el)
                End If

            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, "MelroliaSocialStyler", "", False)
        End Try

    End Sub


    Private Sub OnApplySocialStyleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolPanel3Button6.Click

        Dim el As HtmlElement

        Try

            Dim str_CurElementID As String = Document.SelectedElementId

            If str_CurElementID.StartsWith(AppUtilities.k_strElementIDPrefixSocial) Then

                el = MainBrowser.Document.All(str_CurElementID)

                If Not el Is Nothing Then
                    ApplySocialStyle(el)
                End If

            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, "MelroliaSocialStyler", "", False)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the edit flow for the selected social element by its id string rather than by library
    ''' item id.
    ''' </summary>
    Private Sub OnOpenElementClick(sender As Object, e As EventArgs) Handles ToolPanel3Button9.Click

        Try

            Dim strID As String = Document.SelectedElementId

            If Not strID.StartsWith(AppUtilities.k_strElementIDPrefixSocial) Then

                Exit Sub
            End If

            EditSocialItem(strID)

        Catch ex As Exception
            AppUtilities.LogError(ex, "MelroliaStyler", "", False)
        End Try
    End Sub


    Private Sub OnToggleSocialClick(sender As Object, e As EventArgs) Handles ToolPanel3Button7.Click

        ToggleSocialElement()

    End Sub


    Private Sub OnRestoreSocialClick(sender As Object, e As EventArgs) Handles ToolPanel3Button8.Click

        RestoreSocialElement()

    End Sub


    ''' <summary>
    ''' Switches the selected group between vertical and horizontal. The after snapshot is recorded
    ''' before OuterHtml is replaced, in the reverse order from ToggleButtonStyle. A failed
    ''' EditSocialTransform cancels the undo step, and EndEdit runs on both outcomes.
    ''' </summary>
    Private Sub ToggleSocialElement()
        Try

            Dim strCurElementID As String = Document.SelectedElementId

            If Not (strCurElementID.StartsWith(AppUtilities.k_strElementIDPrefixSocial)) Then
                Return
            End If

            Dim el As HtmlElement = MainBrowser.Document.GetElementById(strCurElementID)

            If el Is Nothing Then
                Return
            End If

            Dim SI As New ContentTransform(el)

            If SI Is Nothing Then
                Return
            End If

            ' The orientation is flipped on the wrapper first; EditSocialTransform then builds the
            ' new HTML in SI.Result.
            SI.Group_bVertical = Not SI.Group_bVertical

            ApplyStyle(k_strTagSS_SocialButton, HistoryState.ChangeKind.Social, el.OuterHtml, False, el.Id, Nothing, "", "", False, Nothing, 0)

            If Document.EditSocialTransform(el, SI) Then
                Dim Str As String
                Str = SI.Result

                ApplyStyle(k_strTagSS_SocialButton, HistoryState.ChangeKind.Social, Str, True, el.Id, Nothing, "", "", False, Nothing, 0)

                el.OuterHtml = Str

                RefreshToolbarState()
            Else
                UndoRedo.CancelStep()
            End If

            Document.EndEdit()

        Catch ex As Exception
            AppUtilities.LogError(ex, "MelroliaSocialStyler", "", False)
        End Try

    End Sub


End Class
