' Builds the right-click menus for elements in the hosted HTML editor and sends cell-menu clicks
' to document operations. BuildElementMenu2 and BuildObjectMenu each store the clicked element in
' m_oContextMenuElm, clear PageContextMenu and refill it. Which entries appear, and which are
' enabled, depends on the element's state, on queries to the Document and on the formats held by
' the clipboard. Each entry carries an integer that names its action: cell entries are wired to
' OnMenuItemClick, which switches on that number, and object entries go to OnMainMenuItemClick.
' Clicks read m_oContextMenuElm, so a menu must be built for an element before any of its entries
' can act on it.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.ControlChars

Partial Friend Class MelroliaExportForm
    Inherits System.Windows.Forms.Form
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost

    ''' <summary>
    ''' Fills the menu for an element that sits inside a block. The menu is rebuilt only when the
    ''' containing block exists, is not a spacer block, and a cell format can be read for the
    ''' element. In every other case the items already in PageContextMenu stay as they were.
    ''' </summary>
    Private Sub BuildElementMenu2(ByVal e As HtmlElement)
        ' This is stored before the checks below, so it changes even when the menu is left as it
        ' was, and OnMenuItemClick then acts on this element.
        m_oContextMenuElm = e
        Dim oShape As HtmlBlock = Document.GetContainingBlock(e.Id)
        If oShape IsNot Nothing AndAlso (Not oShape.IsSpacerBlock) Then
            Dim oCellStyle As StyleModel.CellFormat = Document.ReadCellFormat(m_oContextMenuElm.Id)
            If oCellStyle IsNot Nothing Then
                ' These four flags come from HasCellLeft, HasCellAbove, HasCellRight and
                ' HasCellBelow, in that order, whatever their names say. Each one later gates the
                ' entries whose tag moves toward that neighbour.
                Dim bBorderExists As Boolean = Document.HasCellLeft(e.Id)
                Dim bFontExists As Boolean = Document.HasCellAbove(e.Id)
                Dim bBackgoundExists As Boolean = Document.HasCellRight(e.Id)
                Dim bMarginExists As Boolean = Document.HasCellBelow(e.Id)

                ' True when at least one neighbour exists. It decides whether the separator and
                ' the neighbour entries below are considered at all.
                Dim bDesignExists As Boolean = bBorderExists Or bFontExists Or bBackgoundExists Or bMarginExists
                ' Enables the entry tagged 31 only when the clipboard holds data in the custom
                ' "Design" format.
                Dim bCanPaste As Boolean = Clipboard.ContainsData("Design")
                ' Any one of these five custom formats is enough to enable the entry tagged 19,
                ' which calls PasteContent(False).
                Dim bCanPasteLG As Boolean = Clipboard.ContainsData("LayoutGeroups") OrElse Clipboard.ContainsData("LayoutGeroupElement") OrElse Clipboard.ContainsData("LayoutGeroup") OrElse Clipboard.ContainsData("LayoutGeroup_QPacked") OrElse Clipboard.ContainsData("LayoutGeroup_Packed")

                ' Clearing first makes each opening rebuild the menu from scratch, so entries
                ' never pile up across openings.
                PageContextMenu.Items.Clear()
                ' The third argument is the action number that OnMenuItemClick matches against the
                ' item's Tag. The fourth argument decides whether the entry is enabled; for tag 30
                ' it comes from CanEditElement.
                AddHandler AddMenuItem("_2409_BB_Ourlines_", My.Resources.imh, 1, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                AddHandler AddMenuItem("_4049_AU_Edjck_Niaajrah_Radqn_rgan__SA_", My.Resources.imf, 30, Document.CanEditElement(e), Nothing, False, False).Click, AddressOf OnMenuItemClick
                AddHandler AddMenuItem("_4887_Aj_Pa_Hkcj_Af_Niaajrah_EX_", My.Resources.ims, 31, bCanPaste, Nothing, False, False).Click, AddressOf OnMenuItemClick

                AddMenuSeparator(Nothing)

                ' The three vertical-alignment entries (tags 20 to 22) show the on/off image only
                ' for the alignment the cell has now. IIf evaluates both branches, so
                ' GetOnOffButtonImage and the resource are both fetched for every entry.
                AddHandler AddMenuItem("_1790_N_Qjoy_Ql_Laoa_H_", IIf(oCellStyle.VAlign = StyleModel.CellFormat.VerticalAlign.Top, GetOnOffButtonImage("_3063_AU_Anhpcs_Ob_MS_"), My.Resources.ime), 20, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                AddHandler AddMenuItem("_1519_S_PCemit_DQ_Qjoy_Ql_Gopd_", IIf(oCellStyle.VAlign = StyleModel.CellFormat.VerticalAlign.Middle, GetOnOffButtonImage("_4699_Nl_Adehvan_Kkil_Op_Dcgmaia_"), My.Resources.imd), 21, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                AddHandler AddMenuItem("_2482_PA_Js_Pfunhd_Ql_Laoa_H_", IIf(oCellStyle.VAlign = StyleModel.CellFormat.VerticalAlign.Bottom, GetOnOffButtonImage("_3965_NB_Qjoy_Ql_Pkadq_Folha_"), My.Resources.imc), 22, True, Nothing, False, False).Click, AddressOf OnMenuItemClick

                If bDesignExists Then
                    AddMenuSeparator(Nothing)
                    ' Each pair of entries appears only when the matching neighbour exists. Tags 4
                    ' to 7 go to MoveBlockInDirection and tags 9 to 12 go to MoveCellSelection,
                    ' for Left, Up, Right and Down in that order. For example, a cell with a cell
                    ' below it but none to its right gets tags 7 and 12, but neither 6 nor 11.
                    If bFontExists Then AddHandler AddMenuItem("_2690__Y_Swn_Atqol_DQ_Lkijc_Aqy_Isdm_", My.Resources.imr, 5, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                    If bBackgoundExists Then AddHandler AddMenuItem("_4728_VC_Svn_At_DQ_Ttdn_Fviqay_Qjwdu_", My.Resources.imq, 6, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                    If bMarginExists Then AddHandler AddMenuItem("_1093_G_SA_Pjmiay_DQ_Ttdn_Homh_Qmkgnk_", My.Resources.imo, 7, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                    If bBorderExists Then AddHandler AddMenuItem("_1748_H_Njavr_Pic_DQ_Xupp_Cud_Krui_", My.Resources.imp, 4, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                    If bFontExists Then AddHandler AddMenuItem("_3867_AU_Swn_Atqol_DQ_Lkijc_Aqy_Isdm_", My.Resources.imm, 10, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                    If bBackgoundExists Then AddHandler AddMenuItem("_3071_N_SVn_At_DQ_Ttdn_Fviqay_Qjwdu_", My.Resources.iml, 11, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                    If bMarginExists Then AddHandler AddMenuItem("_4030_SPL_G_SA_Pjmiay_DQ_Ttdn_Homh_QMKGNK_", My.Resources.imj, 12, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                    If bBorderExists Then AddHandler AddMenuItem("_3700_U_Njavr_Pic_DQ_Xupp_Cud_Krui_", My.Resources.imk, 9, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                End If

                ' Tag 13, which calls ReapplyBlockContents, is offered only where the Document
                ' reports that the cell can be split.
                If Document.CanSplitCell(e.Id) Then
                    AddHandler AddMenuItem("_4922_TD_Uvbpdg_DQ_Aqy_Qdum_", My.Resources.imu, 13, True, Nothing, False, False).Click, AddressOf OnMenuItemClick
                End If

                AddMenuSeparator(Nothing)

                ' This submenu holds the entries tagged 14 to 18, each of which calls
                ' CopySelection with a different StyleOption.
                Dim mnuNumbering As System.Windows.Forms.ToolStripMenuItem = AddSubMenuItem("_3613_N_Qdrpdqj_Uraqdahdc_Rqjxff_Rktq_Kubkrid_E_", My.Resources.img, True)
                AddHandler AddMenuItem("_2409_BB_Ourlines_", Nothing, 14, True, mnuNumbering, False, False).Click, AddressOf OnMenuItemClick
                AddMenuSeparator(mnuNumbering)
                AddHandler AddMenuItem("_4427_P_Bsfxikx_Ncacdidc_MS_", Nothing, 15, True, mnuNumbering, False, False).Click, AddressOf OnMenuItemClick
                AddHandler AddMenuItem("_4049_a_Edjck_Niaajrah_Radqn_rqrT_XF_", Nothing, 16, True, mnuNumbering, False, False).Click, AddressOf OnMenuItemClick
                AddHandler AddMenuItem("", Nothing, 17, True, mnuNumbering, False, False).Click, AddressOf OnMenuItemClick
                AddHandler AddMenuItem("", Nothing, 18, True, mnuNumbering, False, False).Click, AddressOf OnMenuItemClick
                ' This entry goes on the top-level menu, not the submenu, because its parent
                ' argument is Nothing.
                AddHandler AddMenuItem("_4887_Aj_Pa_Hkcj_Af_Niaajrah_EX_", My.Resources.imt, 19, bCanPasteLG, Nothing, False, False).Click, AddressOf OnMenuItemClick

                ' Val turns the ListNumber attribute into a Double, and comparing that with
                ' Nothing compares it with 0. A missing attribute gives "" and so 0, which is
                ' false; "3" gives 3, which is true; "0", or text that does not start with a
                ' digit, gives 0, which is false.
                Dim bNumberingExists As Boolean = Not (Val("" & e.GetAttribute("ListNumber")) = Nothing)
                ' The variable now points to a new submenu, so the entries below land in this
                ' second submenu while the first one keeps tags 14 to 18.
                If bNumberingExists Then
                    mnuNumbering = AddSubMenuItem("_1310_F_Bsfxikx_Ncacdidc__Qgna_Kubkdhqjhaq_W_", My.Resources.ilj, True)
                Else
                    mnuNumbering = AddSubMenuItem("_3718_YA_Ybakb_Ourline_Fd_Gaalag_", My.Resources.ilk, True)
                End If
                ' Both branches use tags 32 and 34, only with different labels, so the actions are
                ' the same either way: 32 calls SetCellLocked(False) and 34 calls
                ' SetCellLocked(True).
                If bNumberingExists Then
                    AddHandler AddMenuItem("_4192_E_Js_Qjoy_Bsfxikx_Ncacdidc__Qgna_Kubkdhqjhaq_G_", Nothing, 32, True, mnuNumbering, False, False).Click, AddressOf OnMenuItemClick
                    AddHandler AddMenuItem("_4498_Eo_Ncym_PE_Udm_FO_", Nothing, 34, True, mnuNumbering, False, False).Click, AddressOf OnMenuItemClick
                Else
                    AddHandler AddMenuItem("_1475_E_Pj_Qjoy_Bsfxikx_Ncacdidc__Qgna_Kubkdhqjhaq_G_", Nothing, 32, True, mnuNumbering, False, False).Click, AddressOf OnMenuItemClick
                    AddHandler AddMenuItem("_3704_at_Yhdom_Ourline_Fd_Gaalag_", Nothing, 34, True, mnuNumbering, False, False).Click, AddressOf OnMenuItemClick
                End If
                ' Tag 33, which calls ApplyCellStyleFromElement, is enabled only when the element
                ' has no nonzero ListNumber.
                AddHandler AddMenuItem("_1233_T_Vn_Udk_Bsfxikx_Ncacdidc_Rktq_Kubkrid_Qjbau_", My.Resources.ino, 33, Not bNumberingExists, Nothing, False, False).Click, AddressOf OnMenuItemClick

                AddMenuSeparator(Nothing)
                AddHandler AddMenuItem("_2126_W_Soh_Rwr_Udk_Ahsm_", My.Resources.ikh, 8, True, Nothing, False, False).Click, AddressOf OnMenuItemClick

                ' Tags 100 and 101 exist only in developer mode. They move the element's inner
                ' HTML to and from the clipboard as plain text.
                If AppUtilities.DeveloperMode Then
                    AddMenuSeparator(Nothing)

                    AddHandler AddMenuItem("_3156_N_Qjoy_Gdqma_Cud_Krui", GetOnOffButtonImage("_2748_D_Qjoy_Homh_YC_DQ_Ourline"), 100, True, Nothing, True, False).Click, AddressOf OnMenuItemClick
                    AddHandler AddMenuItem("_4490_Y_Aoxm_Gqohq_HTML_ML_P_Kodp_Ktos", GetOnOffButtonImage("_2687_Y_Aoxm_Gqohq_HTML_Ml__NTP_P_Kodp_Kto"), 101, True, Nothing, True, False).Click, AddressOf OnMenuItemClick
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the action for a clicked cell-menu entry, chosen by the number in its Tag, on the
    ''' element saved when the menu was built. Tag holds an Object, so each Case compares it with an
    ''' integer. A number with no Case does nothing except refresh the menu state.
    ''' </summary>
    Private Sub OnMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Returns when no menu has yet been built for an element, or when the sender is not a
            ' ToolStripMenuItem.
            If m_oContextMenuElm Is Nothing Then Return
            Dim oItem As System.Windows.Forms.ToolStripMenuItem = TryCast(sender, System.Windows.Forms.ToolStripMenuItem)
            If oItem Is Nothing Then Return

            Select Case oItem.Tag
                Case 1
                    ApplyCellStyle(m_oContextMenuElm.Id)
                Case 4
                    MoveBlockInDirection(m_oContextMenuElm.Id, CellDirection.Left)
                Case 5
                    MoveBlockInDirection(m_oContextMenuElm.Id, CellDirection.Up)
                Case 6
                    MoveBlockInDirection(m_oContextMenuElm.Id, CellDirection.Right)
                Case 7
                    MoveBlockInDirection(m_oContextMenuElm.Id, CellDirection.Down)
                Case 8
                    Dim oElm As HtmlElement = Document.FindBlockTable(m_oContextMenuElm.Id)
                    Document.SelectElement(oElm, True, False)
                Case 9
                    MoveCellSelection(m_oContextMenuElm.Id, CellDirection.Left)
                Case 10
                    MoveCellSelection(m_oContextMenuElm.Id, CellDirection.Up)
                Case 11
                    MoveCellSelection(m_oContextMenuElm.Id, CellDirection.Right)
                Case 12
                    MoveCellSelection(m_oContextMenuElm.Id, CellDirection.Down)
                Case 13
                    ReapplyBlockContents(m_oContextMenuElm.Id)
                Case 14
                    Document.CopySelection(False, False, StyleModel.StyleOption.CellStyle)
                Case 15
                    Document.CopySelection(False, False, StyleModel.StyleOption.StyleBorders)
                Case 16
                    Document.CopySelection(False, False, StyleModel.StyleOption.StyleMargins)
                Case 17
                    Document.CopySelection(False, False, StyleModel.StyleOption.StyleBackground)
                Case 18
                    Document.CopySelection(False, False, StyleModel.StyleOption.CellStyleLayout)
                Case 19
                    PasteContent(False)
                Case 20
                    SetVerticalAlign(StyleModel.CellFormat.VerticalAlign.Top)
                Case 21
                    SetVerticalAlign(StyleModel.CellFormat.VerticalAlign.Middle)
                Case 22
                    SetVerticalAlign(StyleModel.CellFormat.VerticalAlign.Bottom)
                Case 30
                    Document.CopySelection(False, False, StyleModel.StyleOption.CellContents)
                Case 31
                    RefreshCompositeBlocks()
                Case 32
                    SetCellLocked(False)
                Case 33
                    ApplyCellStyleFromElement()
                Case 34
                    SetCellLocked(True)
                Case 100
                    ' Clearing first removes whatever formats the clipboard held, so only the text
                    ' of the element's inner HTML remains.
                    Clipboard.Clear()
                    Clipboard.SetText(m_oContextMenuElm.InnerHtml)
                Case 101
                    If m_oContextMenuElm Is Nothing Then Return
                    Dim sText As String = Clipboard.GetText()
                    ' An empty clipboard leaves the element untouched. Like the other early
                    ' Returns, this one leaves before UpdateMenuState runs.
                    If sText = String.Empty Then Return
                    ' The clipboard text is written straight into the element, which is then
                    ' passed to UpdateCellModel with False.
                    m_oContextMenuElm.InnerHtml = sText
                    Document.UpdateCellModel(m_oContextMenuElm, False)
            End Select

            ' Runs after every handled or unmatched tag, but not after an early Return or an
            ' exception.
            UpdateMenuState()
        Catch ex As Exception
            ' Any failure in an action is logged and swallowed, so an exception never leaves this
            ' event handler.
            AppUtilities.LogError(ex, "", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the menu for element e. It rebuilds only when FindStyleElement finds an element for
    ''' both True and False. Those two elements, e and the document GUID form the ElementContent,
    ''' and its fields decide which entries appear.
    ''' </summary>
    Private Sub BuildObjectMenu(ByVal e As HtmlElement)
        m_oContextMenuElm = e

        Dim imgPlace As HtmlElement = FindStyleElement(e, True)
        If imgPlace IsNot Nothing Then
            Dim oInner As HtmlElement = FindStyleElement(e, False)
            If oInner IsNot Nothing Then
                Dim oParams As ElementContent = New ElementContent(e, imgPlace, oInner, Document.DocumentGuid)

                If oParams IsNot Nothing Then

                    PageContextMenu.Items.Clear()
                    ' Every entry here is wired to OnMainMenuItemClick, so these numbers are a
                    ' separate set from those handled by OnMenuItemClick.
                    AddHandler AddMenuItem("_2261_S_RWqt_Ajq_TD_Uvbpdg_DQ_Qdum_", My.Resources.ine, 1, True, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                    Dim sTxt As String = String.Empty
                    ' Only the label of tag 15 depends on whether ImageFile is empty; its action
                    ' number stays the same.
                    If oParams.ImageFile.Length = 0 Then
                        sTxt = "_473_O_Xcld_Js_PIA_Ynnel"
                    Else
                        sTxt = "_1281_B_Aoxm_Pia_Ynnel"
                    End If
                    ' Tags 15, 2 and 16 appear only when the video image source is a file. Tag 16
                    ' is enabled only when LinkUrl is not empty.
                    If oParams.VideoImageSource = ElementContent.VideoSourceKind.File Then
                        AddHandler AddMenuItem(sTxt, My.Resources.inb, 15, True, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                        AddHandler AddMenuItem("_2775_DSP_TD_Pia_Ynnel_DQ_Qdum_Ni_Javaqd", My.Resources.inh, 2, True, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                        AddHandler AddMenuItem("_2615_T_Qdum_DQ_Kdnms_Fd_Pia_Ynnel_DQ_Qdum", My.Resources.inr, 16, oParams.LinkUrl.Length > 0, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                    End If
                    ' Exactly one of tags 10 and 11 is added, chosen by Locked.
                    If oParams.Locked Then
                        AddHandler AddMenuItem("_3045_Qs_QR_Nl_Adenmsn_Fd_Obskla_Js_Pia_Ynnel", My.Resources.ini, 10, True, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                    Else
                        AddHandler AddMenuItem("_1685_T_QR_Nl_Adenmsn_Fd_Obskla_Js_Pia_Ynnel", My.Resources.inj, 11, True, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                    End If

                    AddMenuSeparator(Nothing)

                    ' The last argument is True only for the entry whose alignment equals
                    ' ImageAlignment. So at most one of tags 3, 4, 5, 13 and 14 gets it, and none
                    ' does if the alignment holds another value.
                    AddHandler AddMenuItem("_1228_G_CP_Pj_Obskla", My.Resources.imz, 3, True, Nothing, False, oParams.ImageAlignment = StyleModel.Alignment.Left).Click, AddressOf OnMainMenuItemClick
                    AddHandler AddMenuItem("_3852_HY_Pjmiay_CPECT_Obskla", My.Resources.imy, 4, True, Nothing, False, oParams.ImageAlignment = StyleModel.Alignment.Center).Click, AddressOf OnMainMenuItemClick
                    AddHandler AddMenuItem("_4720_Y_CP_Pjmiay_Obskla", My.Resources.ina, 5, True, Nothing, False, oParams.ImageAlignment = StyleModel.Alignment.Right).Click, AddressOf OnMainMenuItemClick
                    AddHandler AddMenuItem("_2665_Yp_Poh_Js_PHS_Sizjh_Td", My.Resources.inf, 13, True, Nothing, False, oParams.ImageAlignment = StyleModel.Alignment.FloatLeft).Click, AddressOf OnMainMenuItemClick
                    AddHandler AddMenuItem("_1962_Ldm_Poh_Js_PHS_Sizjh_Td", My.Resources.ing, 14, True, Nothing, False, oParams.ImageAlignment = StyleModel.Alignment.FloatRight).Click, AddressOf OnMainMenuItemClick

                    AddMenuSeparator(Nothing)
                    ' Tag 106 is enabled when the clipboard holds any one of these three custom
                    ' formats.
                    Dim bCanPaste As Boolean = Clipboard.ContainsData("ImgParams") OrElse Clipboard.ContainsData("ImgSrc") OrElse Clipboard.ContainsData("ImgSrc_Text")
                    ' This submenu holds tags 101 to 103; tag 106 itself goes on the top level.
                    Dim mnuPaste As System.Windows.Forms.ToolStripMenuItem = AddSubMenuItem("_4887_Aj_Pa_Hkcj_Af_Niaajrah_EX_", My.Resources.inc, True)
                    AddHandler AddMenuItem("_2409_BB_Ourlines_", Nothing, 101, True, mnuPaste, False, False).Click, AddressOf OnMainMenuItemClick
                    AddMenuSeparator(mnuPaste)
                    AddHandler AddMenuItem("_1420_S_Qjoy_Qdqrfn_DQ_Qdum_DT_Gkid_Pj_GK_AJ_XTM_FP_Qj", Nothing, 102, True, mnuPaste, False, False).Click, AddressOf OnMainMenuItemClick
                    AddHandler AddMenuItem("_3004_N_Pas_Yam_HX_Qjoy_Ql_Pia_Ynnel_Gkid_Pj_GK_AJ_XTM_FP_", Nothing, 103, True, mnuPaste, False, False).Click, AddressOf OnMainMenuItemClick
                    AddHandler AddMenuItem("_4887_Aj_Pa_Hkcj_Af_Niaajrah_EX_", My.Resources.inm, 106, bCanPaste, Nothing, False, False).Click, AddressOf OnMainMenuItemClick

                    ' Tag 17 is always added, and only its label and image follow StyleLocked. Tag
                    ' 18 is enabled only while StyleLocked is false.
                    If oParams.StyleLocked Then
                        AddHandler AddMenuItem("_4085_N_Nddks_TD_Gbvfibu_Js_Maymock_P_TGO_Olesi", My.Resources.ilj, 17, True, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                    Else
                        AddHandler AddMenuItem("_3823_Q_Kdnms_Pia_Jd_Gaalag_", My.Resources.ilk, 17, True, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                    End If
                    AddHandler AddMenuItem("_4887_Aj_Pa_Hkcj_Af_Niaajrah_EX_", My.Resources.ino, 18, Not oParams.StyleLocked, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                    AddMenuSeparator(Nothing)

                    ' Tags 6 and 7 and then 12 and 8 are added in every case, each pair after a
                    ' separator, and they end the menu.
                    AddHandler AddMenuItem("_3463_S_Kba_Pia_Ynnel_Js_Pjgturl", My.Resources.ikj, 6, True, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                    AddHandler AddMenuItem("_2126_W_Soh_Rwr_Udk_Ahsm_", My.Resources.ikh, 7, True, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                    AddMenuSeparator(Nothing)

                    AddHandler AddMenuItem("_4996_Y_Uri_Yznsfs_Gkid_Pj_Obskla", My.Resources.inn, 12, True, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                    AddHandler AddMenuItem("_2445_V_Aoxm_Nt_Dewgrbn_Mzsbuw", My.Resources.igm, 8, True, Nothing, False, False).Click, AddressOf OnMainMenuItemClick
                End If
            End If
        End If
    End Sub

End Class
