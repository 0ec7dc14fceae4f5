Imports msplugin.clsMsPlugin

Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements IMelroliaExportPluginHost
    Implements IEditorHost
    Implements IDocumentHost
    ''' <summary>
    ''' True only while EditNewsletterStyle applies the changes from an accepted settings dialog. It
    ''' is set after the first round of ApplyStyle calls, and the method's Finally block sets it
    ''' back to False on every way out, including early returns and exceptions.
    ''' </summary>
    Private m_bIsNewsletterStyle As Boolean
#Region "Methods"
    ''' <summary>
    ''' Checks for a  block width mismatch of incoming block.
    ''' Shows the BlockAddConfirm form if the width does not match.
    ''' And returns corresponding result.
    ''' </summary>
    ''' <returns>The user choice if shown or Unnecessary otherwise</returns>
    Private Function ResolveWidthChange(ByVal p_nIncomingBlockBaseWidth As Integer, ByVal p_nIncomingBlockFinalWidth As Integer) As BodyWidthAction
        ' Undo is the default result. Cancelling either prompt, an Undo choice, any unlisted
        ' dialog result or a caught exception all return Undo.
        Dim objResult As BodyWidthAction = BodyWidthAction.Undo
        Try
            ' Only an incoming block narrower than the body asks the user anything. For example, a
            ' base width of 600 with a BodyWidth of 580 returns Unnecessary at once, and no
            ' lightbox or dialog is shown.
            If p_nIncomingBlockBaseWidth >= Document.BodyWidth Then
                Return BodyWidthAction.Unnecessary
            End If

            Dim strMessage As String = String.Empty
            Dim strResizeImagesText As String = String.Empty
            Dim strKeepImagesText As String = String.Empty
            Dim strCancelText As String = String.Empty

            ' A final width of 0 gets a plain OK/Cancel question, where OK means
            ' AdaptNewsletterOnly. Any other final width gets the three-way confirm dialog, which
            ' can also choose to resize images.
            If p_nIncomingBlockFinalWidth = 0 Then
                strMessage = StringFormatter.Format(StringTable.GetString("", 58623), CStr(p_nIncomingBlockBaseWidth), CStr(Document.BodyWidth)) & vbNewLine & StringFormatter.Format(StringTable.GetString("", 61468), CStr(Document.BodyWidth))
                ' The lightbox is raised before the modal prompt, and this function does not lower
                ' it again.
                SetLightboxVisible(True, True, 0UI)
                If AppUtilities.ShowMessage(Me, strMessage, CType(MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, AppUtilities.MessageSeverity)) = MsgBoxResult.Cancel Then
                    Return objResult
                End If

                objResult = BodyWidthAction.AdaptNewsletterOnly
            Else
                strMessage = StringFormatter.Format(StringTable.GetString("", 58623), CStr(p_nIncomingBlockBaseWidth), CStr(Document.BodyWidth)) & vbNewLine & _
                             StringFormatter.Format(StringTable.GetString("", 59549)) & vbNewLine & _
                             StringFormatter.Format(StringTable.GetString("", 63742))

                strResizeImagesText = StringFormatter.Format(StringTable.GetString("", 59309))
                strKeepImagesText = StringFormatter.Format(StringTable.GetString("", 61018))
                strCancelText = StringFormatter.Format(StringTable.GetString("", 63584))

                Using frm As New GarroVo.frmBlockAddConfirm(strMessage, strResizeImagesText, strKeepImagesText, strCancelText)
                    SetLightboxVisible(True, True, 0UI)
                    frm.ShowDialog(Me)
                    Select Case frm.Result
                        ' Returns straight out of the Using block, so the dialog is still disposed
                        ' and objResult is still Undo.
                        Case GarroVo.frmBlockAddConfirm.MelroliaBlockWidthCheckResult.Cancel
                            'do nothing
                            Return objResult 'note: return

                        Case GarroVo.frmBlockAddConfirm.MelroliaBlockWidthCheckResult.AddWithoutResize
                            objResult = BodyWidthAction.AdaptNewsletterOnly

                        Case GarroVo.frmBlockAddConfirm.MelroliaBlockWidthCheckResult.AddWithResize
                            objResult = BodyWidthAction.AdaptNewsletterAndImages

                        Case GarroVo.frmBlockAddConfirm.MelroliaBlockWidthCheckResult.Undo
                            objResult = BodyWidthAction.Undo

                    End Select
                End Using
            End If
            ' Lets pending window messages run once the dialog has closed. The two early returns
            ' skip this step.
            My.Application.DoEvents()
        Catch ex As Exception
            ' Errors are logged without rethrowing, so the caller gets whatever objResult held at
            ' that moment.
            AppUtilities.LogError(ex, StringTable.GetString("", 58903), "", False)
        End Try

        Return objResult
    End Function

    ''' <summary>
    ''' Changes selection of style combobox and 
    ''' handles de-/adding of recent combobox item
    ''' </summary>
    ''' <param name="p_bState">
    '''     True to add or update the recent item
    '''     False to remove the recent item
    ''' </param>
    ''' <param name="p_strStyleName">
    '''     Optional input text (will be selected) 
    '''     In case of selecting existing style use it to highlight matching combobox styles.
    ''' </param>
    ''' <param name="p_imgBackground">
    '''     Optional image for factory base style combobox items without icon.
    ''' </param>
    Private Sub UpdateStyleList(ByVal p_bState As Boolean, ByVal p_strStyleName As String, Optional ByVal p_imgBackground As Image = Nothing)
        Try
            ' Used as the "no recent item" sentinel for nCurrentRecentIndex.
            Const CB_ERR As Integer = -1 'not found
            Dim nCurrentRecentIndex As Integer = CB_ERR

            'find recent entry
            For nItemIndex As Integer = 0 To cboStyles.Items.Count - 1
                Dim oStyleInfo As StyleItem = TryCast(cboStyles.Items(nItemIndex), StyleItem)

                If Not (oStyleInfo Is Nothing) AndAlso (oStyleInfo.IsRecent = True) Then
                    'remember recent
                    nCurrentRecentIndex = nItemIndex
                    Exit For
                End If
            Next
            'make sure recent is in sync
            If p_bState = True Then
                'select recent item - prepare item
                Dim oIcon As Object = Nothing
                ' This formatted default becomes the name when no recent item exists and the
                ' combobox text is empty. It also stays the name, and is written to
                ' Document.SelectedStyleName, whenever an existing recent item is kept unchanged.
                Dim srtNewStyleName As String = StringFormatter.Format(StringTable.GetString("", 59201))

                ' The name and icon are worked out here only when a new recent entry has to be
                ' created. An existing recent entry is handled in the ElseIf branch below.
                If nCurrentRecentIndex < 0 Then
                    If p_strStyleName = String.Empty Then
                        Dim strSelStyleText As String = CType(cboStyles, ComboBox).Text.Trim()
                        If strSelStyleText.Length <> 0 Then
                            ' For example, with combobox text "Blue", the name becomes the
                            ' looked-up prefix followed by "Blue".
                            srtNewStyleName = StringTable.GetString("", 62920) & strSelStyleText
                        End If

                        'yes get the old info image as background
                        Dim oStyleItem As StyleItem = TryCast(cboStyles.SelectedItem, StyleItem)
                        If Not oStyleItem Is Nothing Then
                            ' Takes over the icon of the style currently selected, so the new
                            ' recent entry looks like the style it came from.
                            oIcon = oStyleItem.Entry.Icon
                        End If
                    Else
                        'styles from preset are selected
                        srtNewStyleName = p_strStyleName
                    End If
                End If

                'update or add recent item
                If nCurrentRecentIndex < 0 Then

                    'update or add recent item
                    Dim oRecentStyleInfo As New StyleItem(srtNewStyleName, False, True)

                    'create and update recent items info (display name or 'Selected' * - tooltip *)
                    ApplyDefaultColors(oRecentStyleInfo, srtNewStyleName)

                    oRecentStyleInfo.IsRecent = True 'mark as recent

                    If oIcon Is Nothing Then
                        ' The caller's image is used only when the selected style supplied no
                        ' icon.
                        oIcon = p_imgBackground
                    End If

                    'Set background image that was found before
                    If Not oRecentStyleInfo.Entry Is Nothing Then
                        oRecentStyleInfo.Entry.Icon = CType(oIcon, Image)
                    End If

                    ' The recent entry always sits at index 0, ahead of the library styles.
                    cboStyles.Items.Insert(0, oRecentStyleInfo) 'add as new recent item

                    nCurrentRecentIndex = 0 'done with adding recent item to combobox

                ElseIf Not (p_strStyleName.Length = 0) Then
                    'update recent style on incoming (user changed style)

                    'make sure new style is  different from old style
                    Dim oExistingStyleInfo As StyleItem = TryCast(cboStyles.Items(nCurrentRecentIndex), StyleItem)

                    'item exists and style text changed?
                    If Not (oExistingStyleInfo Is Nothing) AndAlso (oExistingStyleInfo.ToString() <> p_strStyleName) Then

                        'update or add recent item
                        If Not (oExistingStyleInfo.Entry Is Nothing) Then
                            'snapshot
                            oIcon = oExistingStyleInfo.Entry.Icon
                        End If

                        ' The old entry is removed before the new one is inserted at 0, so the
                        ' list keeps a single recent item.
                        cboStyles.Items.RemoveAt(nCurrentRecentIndex) 'remove old recent entry

                        'update or add recent item
                        srtNewStyleName = p_strStyleName
                        Dim oRecentStyleInfo As New StyleItem(p_strStyleName, False, True)
                        oRecentStyleInfo.IsRecent = True 'mark as recent

                        'create and update recent items info (display name or 'Selected' * - tooltip *)
                        ApplyDefaultColors(oRecentStyleInfo, srtNewStyleName)

                        'Set background image that was found earlier 
                        If Not (oRecentStyleInfo.Entry Is Nothing) Then
                            oRecentStyleInfo.Entry.Icon = CType(oIcon, Image)
                        End If

                        cboStyles.Items.Insert(0, oRecentStyleInfo) 'add as new recent item
                        nCurrentRecentIndex = 0 'done with updating recent item on combobox

                    End If

                End If

                ' Selects the recent entry and stores it as the last valid style. The Document
                ' then records the computed name.
                CType(cboStyles, ComboBox).SelectedIndex = nCurrentRecentIndex

                m_oLastValidStyle = CType(cboStyles.SelectedItem, StyleItem)

                Document.SelectedStyleName = srtNewStyleName

            Else
                'remove recent item in style box
                If nCurrentRecentIndex < 0 Then
                    ' Nothing to remove. SelectedStyleName and m_oLastValidStyle are left as they
                    ' were.
                    Return 'do nothing we do not have a recent item
                End If

                'Remove recent items in combobox
                cboStyles.Items.RemoveAt(nCurrentRecentIndex)
            End If
        Catch ex As Exception
            ' Failures are only logged, so the combobox can be left half-updated, for example
            ' after a removal but before the insert.
            AppUtilities.LogError(ex, StringTable.GetString("", 59484), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the StyleItem's Entry from the document's default styles, and only when it has no
    ''' Entry yet. A null item or an existing Entry returns with nothing changed.
    ''' </summary>
    Private Sub ApplyDefaultColors(ByVal p_oRecentStyleInfo As StyleItem, ByVal p_strStyleText As String)
        If p_oRecentStyleInfo Is Nothing Then
            Return
        End If

        If Not p_oRecentStyleInfo.Entry Is Nothing Then
            Return
        End If

        p_oRecentStyleInfo.Entry = New StyleItem.PageStyle2
        Dim oStyleEntry As StyleItem.PageStyle2 = p_oRecentStyleInfo.Entry

        With oStyleEntry
            .Name = p_strStyleText
            ' A non-customer item is marked as factory.
            .IsFactory = Not p_oRecentStyleInfo.IsCustomer

            ' Color1 fallback chain: the default cell color, then the default block color if the
            ' cell color is transparent, then Color5 if both are transparent. Colors are compared
            ' by ARGB value.
            If Document.DefaultStyleCell.Color.ToArgb = Color.Transparent.ToArgb Then
                'Uncategorized colors
                'this is a fallback on unclean themedefinitions
                If Document.DefaultStyleBlock.Color.ToArgb = Color.Transparent.ToArgb Then
                    ' Color5 is assigned only at the end of this With block. At this point it
                    ' holds whatever a new PageStyle2 starts with, not Document.PageColor.
                    .Color1 = .Color5
                Else
                    .Color1 = Document.DefaultStyleBlock.Color
                End If
            Else
                .Color1 = Document.DefaultStyleCell.Color
            End If

            .Color2 = Document.DefaultFontBody.Forecolor
            .Color3 = Document.DefaultFontTitle.Forecolor
            .Color4 = Document.DefaultStyleButton.TitleStyle.Backcolor
            .Color5 = Document.PageColor
        End With
    End Sub

    ''' <summary>
    ''' Opens the style editor that matches the element kind
    ''' </summary>
    Private Sub DispatchElementAction(ByVal sender As Object, ByVal e As StyleLibraryControl.AreaEventArgs) Handles StylesElements.StyleClick
        ' Each library area opens its own editor. An ElementKind not listed here does nothing.
        Select Case e.Area
            Case StyleLibraryControl.ElementKind.Newsletter

                EditNewsletterStyle()

            Case StyleLibraryControl.ElementKind.Block

                EditBlockStyle()

            Case StyleLibraryControl.ElementKind.Cell

                EditCellStyle()

            Case StyleLibraryControl.ElementKind.Image

                EditImageStyle()

            Case StyleLibraryControl.ElementKind.Button

                EditButtonStyle()

            Case StyleLibraryControl.ElementKind.Text

                EditTextStyles()

            Case StyleLibraryControl.ElementKind.Social

                EditSocialStyle()

        End Select
    End Sub

    ''' <summary>
    ''' Sets the translated caption of the element kind.
    ''' </summary>
    Private Sub SetElementCaption(ByVal sender As Object, ByVal e As StyleLibraryControl.LibraryEventArgs) Handles StylesElements.StyleApplyTooltip
        Try
            ' The Newsletter area has no case, so its tooltip text is left as the event supplied
            ' it.
            Select Case e.Area
                Case StyleLibraryControl.ElementKind.Block
                    e.ToolTipText = StringFormatter.Format(StringTable.GetString("", 62086))
                Case StyleLibraryControl.ElementKind.Cell
                    e.ToolTipText = StringFormatter.Format(StringTable.GetString("", 59772))
                Case StyleLibraryControl.ElementKind.Image
                    e.ToolTipText = StringFormatter.Format(StringTable.GetString("", 59464))
                Case StyleLibraryControl.ElementKind.Button
                    e.ToolTipText = StringFormatter.Format(StringTable.GetString("", 59058))
                Case StyleLibraryControl.ElementKind.Social
                    e.ToolTipText = StringFormatter.Format(StringTable.GetString("", 60202))
                Case StyleLibraryControl.ElementKind.Text
                    e.ToolTipText = StringFormatter.Format(StringTable.GetString("", 62335))
            End Select
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 60078), "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the newsletter settings dialog and applies the changed body settings
    ''' </summary>
    Private Sub EditNewsletterStyle()
        Try
            ' With no document there is no dialog. The Finally block still runs and lowers the
            ' lightbox.
            If Document Is Nothing Then
                Return
            End If

            Dim nNewWidth As Integer = 0
            Dim nCurrentWidth As Integer = 0
            SetLightboxVisible(True, True, 0UI)
            Using dlg As New PageColorDialog(Document)
                If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Dim nAskChange As Integer = 0
                    Dim nAffectedChanges As Integer = 0

                    ' Counts the non-width settings the user changed (RTL, page color, split mode)
                    ' so that a single undo kind can be chosen below. The RTL combo counts as
                    ' right-to-left when index 1 is selected.
                    If Not (Document.BodyRtl = (dlg.cboRtl.SelectedIndex = 1)) Then
                        nAffectedChanges += 1
                    End If

                    If Document.PageColor <> dlg.ccbPagecolor.SelectedColor Then
                        nAffectedChanges += 1
                    End If

                    If Not (AppUtilities.DefaultSplit = dlg.cboSplitMode.SplitId) Then
                        nAffectedChanges += 1
                    End If

                    ' A width change picks its kind from the document's composite mode. For
                    ' example, with mode None and the page color also changed, nAffectedChanges is
                    ' 1, so nAskChange is 2 (resize including images). With mode None and only the
                    ' width changed, it is 1.
                    If CType(Document.BodyWidth, Decimal) <> dlg.nudBodyWidth.Value Then
                        Select Case Document.GetCompositeMode("")
                            Case StyleModel.CompositeMode.None
                                If nAffectedChanges > 0 Then
                                    nAskChange = 2
                                Else
                                    nAskChange = 1
                                End If
                            Case StyleModel.CompositeMode.PlainImagesOnly
                                nAskChange = 2
                            Case StyleModel.CompositeMode.IncludeComposits
                                nAskChange = 3
                        End Select

                    Else
                        Dim nEvaluateBoolean As Boolean = True
                        ' The comparisons with True are just the plain conditions. No changed
                        ' setting means there is nothing to record, so the method returns, and
                        ' Finally still lowers the lightbox.
                        If nEvaluateBoolean = (nAffectedChanges = 0) Then
                            Return 'End sub, no need to revert
                        End If

                        ' Two or more changes, or a split change alone, use kind 2. A lone RTL
                        ' change uses 4, and a lone page color change uses 5.
                        If nEvaluateBoolean = (nAffectedChanges > 1) Then
                            nAskChange = 2
                        ElseIf nEvaluateBoolean = (Not Document.BodyRtl = (dlg.cboRtl.SelectedIndex = 1)) Then
                            nAskChange = 4
                        ElseIf nEvaluateBoolean = (Document.PageColor <> dlg.ccbPagecolor.SelectedColor) Then
                            nAskChange = 5
                        ElseIf nEvaluateBoolean = (Not AppUtilities.DefaultSplit = dlg.cboSplitMode.SplitId) Then
                            nAskChange = 2
                        End If
                    End If

                    ' First of two matching ApplyStyle calls: this one passes False and runs
                    ' before any setting is written. The arguments are read from Document at call
                    ' time, so for case 4 this call passes the old BodyRtl, and the later call
                    ' passes the value taken from the dialog.
                    Select Case nAskChange
                        Case 1
                            'Resize body
                            ApplyStyle(StringTable.GetString("", 61194), HistoryState.ChangeKind.ResizeBody, Document.BodyWidth, False, String.Empty, Nothing, String.Empty, String.Empty, False, Nothing, 0)
                        Case 2
                            'Resize body(Include images)
                            ApplyStyle(StringTable.GetString("", 61194), HistoryState.ChangeKind.ResizeBody, Document.GetBodyResizeUndoData(False, False), False, String.Empty, Nothing, String.Empty, String.Empty, False, Nothing, 0)
                        Case 3
                            'Resize body(Include composits)
                            ApplyStyle(StringTable.GetString("", 61194), HistoryState.ChangeKind.ResizeBody, Document.GetBodyResizeUndoData(True, False), False, String.Empty, Nothing, String.Empty, String.Empty, False, Nothing, 0)
                        Case 4
                            'BodyRTL
                            ApplyStyle(StringTable.GetString("", 61194), HistoryState.ChangeKind.BodyRTL, Document.BodyRtl, False, String.Empty, Nothing, String.Empty, String.Empty, False, Nothing, 0)
                        Case 5
                            'BodyBgColor
                            ApplyStyle(StringTable.GetString("", 61194), HistoryState.ChangeKind.BodyBgColor, Document.PageColor.ToArgb(), False, String.Empty, Nothing, String.Empty, String.Empty, False, Nothing, 0)
                    End Select

                    ' Raised only between the two ApplyStyle rounds, that is, while the new
                    ' settings are being written.
                    Me.m_bIsNewsletterStyle = True

                    'if body width was different, get actual base width for correct conversion (depending if internal change was accepted)
                    If CType(Document.BodyWidth, Decimal) <> dlg.nudBodyWidth.Value Then
                        nCurrentWidth = Convert.ToInt32(dlg.nudBodyWidth.Value)
                        nNewWidth = Document.GetBlockBaseWidthFromPercent(nCurrentWidth)
                    End If

                    'set new globals independent of verification result
                    Document.BodyRtl = (dlg.cboRtl.SelectedIndex = 1)

                    If Document.PageColor <> dlg.ccbPagecolor.SelectedColor Then
                        ApplyPageColor(dlg.ccbPagecolor.SelectedColor, False)
                    End If

                    Dim bDidSetNewSplit As Boolean = False
                    If (Not (AppUtilities.DefaultSplit = dlg.cboSplitMode.SplitId)) Then
                        Dim nLastSplit As Integer = AppUtilities.DefaultSplit
                        ' The old split is kept because InitDefaultSplits needs it. When
                        ' InitDefaultSplits returns True, the style list gets a recent entry and
                        ' the browser view is refreshed after the second ApplyStyle.
                        AppUtilities.DefaultSplit = dlg.cboSplitMode.SplitId

                        'Only relevant for new blocks
                        If Document.InitDefaultSplits(nLastSplit) Then
                            'Update the style list so that the combobox is kept up to date
                            UpdateStyleList(True, String.Empty, Nothing)
                            bDidSetNewSplit = True
                        End If
                    End If

                    ' Second ApplyStyle call, passing True, made after the new settings have been
                    ' written.
                    Select Case nAskChange
                        Case 1
                            'Resize body
                            ApplyStyle(StringTable.GetString("", 61194), HistoryState.ChangeKind.ResizeBody, Document.BodyWidth, True, String.Empty, Nothing, String.Empty, String.Empty, False, Nothing, 0)
                        Case 2
                            'Resize body(Include images)
                            ApplyStyle(StringTable.GetString("", 61194), HistoryState.ChangeKind.ResizeBody, Document.GetBodyResizeUndoData(False, False), True, String.Empty, Nothing, String.Empty, String.Empty, False, Nothing, 0)
                        Case 3
                            'Resize body(Include composits)
                            ApplyStyle(StringTable.GetString("", 61194), HistoryState.ChangeKind.ResizeBody, Document.GetBodyResizeUndoData(True, False), True, String.Empty, Nothing, String.Empty, String.Empty, False, Nothing, 0)
                        Case 4
                            'BodyRTL
                            ApplyStyle(StringTable.GetString("", 61194), HistoryState.ChangeKind.BodyRTL, Document.BodyRtl, True, String.Empty, Nothing, String.Empty, String.Empty, False, Nothing, 0)
                        Case 5
                            'BodyBgColor
                            ApplyStyle(StringTable.GetString("", 61194), HistoryState.ChangeKind.BodyBgColor, Document.PageColor.ToArgb(), True, String.Empty, Nothing, String.Empty, String.Empty, False, Nothing, 0)
                    End Select

                    If bDidSetNewSplit Then
                        ResetBlockNavigation()

                        ' Reapplies the document's body style to the browser page once block
                        ' navigation has been reset.
                        MainBrowser.Document.Body.Style = Document.GetBodyStyle(12)

                        MainBrowser.Visible = False : MainBrowser.Visible = True

                    End If

                End If
            End Using

            ' Shown only when the width was converted to a different base value and the user has
            ' not chosen to suppress it. For example, a dialog value of 80 converted to 640 shows
            ' both numbers. Ticking the check box saves True under the same setting key.
            If nNewWidth <> nCurrentWidth AndAlso AppUtilities.GetSetting(StringTable.GetString("", 58035), False) = False Then
                Dim strMessage As String = StringFormatter.Format(StringTable.GetString("", 58409), CStr(nCurrentWidth))
                strMessage = strMessage & vbNewLine & StringFormatter.Format(StringTable.GetString("", 61631), CStr(nNewWidth))
                Dim strCheckText As String = StringFormatter.Format(StringTable.GetString("", 60558))
                Dim bDontShowAgain As Boolean = False
                SetLightboxVisible(True, True, 0UI)
                AppUtilities.ShowMessage(Me, strMessage, AppUtilities.MessageSeverity.Information, strCheckText, bDontShowAgain)
                If bDontShowAgain Then
                    AppUtilities.SaveSetting(StringTable.GetString("", 58035), True)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 57519), "", False)
        Finally
            ' Runs on every exit path, including the early returns: it hides the lightbox and
            ' clears the newsletter flag.
            SetLightboxVisible(False, True, 0UI)

            m_bIsNewsletterStyle = False
        End Try
    End Sub
#End Region 'Methods

End Class
