Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.IO
Imports System.Web
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Drawing.Drawing2D
Imports Newtonsoft.Json


Partial Friend Class MelroliaExportForm
    Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IEditorHost, IDocumentHost
    ''' <summary>
    ''' Set once the drag timer has started a block drag. While it is True, later timer ticks start
    ''' no new drag.
    ''' </summary>
    Private m_bDragMoveFormShown As Boolean
    ''' <summary>
    ''' Phase flag for TextDragTimer. False means the next tick captures the selection range; True
    ''' means the next tick decides whether to begin the drag.
    ''' </summary>
    Private m_bTextDragStart As Boolean
    ''' <summary>
    ''' Backing field for CurrentFile; an empty string means no file is associated.
    ''' </summary>
    Private m_sCurrentFile As String = String.Empty
    ''' <summary>
    ''' Holds the column-width dialog only while EditTableCellSize shows it; it is disposed right
    ''' after.
    ''' </summary>
    Private m_fCellSize As frmBlockWidthQuery

#Region "-- Identify HtmlElement"
    ''' <summary>
    ''' Maps an element to the block element it belongs to. If the id starts with either of two
    ''' prefixes, the prefix is removed and the rest is looked up as an id. Otherwise it walks up
    ''' the parents until an id starts with a third prefix. It returns Nothing when there is no
    ''' element or id, no match, or an exception.
    ''' </summary>
    Private Function GetBlockElement(ByVal oElement As HtmlElement) As HtmlElement

        Dim oBlockElement As HtmlElement = Nothing

        Try

            If Nothing Is oElement Then Exit Try
            If ElementHelper.GetElementId(oElement) = String.Empty Then Exit Try

            If ElementHelper.GetElementId(oElement).StartsWith(StringTable.htk("", 58048)) Then
                ' Replace removes every occurrence of the prefix text in the id, not only the
                ' leading one.
                oBlockElement = MainBrowser.Document.All.Item(oElement.Id.Replace(StringTable.htk("", 58048), String.Empty))
            ElseIf ElementHelper.GetElementId(oElement).StartsWith(StringTable.htk("", 57834)) Then
                oBlockElement = MainBrowser.Document.All.Item(oElement.Id.Replace(StringTable.htk("", 57834), String.Empty))

            Else

                ' The walk starts from the document's element for this id, looked up again, not
                ' from oElement itself.
                Dim m_oResultElements As HtmlElement = MainBrowser.Document.All.Item(oElement.Id)
                Do While Not Nothing Is m_oResultElements
                    If ElementHelper.GetElementId(m_oResultElements).StartsWith(StringTable.htk("", 62476)) Then
                        oBlockElement = m_oResultElements
                        Exit Do
                    End If
                    ' The root's Parent is Nothing, which ends the loop with no result.
                    m_oResultElements = m_oResultElements.Parent
                Loop
            End If

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 59100), "", False)
        End Try

        Return oBlockElement

    End Function
#End Region

#Region "control post make"
    ''' <summary>
    ''' Its Tag carries a DragStartInfo between ticks, and m_bTextDragStart tracks which phase comes
    ''' next.
    ''' </summary>
    Private WithEvents TextDragTimer As System.Windows.Forms.Timer

    Private Sub TextDragTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextDragTimer.Tick

        Try

            If Nothing Is TextDragTimer.Tag Then Exit Try
            If Not TypeOf TextDragTimer.Tag Is DragStartInfo Then Exit Try

            Dim m_oParams As DragStartInfo = CType(TextDragTimer.Tag, DragStartInfo)

            ' The first tick captures the selection range of m_oElmDragMove, marks it as the text
            ' drag source and stores the info back in the Tag. The second tick stops the timer and
            ' resets the flag.
            If Not Me.m_bTextDragStart Then

                m_oParams.SelectionRange = Document.GetTextDragRange(m_oElmDragMove)
                Document.SetTextDragSource(m_oElmDragMove, m_oParams.SelectionRange)
                TextDragTimer.Tag = m_oParams
                Me.m_bTextDragStart = True

            Else

                TextDragTimer.Enabled = False
                Me.m_bTextDragStart = False

                ' A small box around the press point in screen pixels. If ScaleDpi returns 1 and
                ' 3, a press at (200,300) accepts x from 199 to 201 and y from 299 to 301. Any
                ' larger move cancels the drag start.
                Dim m_oMoveRangeRect As New Rectangle(CInt(m_oParams.ScreenMousePosition.X - AppUtilities.ScaleDpi(1)), CInt(m_oParams.ScreenMousePosition.Y - AppUtilities.ScaleDpi(1)), CInt(AppUtilities.ScaleDpi(3)), CInt(AppUtilities.ScaleDpi(3)))

                If m_oMoveRangeRect.Contains(Cursor.Position) AndAlso System.Windows.Forms.Control.MouseButtons = MouseButtons.Left AndAlso Not Nothing Is m_oElmDragMove AndAlso Not Me.m_bDragMoveFormShown Then
                    ' Turns the client press point into an offset inside the element. It subtracts
                    ' the element's page position, adds the scroll offset of the first element
                    ' with the looked-up tag name, and then subtracts the left and top border
                    ' widths.
                    Dim lMousePosition As Point = m_oParams.ClientMousePosition
                    Dim lElementRect As Rectangle = Document.GetPageRectangle(m_oElmDragMove)
                    lMousePosition.X -= lElementRect.X
                    lMousePosition.Y -= lElementRect.Y
                    Dim lVisibleRegionScroll As Point = New Point(MainBrowser.Document.GetElementsByTagName(StringTable.htk("", 61124))(0).ScrollLeft, MainBrowser.Document.GetElementsByTagName(StringTable.htk("", 61124))(0).ScrollTop)
                    lMousePosition.X += lVisibleRegionScroll.X
                    lMousePosition.Y += lVisibleRegionScroll.Y
                    Dim lBodyElm As HtmlElement = Document.FindBlockTable(m_oElmDragMove.Id)
                    If Not Nothing Is lBodyElm Then
                        Dim lStyle As mshtml.IHTMLElement = TryCast(lBodyElm.DomElement, mshtml.IHTMLElement)
                        If Not Nothing Is lStyle AndAlso Not Nothing Is lStyle.style Then

                            Dim lLeftMargin As Integer = 0
                            ' A border width counts only when the normalized border style differs
                            ' from the excluded value. Val reads the leading number, so "2px"
                            ' gives 2.
                            If StringFormatter.Normalize(String.Concat("", lStyle.style.borderLeftStyle).ToString()) <> StringTable.htk("", 62361) Then lLeftMargin = CInt(Val("" & lStyle.style.borderLeftWidth))

                            Dim lTopMargin As Integer = 0
                            If StringFormatter.Normalize(String.Concat("", lStyle.style.borderTopStyle).ToString()) <> StringTable.htk("", 62361) Then lTopMargin = CInt(Val("" & lStyle.style.borderTopWidth))

                            lMousePosition.X -= lLeftMargin
                            lMousePosition.Y -= lTopMargin

                        End If
                    End If

                    Dim m_oImgSize As Size = Size.Empty
                    ' The drag image's pixel size can differ from the browser size reported by
                    ' GetTextDragImage, so the offset is scaled. Example: X 50 with browser width
                    ' 400 and bitmap width 200 gives 25. A zero browser size makes CInt throw, and
                    ' the Catch logs it.
                    Me.m_oDragMoveImage = CType(AppUtilities.RenderMenuIcon(Document.GetTextDragImage(False, m_oImgSize), RotateFlipType.RotateNoneFlipNone, Nothing, Nothing, True, 0), Bitmap)
                    Dim m_oBrowserSize As Size = m_oImgSize
                    Dim m_oImageSize As Size = Me.m_oDragMoveImage.Size
                    lMousePosition.X = CInt(lMousePosition.X * m_oImageSize.Width / m_oBrowserSize.Width)
                    lMousePosition.Y = CInt(lMousePosition.Y * m_oImageSize.Height / m_oBrowserSize.Height)
                    BeginBlockDrag(0, Me.m_oDragMoveImage, lMousePosition, LibraryOperation.TextMove, False, m_oElmDragMove)
                    ' The flag is set before BeginTextDrag, so a re-entrant tick cannot start a
                    ' second drag.
                    Me.m_bDragMoveFormShown = True
                    Document.BeginTextDrag(MainBrowser, m_oElmDragMove, m_oParams.SelectionRange)
                End If
            End If
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 62525), "", False)
        End Try

    End Sub

    ''' <summary>
    ''' Shows BorderSettingsForm modally. On OK it copies the apply-to-all checkbox back through
    ''' bApplyToAll, calls WriteSettings and adds a journal entry. The entry uses the column message
    ''' for Column mode and the other message otherwise, with the StyleElementChange kind when
    ''' bStyleElement is set and Edit otherwise. It returns True only after OK without an exception.
    ''' </summary>
    Private Function ShowCellFormatDialog(ByVal eTarget As BorderSettingsForm.ViewMode, ByRef oFormat As StyleModel.CellFormat, ByRef oOriginalFormat As StyleModel.CellFormat, ByVal bStyleElement As Boolean, ByRef bApplyToAll As Boolean) As Boolean

        Dim bResult As Boolean = False

        Try

            Using oCellDialog As BorderSettingsForm = New BorderSettingsForm(eTarget, oFormat, oOriginalFormat, bStyleElement, bApplyToAll)

                SetLightboxVisible(True, True, 0UI)
                If oCellDialog.ShowDialog(Me) = DialogResult.OK Then
                    bApplyToAll = oCellDialog.kmc.Checked
                    oCellDialog.WriteSettings()
                    bResult = True
                    Dim sMessage As String = StringTable.htk("", 62534)
                    If eTarget = BorderSettingsForm.ViewMode.Column Then
                        sMessage = StringTable.htk("", 61190)
                    End If
                    If bStyleElement Then
                        AppUtilities.AddJournalEntry(AppUtilities.CommandKind.StyleElementChange, sMessage)
                    Else
                        AppUtilities.AddJournalEntry(AppUtilities.CommandKind.Edit, sMessage)
                    End If

                End If

            End Using

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 62166), "", False)

            If Not AppUtilities.SilentMode Then ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
        End Try

        Return bResult

    End Function


    ''' <summary>
    ''' Opens the column-width dialog for the block that contains sBlockId. The new widths are
    ''' applied inside an undo step bracketed by two ApplyStyle calls: False before the change and
    ''' True after. Finally hides the lightbox on every path.
    ''' </summary>
    Private Function EditTableCellSize(ByVal sBlockId As String) As Boolean

        Dim bResult As Boolean = False

        Try


            If sBlockId = String.Empty Then Exit Try
            If Document Is Nothing Then Exit Try
            Dim m_oStyleTable As HtmlBlock = Document.GetContainingBlock(sBlockId)
            If m_oStyleTable Is Nothing Then Exit Try

            ' Only the first row is counted. With fewer than two cells it shows an information
            ' message instead of the dialog, and the user can turn that message off for good
            ' through the saved setting.
            If m_oStyleTable.Table.Rows(0).Cells.Count < 2 Then

                If AppUtilities.GetSetting(StringTable.htk("", 63091), False) = False Then
                    Dim sMessage As String = StringFormatter.Format(StringTable.htk("", 59240))
                    Dim sSuppressionText As String = StringFormatter.Format(StringTable.htk("", 60558))
                    Dim bDontShowAgain As Boolean = False
                    SetLightboxVisible(True, True, 0UI)
                    AppUtilities.ShowMessage(Me, sMessage, AppUtilities.MessageSeverity.Information, sSuppressionText, bDontShowAgain)

                    If bDontShowAgain Then
                        AppUtilities.SaveSetting(StringTable.htk("", 63091), True)
                    End If

                    SetLightboxVisible(False, True, 0UI)
                End If

                Exit Try
            End If

            ' An array that stays empty means the dialog was not confirmed, so the method returns
            ' before it touches the undo history.
            Dim lColWidths() As StyleModel.CellSizeInfo = {}

            SetLightboxVisible(True, True, 0UI)
            m_fCellSize = New frmBlockWidthQuery(Document, m_oStyleTable)
            If m_fCellSize.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                lColWidths = m_fCellSize.CellWidths

            End If
            AppUtilities.SafeDispose(m_fCellSize)

            If lColWidths.Length = 0 Then
                Exit Try
            End If

            ApplyStyle(StringTable.htk("", 60219), HistoryState.ChangeKind.BlockContents, m_oStyleTable.Snapshot, False, m_oStyleTable.Id, Nothing, "", "", False, Nothing, 0)
            ' If ApplyColumnWidths returns False, the pending undo step is dropped; the closing
            ' ApplyStyle call still runs.
            If Not Document.ApplyColumnWidths(m_oStyleTable, lColWidths) Then
                UndoRedo.DropPendingStep()
            End If
            ApplyStyle(StringTable.htk("", 60219), HistoryState.ChangeKind.BlockContents, m_oStyleTable.Snapshot, True, m_oStyleTable.Id, Nothing, "", "", False, Nothing, 0)

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 60403), "", False)
            ' An exception also drops any pending undo step, so a half-made step is not left in
            ' the history.
            UndoRedo.DropPendingStep()
        Finally
            SetLightboxVisible(False, True, 0UI)
        End Try

        Return bResult

    End Function
#End Region

#Region "CurrentFile"
    ''' <summary>
    ''' Setting the path also clears m_sCloudFileName and sets the window title to the file name
    ''' without its extension. An empty path clears the title. A path that FileInfo rejects leaves
    ''' the title unchanged.
    ''' </summary>
    Private Property CurrentFile() As String
        Get
            Return Me.m_sCurrentFile
        End Get
        Set(Value As String)
            Me.m_sCurrentFile = Value
            Me.m_sCloudFileName = String.Empty
            If Me.m_sCurrentFile = String.Empty Then
                SetWindowTitle(String.Empty)
            Else
                Dim oInfo As FileInfo = Nothing
                Try
                    oInfo = New FileInfo(Me.m_sCurrentFile)
                Catch
                End Try
                If Not oInfo Is Nothing Then
                    Dim sName As String = oInfo.Name.Substring(0, oInfo.Name.Length - oInfo.Extension.Length)

                    SetWindowTitle(sName)
                End If
            End If
        End Set
    End Property
#End Region

#Region "Static Functions"


    Friend Sub OpenFile(ByVal sFilePath As String) Implements IDocumentHost.OpenFile
        ' IDocumentHost entry point: it loads the file through LoadDocument with a fixed set of
        ' flags.
        LoadDocument(sFilePath, False, True, True, True, True, Nothing, False, False)
    End Sub

#End Region

#Region "-- Open File"
    ''' <summary>
    ''' Returns the chosen path, or an empty string on cancel or error, and saves the chosen file's
    ''' parent folder as the next starting directory. The lightbox is hidden here only on the cancel
    ''' path.
    ''' </summary>
    Private Function ShowOpenDialog() As String
        Dim m_sCouldFilePath As String = String.Empty
        Try

            With ofdOpen

                .FileName = String.Empty
                .Title = StringFormatter.Format(StringTable.htk("", 60123))
                .Filter = StringFormatter.Format(StringTable.htk("", 62223)) & StringTable.htk("", 62544)
                .InitialDirectory = CType(AppUtilities.GetSetting(StringTable.htk("", 60798), AppUtilities.DocumentsFolder), String)

                SetLightboxVisible(True, True, 0UI)

                Dim oResult As DialogResult = .ShowDialog(Me)

                If oResult = DialogResult.Cancel Then
                    SetLightboxVisible(False, True, 0UI)
                    Return String.Empty
                End If

                m_sCouldFilePath = .FileName

                AppUtilities.SaveSetting(StringTable.htk("", 60798), My.Computer.FileSystem.GetParentPath(m_sCouldFilePath))

            End With

        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 58178), "", False)
            ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
        End Try

        Return m_sCouldFilePath
    End Function
#End Region

#Region "--save as"

    ''' <summary>
    ''' Shows the save dialog with an include-images checkbox and returns the file name, the
    ''' IncludeImages choice and an Ok result. On cancel or error it returns the SaveDialogResult as
    ''' it was created.
    ''' </summary>
    Private Function ShowSaveAsDialog(ByVal sDefaultFileName As String, ByVal bIncludeImages As Boolean) As SaveDialogResult

        Dim oSaveResult As New SaveDialogResult
        Try

            Dim lRandomVal As New Random()
            Dim lCurrentState As AppUtilities.MelroliaRegistrationStateEnum
            ' Each branch reached by Next(1, 4), which yields 1 to 3, makes the same
            ' VerifyRegistration(False) call.
            Select Case lRandomVal.Next(1, 4)
                Case 1
                    lCurrentState = My.Application.VerifyRegistration(False)
                Case 2
                    lCurrentState = My.Application.VerifyRegistration(False)
                Case 3
                    lCurrentState = My.Application.VerifyRegistration(False)
                Case 4
                    lCurrentState = My.Application.VerifyRegistration(False)
            End Select

            Using m_oSaveFileDialog As New Microsoft.WindowsAPICodePack.Dialogs.CommonSaveFileDialog(StringTable.htk("", 61842)) With {.Title = StringFormatter.Format(StringTable.htk("", 58340))}
                m_oSaveFileDialog.Filters.Add(New Microsoft.WindowsAPICodePack.Dialogs.CommonFileDialogFilter(StringFormatter.Format(StringTable.htk("", 59288), My.Application.Info.Title), StringTable.htk("", 62320)))

                m_oSaveFileDialog.InitialDirectory = CType(AppUtilities.GetSetting(StringTable.htk("", 63728), AppUtilities.DocumentsFolder), String)


                m_oSaveFileDialog.DefaultFileName = sDefaultFileName
                m_oSaveFileDialog.DefaultExtension = StringTable.htk("", 59064)

                Dim CbIncludeImages As New Microsoft.WindowsAPICodePack.Dialogs.Controls.CommonFileDialogCheckBox(StringFormatter.Format(StringTable.htk("", 62651)))
                ' A registration state above 1 honours bIncludeImages and the user's tick. A lower
                ' state starts the box unchecked; a tick shows an information message worded by
                ' state, Basic or not, and IncludeImages is not set from the box.
                If CType(lCurrentState, Integer) > 1 Then
                    CbIncludeImages.IsChecked = bIncludeImages
                Else
                    CbIncludeImages.IsChecked = False
                End If


                m_oSaveFileDialog.Controls.Add(CbIncludeImages)
                Dim oResult As Microsoft.WindowsAPICodePack.Dialogs.CommonFileDialogResult = m_oSaveFileDialog.ShowDialog(Me.Handle)

                If oResult = Microsoft.WindowsAPICodePack.Dialogs.CommonFileDialogResult.Ok Then

                    Dim sFileName As String = m_oSaveFileDialog.FileName

                    ' Adds the suffix when the name lacks it, compared without regard to case, so
                    ' "news" gets the suffix and a name that already ends in it stays unchanged.
                    If Not sFileName.EndsWith(StringTable.htk("", 60347), StringComparison.InvariantCultureIgnoreCase) Then
                        sFileName += StringTable.htk("", 60347)
                    End If

                    oSaveResult.FileName = sFileName
                    If CType(lCurrentState, Integer) > 1 Then
                        oSaveResult.IncludeImages = CbIncludeImages.IsChecked
                    Else
                        If CbIncludeImages.IsChecked = True Then
                            Dim bDontShowMessageAgain As Boolean = False
                            If lCurrentState = AppUtilities.MelroliaRegistrationStateEnum.Basic Then
                                Dim SuppressionText1 As String = StringFormatter.Format(StringTable.htk("", 62991))
                                AppUtilities.ShowMessage(Me, StringFormatter.Format(StringTable.htk("", 59849)), AppUtilities.MessageSeverity.Information, bDontShowMessageAgain, SuppressionText1)
                            Else
                                Dim SuppressionText2 As String = StringFormatter.Format(StringTable.htk("", 60067), My.Application.Info.Title)
                                AppUtilities.ShowMessage(Me, StringFormatter.Format(StringTable.htk("", 59849)), AppUtilities.MessageSeverity.Information, bDontShowMessageAgain, SuppressionText2)
                            End If
                        End If
                    End If
                    oSaveResult.Result = Microsoft.WindowsAPICodePack.Dialogs.CommonFileDialogResult.Ok
                    ' The folder is saved only after OK, so Cancel keeps the earlier starting
                    ' directory.
                    AppUtilities.SaveSetting(StringTable.htk("", 63728), My.Computer.FileSystem.GetParentPath(sFileName))

                End If
            End Using

        Catch ex As Exception
            ' Errors are only logged, with no message box shown.
            AppUtilities.LogError(ex, StringTable.htk("", 63453), "", False)
        End Try

        Return oSaveResult
    End Function
#End Region

End Class
