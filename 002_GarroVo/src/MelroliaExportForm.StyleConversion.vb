Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

#Region "Declarations"

    ''' <summary>
    ''' Adds any missing columns to the first table. Only when something was missing does it fill
    ''' each row from the style definition its Val column names and then drop Val. It returns True
    ''' only when that conversion ran, and False when the table was already current or an error was
    ''' logged; rows already changed stay changed.
    ''' </summary>
    Private Function ConvertStyleRows(ByVal data As DataSet) As Boolean
        Dim bReturn As Boolean = False
        Try
            'Check Old table is up to date with new columns.
            'Make sure all records in style sets table have conversions to style defs for this revision.
            Dim arrNewColumnsForStyleDefs() As String
            Dim bUpdateNeeded As Boolean = False
            ' ShowLabel is added as Boolean, the five colour columns as Integer ARGB values, and
            ' the rest as String.
            arrNewColumnsForStyleDefs = {
                "Text", "ShowLabel", "AccentColor",
                "LabelforeColor", "TitleForecolor", "TitleForegroundColor",
                "ForegroundColor", "Style_LineColor", "Style_BorderColor",
                "Style_ListLabelHTMLColor", "Style_ListLabelName", "Style_LineHTMLcolor",
                "Style_ListTextName", "Style_BackColor", "Style_ListLabelBackColor",
                "Style_ListTitleForeColor", "Style_ListTextForeColor", "Style_ListTextBackColor",
                "Style_ListLinkForeColor", "Style_ListTitleName", "Style_ListTitleForeHTMLcolor",
                "Style_ListTextYearHTMLColor", "Style_ListTextEmailHTMLcolor", "Style_ListTextPhoneHTMLcolor",
                "Style_ListTextFaxHTMLcolor", "Style_UnformattedLinkHTMLColor"
            }

            For Each columnName As String In arrNewColumnsForStyleDefs
                ' Because of this check, a second call adds nothing, leaves bUpdateNeeded False
                ' and returns False.
                If Not data.Tables(0).Columns.Contains(columnName) Then
                    Dim columnType As Type = Nothing
                    Select Case columnName
                        Case "ShowLabel" : columnType = GetType(Boolean)
                        Case "AccentColor", "LabelforeColor", "TitleForecolor",
                            "TitleForegroundColor", "ForegroundColor"
                            columnType = GetType(Integer)
                        Case Else : columnType = GetType(String)
                    End Select

                    data.Tables(0).Columns.Add(New DataColumn(columnName, columnType))
                    bUpdateNeeded = True
                End If
            Next

            ' A table that already has every column keeps its rows and its Val column untouched.
            If bUpdateNeeded Then
                'All new columns are now ready.  Load and update each styledef record with applicable values.

                Dim rwOrig As DataRow
                Dim rwNewStyleDef As DataRow
                For Each rwOrig In data.Tables(0).Rows

                    '...get the associated styledef dataset
                    Dim dsStyleDef As New DataSet
                    ' The row's Val names the style definition, and only the first row of its
                    ' first table is used; an empty result throws and ends the whole conversion in
                    ' the Catch.
                    dsStyleDef = ContentSerializer.RetrieveStyleDef(dsStyleDef, CStr(rwOrig("Val")))
                    rwNewStyleDef = dsStyleDef.Tables(0).Rows(0)

                    'get val of Show as boolean
                    Dim bDisplayed As Boolean = False
                    ' A style definition without a ShowLabel column counts as shown.
                    If dsStyleDef.Tables(0).Columns.Contains("ShowLabel") Then
                        bDisplayed = CBool(rwNewStyleDef("ShowLabel"))
                    Else
                        bDisplayed = True
                    End If

                    '...based on boolean set the text
                    Dim str As String = CStr(rwOrig("Style_Text"))
                    ' Shown labels take Style_Text through StringFormatter.Format; hidden ones
                    ' keep the raw text.
                    If bDisplayed Then
                        rwOrig("Text") = StringFormatter.Format(str)
                    Else
                        rwOrig("Text") = str
                    End If
                    rwOrig("ShowLabel") = bDisplayed

                    '...Set pertinent fields
                    rwNewStyleDef = dsStyleDef.Tables(0).Rows(0)

                    ' ForegroundColor receives the ARGB value of the definition's back colour.
                    Dim argbForebackcolor As Integer = Choices.ParseColor(CStr(rwNewStyleDef("Style_BackColor"))).ToArgb
                    rwOrig("ForegroundColor") = argbForebackcolor

                    '...Keep Style_BorderColor in ARBG format.
                    Dim oBorder As New StyleModel.CellFormat(CStr(rwNewStyleDef("Style_BorderColor")))
                    ' Transparent means no colour is set, so AccentColor falls back from border to
                    ' line to ForegroundColor; for example, a transparent border with a red line
                    ' gives red's ARGB.
                    If oBorder.Color.ToArgb = Color.Transparent.ToArgb Then
                        oBorder = New StyleModel.CellFormat(CStr(rwNewStyleDef("Style_LineColor")))
                        If oBorder.Color.ToArgb = Color.Transparent.ToArgb Then
                            rwOrig("AccentColor") = rwOrig("ForegroundColor")
                        Else
                            rwOrig("AccentColor") = oBorder.Color.ToArgb
                        End If
                    Else
                        rwOrig("AccentColor") = oBorder.Color.ToArgb
                    End If

                    '...Convert from existing style layers - label, text, title
                    Dim oLayer As New FontSettings()
                    ' Forecolor is read once the layer name has been assigned; the text layer
                    ' fills TitleForecolor below.
                    oLayer.LayerName = CStr(rwNewStyleDef("Style_ListLabelName"))
                    rwOrig("LabelforeColor") = oLayer.Forecolor.ToArgb

                    oLayer = New FontSettings()
                    oLayer.LayerName = CStr(rwNewStyleDef("Style_ListTextName"))
                    rwOrig("TitleForecolor") = oLayer.Forecolor.ToArgb

                    Dim oTitleLayer As New BlockStyle
                    oTitleLayer.StyleName = CStr(rwNewStyleDef("Style_ListTitleName"))
                    ' TitleForegroundColor takes the title style's background colour.
                    rwOrig("TitleForegroundColor") = oTitleLayer.TitleStyle.Backcolor.ToArgb

                    '...Direct conversions of existing styledef fields to new styleset fields.
                    rwOrig("Style_LineColor") = rwNewStyleDef("Style_LineColor")
                    ' These columns are copied unchanged from the definition, so each keeps the
                    ' definition's own value.
                    rwOrig("Style_BorderColor") = rwNewStyleDef("Style_BorderColor")
                    rwOrig("Style_ListLabelHTMLColor") = rwNewStyleDef("Style_ListLabelHTMLColor")
                    rwOrig("Style_ListLabelName") = rwNewStyleDef("Style_ListLabelName")
                    rwOrig("Style_LineHTMLcolor") = rwNewStyleDef("Style_LineHTMLcolor")
                    rwOrig("Style_ListTextName") = rwNewStyleDef("Style_ListTextName")
                    rwOrig("Style_BackColor") = rwNewStyleDef("Style_BackColor")
                    rwOrig("Style_ListLabelBackColor") = rwNewStyleDef("Style_ListLabelBackColor")
                    rwOrig("Style_ListTitleForeColor") = rwNewStyleDef("Style_ListTitleForeColor")
                    rwOrig("Style_ListTextForeColor") = rwNewStyleDef("Style_ListTextForeColor")
                    rwOrig("Style_ListTextBackColor") = rwNewStyleDef("Style_ListTextBackColor")
                    rwOrig("Style_ListLinkForeColor") = rwNewStyleDef("Style_ListLinkForeColor")
                    rwOrig("Style_ListTitleName") = rwNewStyleDef("Style_ListTitleName")
                    rwOrig("Style_ListTitleForeHTMLcolor") = rwNewStyleDef("Style_ListTitleForeHTMLcolor")
                    rwOrig("Style_ListTextYearHTMLColor") = rwNewStyleDef("Style_ListTextYearHTMLColor")
                    rwOrig("Style_ListTextEmailHTMLcolor") = rwNewStyleDef("Style_ListTextEmailHTMLcolor")
                    rwOrig("Style_ListTextPhoneHTMLcolor") = rwNewStyleDef("Style_ListTextPhoneHTMLcolor")
                    rwOrig("Style_ListTextFaxHTMLcolor") = rwNewStyleDef("Style_ListTextFaxHTMLcolor")
                    rwOrig("Style_UnformattedLinkHTMLColor") = rwNewStyleDef("Style_UnformattedLinkHTMLColor")

                    ' Each row's style definition set is disposed before moving on to the next
                    ' row.
                    AppUtilities.SafeDispose(dsStyleDef)
                Next 'row

                ' Val is dropped only after every row has been converted, since it was each row's
                ' link to its definition.
                data.Tables(0).Columns.Remove("Val")

                bReturn = True
            End If

        Catch err As Exception
            ' bReturn stays False on this path.
            AppUtilities.LogError(err, "Converting style sets table for version 1.1.0.1.", "", False)
        End Try

        Return bReturn

    End Function

    ''' <summary>
    ''' Runs after a style pick in cboStyles is committed and the list closes. Unless the global
    ''' choice is Apply, it first dims the form, shows the loading indicator and reapplies the last
    ''' valid style. Then it applies the newly selected style if ApplySelectedStyle(True) succeeds,
    ''' and otherwise cancels the pending undo step.
    ''' </summary>
    Private Sub OnStyleChangeApply(ByVal sender As Object, ByVal e As EventArgs) Handles cboStyles.SelectionChangeCommittedAfterClose
        Try
            Dim eCurrent As AppUtilities.StyleApplyChoice = AppUtilities.glb_StyleChangeApply
            If eCurrent <> AppUtilities.StyleApplyChoice.Apply Then

                Dim bCloseFlags As Boolean = True
                Dim bReadOnly As Boolean = True
                Dim iEditorHwnd As Integer = 0
                ' Passes the same values the other calls use to show the lightbox: True, True and
                ' 0.
                SetLightboxVisible(bCloseFlags, bReadOnly, CUInt(iEditorHwnd))

                Dim bVisible As Boolean = LoadingIndicator.Visible
                If Not bVisible Then LoadingIndicator.Visible = True
                ' The progress counters start from zero for this apply.
                m_iLoadingProgressCurrent = 0
                m_iLoadingProgressTotal = 0
                LoadingIndicator.Text = StringFormatter.Format("", "")
                LoadingIndicator.Refresh()

                ' Reapplies m_oLastValidStyle by name and custom flag with the fourth argument
                ' False; the later call passes True and an empty style name.
                ApplyStyle("",
                    HistoryState.ChangeKind.ContentsChange,
                    DocumentBytes, False, "", Nothing, "",
                    m_oLastValidStyle.StyleName, m_oLastValidStyle.IsCustom, Nothing, 0
                    )
            End If

            If ApplySelectedStyle(True) Then
                ApplyStyle("",
                    HistoryState.ChangeKind.ContentsChange,
                    DocumentBytes, True, "", Nothing, "", "", False, Nothing, 0
                    )

                FocusBrowserDocument()
            Else
                ' With no style applied, the pending undo step is dropped rather than recorded.
                UndoRedo.CancelPendingStep()
            End If

        Catch ex As Exception
            ' An error also drops the pending undo step, so a half-done change is not left in the
            ' history.
            UndoRedo.CancelPendingStep()
            AppUtilities.LogError(ex, "Completing table record conversion.", "", False)

        Finally
            ' The lightbox is hidden whichever path was taken, including the Apply path where this
            ' method never showed it.
            SetLightboxVisible(False, True, 0)

        End Try

    End Sub

#End Region
End Class
