Imports System.Drawing
Imports System.Windows.Forms

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

#Region " Panel Click Events "

    ''' <summary>
    ''' Splits the width of tlpMain's third column between the map column (0) and style column (1)
    ''' of RightLayout. Restyles the header and title labels and records the view before the layout
    ''' is refreshed.
    ''' </summary>
    Private Sub ApplyViewMode(ByVal e As MapStyleView)

        Try

            ' Example: a column width of 40 gives the single view 40, or 20 to each column in
            ' Both. The halves are not rounded, so 41 gives 20.5 each.
            Dim sizePctBoth As Integer = CInt(tlpMain.ColumnStyles(2).Width)

            Select Case e
                Case MapStyleView.Style
                    RightLayout.ColumnStyles(0).Width = 0
                    RightLayout.ColumnStyles(1).Width = sizePctBoth
                Case MapStyleView.Map
                    RightLayout.ColumnStyles(1).Width = 0
                    RightLayout.ColumnStyles(0).Width = sizePctBoth
                Case MapStyleView.Both
                    RightLayout.ColumnStyles(0).Width = sizePctBoth / 2
                    RightLayout.ColumnStyles(1).Width = sizePctBoth / 2
            End Select

            Select Case e

                ' In every case, the label given the hand cursor and the tooltip is the one meant
                ' to be clicked; the other gets the default cursor and no tooltip.
                Case MapStyleView.Both
                    StylesHeaderLabel.Cursor = Cursors.Hand
                    StylesTitleLabel.Cursor = Cursors.Default
                    StylesHeaderLabel.ForeColor = Color.White
                    StylesTitleLabel.ForeColor = Color.White
                    MainToolTip.SetToolTip(StylesHeaderLabel, StringFormatter.Format("|Jay's Style Manager"))
                    MainToolTip.SetToolTip(StylesTitleLabel, String.Empty)
                    StylesSidePanel.Visible = True
                    ' Both and Map record that the map view has been shown. The Style case reads
                    ' this setting back to decide the header's background.
                    AppUtilities.SaveSetting(LocaleSettings.ShowMapViewKey, True)
                    StylesHeaderLabel.BackColor = Color.Transparent
                    SplitDividerPanel.Visible = True

                Case MapStyleView.Map
                    StylesHeaderLabel.Cursor = Cursors.Default
                    StylesTitleLabel.Cursor = Cursors.Hand
                    StylesHeaderLabel.ForeColor = Color.White
                    StylesTitleLabel.ForeColor = AppUtilities.AccentColor
                    MainToolTip.SetToolTip(StylesHeaderLabel, String.Empty)
                    MainToolTip.SetToolTip(StylesTitleLabel, StringFormatter.Format("|Jay's Map Manager"))
                    StylesSidePanel.Visible = True
                    AppUtilities.SaveSetting(LocaleSettings.ShowMapViewKey, True)
                    StylesHeaderLabel.BackColor = Color.Transparent
                    ' The side panel stays visible for Map and Both, but the divider only shows
                    ' when both columns have width.
                    SplitDividerPanel.Visible = False

                Case MapStyleView.Style
                    StylesHeaderLabel.Cursor = Cursors.Hand
                    StylesTitleLabel.Cursor = Cursors.Default
                    StylesTitleLabel.ForeColor = Color.White
                    ' Until the map view has been shown once, the Style header is painted with the
                    ' highlight color rather than left transparent.
                    If AppUtilities.GetSetting(LocaleSettings.ShowMapViewKey, False) = False Then
                        StylesHeaderLabel.BackColor = AppUtilities.HighlightColor
                    Else
                        StylesHeaderLabel.BackColor = Color.Transparent
                    End If
                    StylesHeaderLabel.ForeColor = AppUtilities.AccentColor
                    MainToolTip.SetToolTip(StylesHeaderLabel, StringFormatter.Format("|Jay's Style Manager"))
                    MainToolTip.SetToolTip(StylesTitleLabel, String.Empty)
                    StylesSidePanel.Visible = False

                    SplitDividerPanel.Visible = False

            End Select

            ' The view is stored before RefreshViewLayout, so the refresh and anything it calls
            ' see the new mode.
            m_eMapStyleView = e

            RefreshViewLayout()

        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Relays resizes of the five library panels to LayoutPreviewPanel. Senders that are not a
    ''' Panel are ignored.
    ''' </summary>
    Private Sub OnPanelResized(ByVal sender As Object, ByVal e As System.EventArgs) Handles BlocksPanel.Resize, ContentPanel1.Resize, ContentPanel2.Resize, ContentPanel3.Resize, ContentPanel4.Resize
        Try
            Dim l As Panel = TryCast(sender, Panel)
            If l Is Nothing Then Exit Sub
            LayoutPreviewPanel(l)
        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub

#End Region

#Region " Update Link Button Location "

    ''' <summary>
    ''' Places a library panel's layout control below its category combo box and stretches it to the
    ''' panel's bottom. A panel with no pairing leaves everything unchanged.
    ''' </summary>
    Private Sub LayoutPreviewPanel(ByVal pnl As Panel)
        Try

            Dim _btn As FocusScrollTableLayoutPanel = Nothing, _cbo As BlockComboBox = Nothing

            If pnl Is ContentPanel4 Then
                _btn = ContentLayout4
                _cbo = ContentComboBox4
            ElseIf pnl Is ContentPanel2 Then
                _btn = ContentLayout2
                _cbo = ContentComboBox2
            ElseIf pnl Is ContentPanel3 Then
                _btn = ContentLayout3
                _cbo = ContentComboBox3
            ElseIf pnl Is ContentPanel1 Then
                _btn = ContentLayout1
                _cbo = ContentComboBox1
            ElseIf pnl Is BlocksPanel Then
                _btn = BlocksLayout
                _cbo = BlocksComboBox
            End If
            If _btn Is Nothing Then Exit Sub

            Dim iSpacing As Integer = DpiScaler.Scale(16)
            Dim iWidth As Integer = _cbo.Width
            If iWidth < 0 Then iWidth = 0

            ' Example: panel height 300, combo top 10, combo height 24 and spacing 16 give height
            ' 250, with the layout's top at 50.
            Dim iHeight As Integer = pnl.ClientRectangle.Height - _cbo.Top - _cbo.Height - iSpacing
            ' A combo placed too low for the remaining space would give a negative height, so it
            ' is clamped to 0.
            If iHeight < 0 Then
                iHeight = 0
            End If

            _btn.Bounds = New Drawing.Rectangle(_cbo.Left, _cbo.Bottom + iSpacing, iWidth, iHeight)

        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub

#End Region

#Region " Resource Library "

    ''' <summary>
    ''' Draws a 16-pixel eye icon, DPI-scaled and vertically centered. It sits 6 pixels from the
    ''' left edge, or 6 pixels from the right edge when the layout is right-to-left.
    ''' </summary>
    Private Sub PaintIndicatorIcon(ByVal e As System.Object, ByVal m As System.Windows.Forms.PaintEventArgs) Handles IndicatorPanel.Paint
        Try
            Using bmp As Bitmap = CType(AppUtilities.RenderMenuIcon(My.Resources.eye, RotateFlipType.RotateNoneFlipNone _
                                         , New Size(DpiScaler.Scale(16), DpiScaler.Scale(16)), Nothing, True, 0.0F), Bitmap)

                If LocaleSettings.IsRightToLeft = True Then
                    ' Width minus 22 leaves the 16-pixel icon 6 pixels from the right edge.
                    ' Example: panel height 28 gives a top of (28 - 16) / 2 = 6.
                    m.Graphics.DrawImageUnscaled(bmp, New Point(IndicatorPanel.Width - DpiScaler.Scale(22), (IndicatorPanel.Height - DpiScaler.Scale(16)) / 2))
                Else
                    m.Graphics.DrawImageUnscaled(bmp, New Point(DpiScaler.Scale(6), (IndicatorPanel.Height - DpiScaler.Scale(16)) / 2))
                End If
            End Using

        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every row of one library in the category e, plus the folder each row names, after a
    ''' confirmation. It then saves the data and refills the matching combo box and previews.
    ''' </summary>
    Private Sub DeleteLibraryItems(ByVal _eSection As MelroliaLibraryViewEnum, ByVal e As String)

        Try

            Dim _cbo As ComboBox = Nothing
            Dim _data As DataSet = Nothing
            Dim sPath As String = String.Empty
            Dim _SearchType As LibraryOperation = LibraryOperation.None

            ' Each section picks the combo box, in-memory dataset, folder on disk and save type
            ' that go together. Any other section returns before anything is touched.
            Select Case _eSection
                Case MelroliaLibraryViewEnum.Blocks
                    _cbo = BlocksComboBox
                    _data = AppUtilities.glb_BlockData
                    sPath = AppUtilities.BlockLibraryPath
                    _SearchType = LibraryOperation.BlockLibrary
                Case MelroliaLibraryViewEnum.Images
                    _cbo = ContentComboBox3
                    _data = AppUtilities.glb_ImageData
                    sPath = AppUtilities.ImageLibraryPath
                    _SearchType = LibraryOperation.Image
                Case MelroliaLibraryViewEnum.Buttons
                    _cbo = ContentComboBox2
                    _data = AppUtilities.glb_ButtonData
                    sPath = AppUtilities.ButtonLibraryPath
                    _SearchType = LibraryOperation.Button
                Case MelroliaLibraryViewEnum.Texts
                    _cbo = ContentComboBox1
                    _data = AppUtilities.glb_TextData
                    sPath = AppUtilities.TextLibraryPath
                    _SearchType = LibraryOperation.Text
                Case MelroliaLibraryViewEnum.Socials
                    _cbo = ContentComboBox4
                    _data = AppUtilities.glb_SocialData
                    sPath = AppUtilities.SocialLibraryPath
                    _SearchType = LibraryOperation.Social
                Case Else
                    Exit Sub
            End Select

            ' Returns when the section's combo has no selection, even though the category itself
            ' comes from e.
            If _cbo.SelectedIndex < 0 Then Exit Sub
            ' The category is escaped before it is placed inside the quoted filter expression.
            Dim _rows() As DataRow = _data.Tables(0).Select("Category = '" & StringFormatter.EscapeFilterValue(e) & "'")
            If _rows.Length = 0 Then
                ShowMessageBox(StringFormatter.Format("There are no resources in the specified category. (Category: {0})", New String() {e}), AppUtilities.MessageSeverity.Exclamation, True)
                Exit Sub
            End If

            Dim sMsg As String = String.Empty
            If _rows.Length = 1 Then
                sMsg = StringFormatter.Format("{gAre you sure you want to delete this resource?Delete Resource Resources")
            Else
                sMsg = StringFormatter.Format("{gAre you sure you want to delete these resources?Delete Resources Resources{1}There are {0} resources selected for deletion.", New String() {_rows.Length})
            End If

            ' The lightbox is shown behind the confirmation prompt, and it is hidden again when
            ' the answer is anything but Yes.
            SetLightboxVisible(True, True, 0UI)
            sMsg = sMsg & vbNewLine & vbNewLine & StringFormatter.Format("WARNING: This will also delete the physical Melrolia files located in the Category: {0}.", New String() {e})

            If AppUtilities.ShowMessage(Me, sMsg, AppUtilities.MessageSeverity.YesNo Or AppUtilities.MessageSeverity.Question) <> MsgBoxResult.Yes Then
                SetLightboxVisible(False, True, 0UI)
                Exit Sub
            End If

            m_iLoadingProgressTotal = _rows.Length
            m_iLoadingProgressCurrent = 0

            LoadingIndicator.Text = StringFormatter.Format("Loading: {0} (Category: {1})", New String() {0.ToString("0%"), e})
            LoadingIndicator.Visible = True

            ' Runs from the last row to the first, but the counter still rises. Example: 4 rows
            ' give 25%, 50%, 75% and 100%.
            For _i As Integer = _rows.Length - 1 To 0 Step -1
                Dim _dr As DataRow = _rows(_i)

                m_iLoadingProgressCurrent += 1
                LoadingIndicator.Text = StringFormatter.Format("Loading: {0} (Category: {1})", New String() {(m_iLoadingProgressCurrent / m_iLoadingProgressTotal).ToString("0%"), e})
                LoadingIndicator.Refresh()

                ' Each folder is the library path plus the row's value in the category column.
                Dim sDir As String = System.IO.Path.Combine(sPath, CStr(_dr(LocaleSettings.CategoryColumn)))

                If System.IO.Directory.Exists(sDir) = True Then

                    ' A failed folder delete is ignored, so the row is still removed and the loop
                    ' goes on.
                    Try
                        System.IO.Directory.Delete(sDir, True)
                    Catch
                        '' Eat the exception
                    End Try

                End If

                ' Removing the row from the table does not change _rows, because Select returned a
                ' separate array.
                _data.Tables(0).Rows.Remove(_dr)

                ' DoEvents lets the form repaint, including the progress text, between rows.
                My.Application.DoEvents()

            Next
            _data.Tables(0).DefaultView.Sort = LocaleSettings.CategoryColumn

            ' Blocks use their own save, their own combo overload and a window refresh. The other
            ' libraries are saved by search type and refilled through the shared overload.
            If _eSection = MelroliaLibraryViewEnum.Blocks Then
                AppUtilities.SaveBlockData()
                PopulateLibraryCombo(String.Empty, True)
                HandleWindowRefresh(0, True)
            Else
                AppUtilities.SaveLibraryData(_data, _SearchType)
                PopulateLibraryCombo(_data, _cbo, String.Empty, False)
                RefreshOnDataChange(_data, 0, True)
            End If

            SetLightboxVisible(False, True, 0UI)
            LoadingIndicator.Text = String.Empty

        Catch ex As Exception
            AppUtilities.LogError(ex, "", "", False)
            If AppUtilities.SilentMode = False Then ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
        End Try

    End Sub

    ''' <summary>
    ''' Fills combo m from dataset e: an all-categories entry, then default categories, then other
    ''' categories, then image tags for the image library. Selects the entry named o, with flag x
    ''' deciding whether a category name or an image tag may match.
    ''' </summary>
    Private Sub PopulateLibraryCombo(ByVal e As System.Data.DataSet, ByVal m As BlockComboBox _
                                     , ByVal o As String, Optional ByVal x As Boolean = False)

        ' The rows are filtered and sorted by the locale settings. Other categories therefore keep
        ' this row order, while default categories are sorted by name below.
        Dim _rows() As DataRow = e.Tables(0).Select(LocaleSettings.LibraryFilter, LocaleSettings.LibrarySortOrder)
        Dim _OrderedCats As New List(Of String)
        Dim _OrderedViews As New List(Of String)
        For _i As Integer = 0 To _rows.Length - 1
            With _rows(_i)
                Dim sCategory As String = CStr(.Item(LocaleSettings.CategoryColumn))
                ' A priority of 1000000 or more marks a category as default. Each category is
                ' listed once, in the group of the first row that has it.
                Dim bDefault As Boolean = .Item(LocaleSettings.PriorityColumn) >= 1000000
                If bDefault = True Then
                    If _OrderedCats.Contains(sCategory) = False Then
                        _OrderedCats.Add(sCategory)
                    End If
                Else
                    If _OrderedViews.Contains(sCategory) = False Then _
                        _OrderedViews.Add(sCategory)
                End If
            End With
        Next

        Dim _iDefaultSel As Integer = 0
        With m
            .Items.Clear()

            With .Items

                Dim _itm As Integer = .Add(New StyleItem(True, LocaleSettings.AllCategoriesText))
                ' The all-categories entry is index 0. It stays the selection unless a later entry
                ' matches o.
                If LocaleSettings.AllCategoriesText = o Then _iDefaultSel = _itm

                .Add(New StyleItem(True))
                ' The StyleItem(True) entry between the two groups is added only when both groups
                ' have entries.
                If _OrderedCats.Count Then
                    _OrderedCats.Sort()
                    For Each _c As String In _OrderedCats
                        _itm = .Add(New StyleItem(True, _c, False, String.Empty))
                        ' Category names match o only while x is False.
                        If _c = o AndAlso x = False Then
                            _iDefaultSel = _itm
                        End If
                    Next
                    If _OrderedViews.Count Then .Add(New StyleItem(True))
                End If

                For Each _v As String In _OrderedViews
                    _itm = .Add(New StyleItem(_v))
                    ' Other categories are compared after formatting, so a formatted name passed
                    ' as o still selects them.
                    If StringFormatter.Format(_v) = o AndAlso x = False Then
                        _iDefaultSel = _itm
                    End If
                Next

                ' If our data is the image data then let's add some image specific categories.
                If e Is AppUtilities.glb_ImageData Then
                    ' The image library also gets an online entry and one entry per distinct tag.
                    ' Each tag is named after the category of the first row carrying it.
                    .Add(New StyleItem(StringTable.catOnline, True))
                    ' Get all images and figure out the unique tags
                    Dim sqlSearch As String = LocaleSettings.PriorityColumn & LocaleSettings.GetColumnSuffix(LocaleSettings.InstallFolder)
                    ' The tag column is the priority column with a suffix for the install folder.
                    ' Rows are sorted by that column, so tags come out in sorted order.
                    Dim _ImgRows() As DataRow = AppUtilities.glb_ImageData.Tables(0).Select(String.Empty, sqlSearch)
                    Dim lCatTags As New List(Of String)
                    Dim lCats As New List(Of String)
                    For Each dr In _ImgRows
                        ' lCatTags and lCats are filled together, so index i in one matches index
                        ' i in the other.
                        If lCatTags.Contains(dr.Item(sqlSearch).ToString) = False Then
                            lCatTags.Add(dr.Item(sqlSearch).ToString)
                            lCats.Add(CStr(dr.Item(LocaleSettings.CategoryColumn)))
                        End If
                    Next
                    For i = 0 To lCatTags.Count - 1
                        Dim sCat As String = lCats.Item(i)
                        ' The image key is built from the category by swapping the token,
                        ' converting the result to an identifier and prefixing the category image
                        ' key.
                        Dim sCatImage As String = sCat.Replace(LocaleSettings.ImageCategoryToken, StringTable.qtyImg)
                        sCatImage = StringFormatter.ToIdentifier(sCatImage.Replace(StringTable.qtyImg, StringTable.btnEnabled))
                        sCatImage = StringTable.catImage & sCatImage
                        Dim sTag As String = lCatTags.Item(i)
                        Dim iPosCat As Integer = .Add(New StyleItem(sCat, sCatImage, Color.Gainsboro, True))
                        ' Image tags match o only when x is True, the opposite of the category
                        ' rule.
                        If sTag = o Then
                            If x = True Then _iDefaultSel = iPosCat
                        End If
                    Next
                End If
            End With

            If m.Items.Count Then
                ' The cast to ComboBox sets the base class's SelectedIndex directly.
                CType(m, System.Windows.Forms.ComboBox).SelectedIndex = _iDefaultSel

                m.Enabled = True

                m.RecalculateLayout()

                m.ItemIndent = 20
            Else
                m.Enabled = False
                m.Items.Add(New StyleItem(StringTable.txtNone))
                CType(m, System.Windows.Forms.ComboBox).SelectedIndex = 0
                m.ItemIndent = 0
            End If

        End With

    End Sub


#End Region


    ''' <summary>
    ''' Lays the right-hand side out anew after the map/style view changed.
    ''' </summary>
    Private Sub RefreshViewLayout()
        ' The pending layout is applied first, so the new column widths are in place before the
        ' style panel and map overlay are positioned against them.
        RightLayout.PerformLayout()
        PositionStylePanel()
        UpdateMapOverlay(False)
    End Sub
End Class
