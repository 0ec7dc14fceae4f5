Imports msplugin

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

#Region "Save Style"
    ''' <summary>
    ''' Saves the current document's look as a named style: ask for a name, validate it, write or
    ''' overwrite a style row, persist the data sets, then refresh the style list.
    ''' </summary>
    Private Sub OnApplyStyleClick(sender As Object, e As EventArgs) Handles SavePagePicture.Click
        Try
            ' Both progress counters start at zero, so a cancelled or failed run leaves no stale
            ' progress.
            m_iLoadingProgressCurrent = 0
            m_iLoadingProgressTotal = 0
            Dim isFactoryStyle As Boolean = False
            ' Outside factory mode the typed combo text is matched, raw or formatted, against
            ' stored names to learn whether it names a factory style, which changes the prompt
            ' below.
            If Not AppUtilities.IsFactoryMode Then
                Dim currentText As String = CType(cboStyles, ComboBox).Text.Trim
                ' When the text starts with the marker string from the table, its first two
                ' characters are dropped before matching.
                If currentText.StartsWith(StringTable.GetString("", 62920)) Then currentText = currentText.Substring(2)
                For Each styleRow As DataRow In m_oDtsPageStyles.Tables(0).Rows
                    Dim rowName As String = CType(styleRow(StringTable.GetString("", 63114)), String)
                    rowName = StringFormatter.CleanName(rowName.Trim)
                    If rowName = currentText OrElse StringFormatter.Format(rowName).Trim = currentText Then
                        isFactoryStyle = CBool(styleRow(StringTable.GetString("", 59701)))
                        Exit For
                    End If
                Next
            End If
            Dim selectedName As String = String.Empty
            Dim selectedItem As StyleItem = CType(cboStyles.SelectedItem, StyleItem)
            ' selectedName stays empty for a header row; it is later used to reselect after a full
            ' reload.
            If selectedItem IsNot Nothing AndAlso Not selectedItem.IsHeader Then selectedName = selectedItem.StyleName
            Dim styleName As String = CType(cboStyles, ComboBox).Text
            If styleName.StartsWith(StringTable.GetString("", 62920)) Then styleName = styleName.Substring(2)
            Dim prompt As String = String.Empty
            If styleName.Length() = 0 OrElse isFactoryStyle Then
                prompt = StringFormatter.Format(StringTable.GetString("", 61812)) & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 61063))
            Else
                prompt = StringFormatter.Format(StringTable.GetString("", 60476)) & StringTable.GetString("", 63510) & StringFormatter.Format(StringTable.GetString("", 63605)) & StringTable.GetString("", 62646) & StringFormatter.Format(StringTable.GetString("", 57946))
            End If
' Each validation failure below jumps back here, and the dialog opens again prefilled with the
' rejected name.
get_name:

            Using dialog As New TextInputDialog(StringFormatter.Format(StringTable.GetString("", 60584)), prompt, styleName)
                SetLightboxVisible(True, True, 0UI)
                Dim result As DialogResult = dialog.ShowDialog(Me)
                SetLightboxVisible(False, True, 0UI)
                If result = DialogResult.Cancel Then
                    Exit Sub
                End If
                styleName = dialog.TextBox1.Text.Trim
            End Using

            Dim lowerName As String
            If Not AppUtilities.IsFactoryMode Then
                lowerName = styleName.Trim.ToLower

                ' Name checks ignore case; a clash with a factory style rejects the name, while a
                ' clash with a custom style stops the scan and leads to that row being
                ' overwritten.
                For Each existingRow As DataRow In m_oDtsPageStyles.Tables(0).Rows
                    Dim existingName As String = CType(existingRow(StringTable.GetString("", 63114)), String)
                    existingName = existingName.Trim.ToLower
                    If existingName = lowerName OrElse StringFormatter.Format(existingName).ToLower = lowerName Then
                        If CBool(existingRow(StringTable.GetString("", 59701))) Then
                            Dim message As String = StringFormatter.Format(StringTable.GetString("", 59611), styleName)
                            ShowMessageBox(message, AppUtilities.MessageSeverity.Exclamation, True)
                            GoTo get_name
                        Else
                            Exit For
                        End If
                    End If
                Next

                ' One reserved name from the string table is refused outright, even when no row
                ' holds it.
                If lowerName = StringTable.GetString("", 61081) Then
                    Dim reservedMessage As String = StringFormatter.Format(StringTable.GetString("", 59611), styleName)
                    ShowMessageBox(reservedMessage, AppUtilities.MessageSeverity.Exclamation, True)
                    GoTo get_name
                End If
            End If

            ' IsValidStyleName applies in every mode, factory mode included.
            If Not IsValidStyleName(styleName) Then
                Dim invalidMessage As String = StringFormatter.Format(StringTable.GetString("", 59981), styleName)
                ShowMessageBox(invalidMessage, AppUtilities.MessageSeverity.Exclamation, True)
                GoTo get_name
            End If

            Dim loadStyleLogo As Boolean = False
            Dim logoWidth As Integer = 0
            Dim logoHeight As Integer = 0
            Dim logoHeightMax As Integer = 0
            Dim logoStpsMobile As Integer = 0

            If AppUtilities.IsFactoryMode Then
                Using optionsDialog As New StyleOptionsDialog
                    If optionsDialog.ShowDialog(Me) = DialogResult.Cancel Then
                        Exit Sub
                    End If
                    If optionsDialog.LogoCheckBox.Checked Then
                        loadStyleLogo = True

                        ' Checked items fill width, height, maximum height and mobile steps in the
                        ' order they are checked, not by field; with two items checked, only width
                        ' and height are set and the other two stay 0.
                        Dim fieldIndex As Integer = 1
                        For Each item As AppUtilities.LabeledItem In optionsDialog.LogoFieldsList.CheckedItems
                            Select Case fieldIndex
                                Case 1
                                    logoWidth = CInt(item.Value)
                                Case 2
                                    logoHeight = CInt(item.Value)
                                Case 3
                                    logoHeightMax = CInt(item.Value)
                                Case 4
                                    logoStpsMobile = CInt(item.Value)
                            End Select
                            fieldIndex += 1
                        Next
                    End If
                End Using
            End If

            ' These values must be set before WriteStyleRow, which reads them from Document and
            ' AppUtilities.
            Document.StyleIsFactory = loadStyleLogo
            AppUtilities.LogoWidth = logoWidth
            AppUtilities.LogoHeight = logoHeight
            AppUtilities.LogoHeightMax = logoHeightMax
            AppUtilities.LogoStepsMobile = logoStpsMobile

            Dim logo As Byte() = Nothing

            ' The preview image is disposed once converted; without one, logo stays Nothing and an
            ' existing row keeps its stored logo.
            Using preview As Image = Document.GetStyleImage()
                If preview IsNot Nothing Then
                    logo = DpiScaler.ImageToBytes(preview)
                End If
            End Using

            'OK, lets save the style. Fistly, does it EXIST?
            Dim matches As DataRow() = m_oDtsPageStyles.Tables(0).Select(StringTable.GetString("", 60236) & StringFormatter.EscapeFilterValue(styleName) & StringTable.GetString("", 60837))

            ' An empty result array has an upper bound of -1, so this is true when at least one
            ' row matched.
            If matches.GetUpperBound(0) > -1 Then
                'It exists
                If loadStyleLogo Then
                    m_iLoadingProgressTotal = m_oDtsPageStyles.Tables(0).Rows.Count + 1
                    m_iLoadingProgressCurrent = 0
                Else
                    ' Without a logo the total of 3 matches the three increments made further
                    ' down.
                    m_iLoadingProgressTotal = 3
                    m_iLoadingProgressCurrent = 0
                End If
                SetLightboxVisible(True, True, 0UI)
                LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 58196))
                LoadingIndicator.Visible = True
                LoadingIndicator.Refresh()

                ' An existing row keeps its stored name and GUID; only the style contents and logo
                ' data are rewritten.
                WriteStyleRow(matches(0), CStr(matches(0)(StringTable.GetString("", 63114))), loadStyleLogo, CStr(matches(0)(StringTable.GetString("", 61411))), logo)
                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleSave, StringTable.GetString("", 57576))
            Else
                'Not exists

                If loadStyleLogo Then
                    m_iLoadingProgressTotal = m_oDtsPageStyles.Tables(0).Rows.Count + 2
                    m_iLoadingProgressCurrent = 0
                Else
                    m_iLoadingProgressTotal = 3
                    m_iLoadingProgressCurrent = 0
                End If
                SetLightboxVisible(True, True, 0UI)
                LoadingIndicator.Text = StringFormatter.Format(StringTable.GetString("", 58196))
                LoadingIndicator.Visible = True
                LoadingIndicator.Refresh()

                ' Rows.Add() with no values appends an empty row to the table, which WriteStyleRow
                ' then fills with a fresh GUID.
                Dim newRow As DataRow = m_oDtsPageStyles.Tables(0).Rows.Add()
                WriteStyleRow(newRow, styleName, loadStyleLogo, Guid.NewGuid.ToString, logo)
                AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleSave, StringTable.GetString("", 58026))

            End If
            m_iLoadingProgressCurrent += 1
            LoadingIndicator.Refresh()
            SaveStyleDataSets()

            'REFRESH the boxes that reference the style

            If loadStyleLogo Then
                ' Factory styles trigger a full reload of the style list, reselecting the
                ' previously selected name.
                LoadPageStyles(selectedName, False)
            Else
                m_iLoadingProgressCurrent += 1
                LoadingIndicator.Refresh()
                UpdateStyleList(False, String.Empty, Nothing)

                Dim styleItem As StyleItem = Nothing
                Dim customNames As New List(Of String)

                For Each listItem As StyleItem In cboStyles.Items
                    If listItem.IsCustom = True Then
                        customNames.Add(listItem.StyleName.Trim)
                        If listItem.StyleName.Trim = styleName Then
                            styleItem = listItem
                        End If
                    End If
                Next
                m_iLoadingProgressCurrent += 1
                LoadingIndicator.Refresh()

                ' A new custom item goes into sorted position after the header: with customs Alpha
                ' and Gamma, Beta sorts to index 1 and is inserted at 2; with no customs a header
                ' is inserted at 0 first and the item lands at 1.
                If styleItem Is Nothing Then
                    Dim insertIndex As Integer = 0
                    If customNames.Count = 0 Then
                        cboStyles.Items.Insert(0, New StyleItem(StringTable.GetString("", 62511), True, False, StringTable.GetString("", 59902), CType(0, clsMsPlugin.IMelroliaExportPlugin.MelroliaPluginEnum)))
                    Else
                        customNames.Add(styleName)
                        customNames.Sort()
                        insertIndex = customNames.IndexOf(styleName)
                    End If

                    styleItem = New StyleItem(styleName, False, True)
                    ApplyDefaultColors(styleItem, styleName)
                    If styleItem.Data IsNot Nothing Then
                        styleItem.Data.Icon = Document.GetStyleImage()
                    End If
                    cboStyles.Items.Insert(insertIndex + 1, styleItem)
                    cboStyles.SelectedItem = styleItem
                    ' m_oLastValidStyle tracks the style just saved so later selections can fall
                    ' back to it.
                    m_oLastValidStyle = CType(cboStyles.SelectedItem, StyleItem)
                Else
                    ApplyDefaultColors(styleItem, styleName)
                    If styleItem.Data IsNot Nothing Then
                        styleItem.Data.Icon = Document.GetStyleImage()
                    End If
                    cboStyles.SelectedItem = styleItem
                    m_oLastValidStyle = CType(cboStyles.SelectedItem, StyleItem)
                End If
            End If

            If Document IsNot Nothing Then
                ' CurrentStyle is cleared first so it stays Nothing when nothing is selected, and
                ' otherwise takes the selected item's Data.
                Document.CurrentStyle = Nothing

                Dim currentItem As StyleItem = TryCast(cboStyles.SelectedItem, StyleItem)
                If currentItem IsNot Nothing Then
                    If Document.CurrentStyle Is Nothing Then
                        Document.CurrentStyle = New StyleItem.PageStyle2
                    End If
                    Document.CurrentStyle = currentItem.Data
                End If
            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.GetString("", 63584), "", False)
            If Not AppUtilities.SilentMode Then
                ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            End If
        Finally
            ' Finally also runs on the Exit Sub paths inside the Try, so the lightbox is cleared
            ' whenever the method leaves.
            SetLightboxVisible(False, True, 0UI)
        End Try
    End Sub

    Private Sub WriteStyleRow(row As DataRow, styleName As String, isFactory As Boolean, styleGuid As String, logo As Byte())
        row(StringTable.GetString("", 63114)) = styleName
        row(StringTable.GetString("", 59701)) = isFactory
        ' The display column gets the formatted name for factory styles and the raw name for
        ' custom ones.
        If CBool(row(StringTable.GetString("", 59701))) Then
            row(StringTable.GetString("", 59386)) = StringFormatter.Format(styleName)
        Else
            row(StringTable.GetString("", 59386)) = styleName
        End If
        row(StringTable.GetString("", 61411)) = styleGuid

        row(StringTable.GetString("", 59239)) = Document.DefaultStyleBlock.StyleText
        row(StringTable.GetString("", 59697)) = Document.DefaultStyleCell.StyleText

        row(StringTable.GetString("", 62522)) = Document.DefaultFontHeader.FontText
        row(StringTable.GetString("", 59180)) = Document.DefaultFontBody.FontText
        row(StringTable.GetString("", 61449)) = Document.DefaultFontFooter.FontText
        row(StringTable.GetString("", 57383)) = Document.DefaultFontTitle.FontText

        row(StringTable.GetString("", 61714)) = Document.PageColor.ToArgb
        row(StringTable.GetString("", 63628)) = Document.DefaultStyleImage.ImageText

        row(StringTable.GetString("", 62119)) = Document.DefaultLinkHeader.LinkMode
        row(StringTable.GetString("", 62682)) = Document.DefaultLinkBody.LinkMode
        row(StringTable.GetString("", 60276)) = Document.DefaultLinkFooter.LinkMode
        row(StringTable.GetString("", 58067)) = Document.DefaultLinkTitle.LinkMode

        row(StringTable.GetString("", 59221)) = Document.DefaultStyleButton.ButtonMode
        row(StringTable.GetString("", 63318)) = Document.DefaultStyleSocial.SocialText

        row(StringTable.GetString("", 63436)) = AppUtilities.LogoMode
        row(StringTable.GetString("", 63014)) = AppUtilities.LogoWidth
        row(StringTable.GetString("", 57403)) = AppUtilities.LogoHeight
        row(StringTable.GetString("", 63128)) = AppUtilities.LogoHeightMax
        row(StringTable.GetString("", 62805)) = AppUtilities.LogoStepsMobile

        ' An empty or missing logo never overwrites the column, so an updated row keeps its
        ' earlier logo.
        If logo IsNot Nothing AndAlso logo.Length > 0 Then
            row(StringTable.GetString("", 58836)) = logo
        End If


        ' The saved color is the cell color, falling back to the block color and, when both are
        ' transparent, to the value left in the column that the last line fills from the page
        ' color; it is read before being overwritten, so the page color from the previous save is
        ' used.
        If Document.DefaultStyleCell.Color.ToArgb() = Color.Transparent.ToArgb() Then
            If Document.DefaultStyleBlock.Color.ToArgb() = Color.Transparent.ToArgb() Then
                row(StringTable.GetString("", 59965)) = row(StringTable.GetString("", 61088))
            Else
                row(StringTable.GetString("", 59965)) = Document.DefaultStyleBlock.Color.ToArgb()
            End If
        Else
            row(StringTable.GetString("", 59965)) = Document.DefaultStyleCell.Color.ToArgb()
        End If


        row(StringTable.GetString("", 58499)) = Document.DefaultFontBody.Forecolor.ToArgb
        row(StringTable.GetString("", 57657)) = Document.DefaultFontTitle.Forecolor.ToArgb
        row(StringTable.GetString("", 62357)) = Document.DefaultStyleButton.TitleStyle.Backcolor.ToArgb

        row(StringTable.GetString("", 61088)) = row(StringTable.GetString("", 61714))

    End Sub

    Private Function IsValidStyleName(styleName As String) As Boolean
        Try
            ' The name is split as a path, and each part is checked against its own set of invalid
            ' characters; any exception during this counts as invalid.
            Dim fileName As String = IO.Path.GetFileName(styleName)
            Dim directoryName As String = IO.Path.GetDirectoryName(styleName)

            If fileName.Intersect(IO.Path.GetInvalidFileNameChars).Any Then
                Return False
            ElseIf directoryName.Intersect(IO.Path.GetInvalidPathChars).Any Then
                Return False
            Else
                Return True
            End If
        Catch
            Return False
        End Try
    End Function
#End Region

End Class
