Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Partial Class MelroliaExportForm
   Inherits Form
   Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost, IDocumentHost, IEditorHost
    Private m_tTextUndo As TextUndoInfo
    Private Structure TextUndoInfo
        Dim Id As String
        Dim Html As String
        Dim ParentCellId As String
        Dim ParentCellHtml As String
        Dim UseCellData As Boolean
    End Structure

   ''' <summary>
   ''' Stores the pending text edit in the undo storage.
   ''' </summary>
   ''' <remarks></remarks>
   Private Sub CommitPendingTextEdit()

      ' Stop the text edit timer.
      TextEditTimer.Enabled = False

      Try
         If m_tTextUndo.Id = String.Empty Then Return

         Dim x As HtmlElement = MainBrowser.Document.GetElementById(m_tTextUndo.Id)

         ' If x is Nothing then we have a table cell text edit.
         If m_tTextUndo.UseCellData OrElse x Is Nothing Then

            'get the text cell to undo
            Dim tCell As HtmlElement = Document.FindParentCell(m_tTextUndo.ParentCellId)

            If Not tCell Is Nothing AndAlso Not m_tTextUndo.ParentCellHtml = tCell.InnerHtml Then
               'add the undo storage
               ApplyStyle(StringTable.GetString("", 63599), HistoryState.ChangeKind.CellEdit, m_tTextUndo.ParentCellHtml, False, tCell.Id, Nothing, "", "", False, Nothing, 0)

               If Document.RebuildCell(tCell, False) Then
                  'ok the undo worked, add the redo
                  ApplyStyle(StringTable.GetString("", 63599), HistoryState.ChangeKind.CellEdit, tCell.InnerHtml, True, tCell.Id, Nothing, "", "", False, Nothing, 0)

                  'say what we did
                  AppUtilities.AddJournalEntry(AppUtilities.CommandKind.Edit, StringTable.GetString("", 59893))

               Else

                  UndoRedo.Refresh()

               End If
            End If

         Else

            If x.OuterHtml <> m_tTextUndo.Html Then

               'add the undo storage
               ApplyStyle(StringTable.GetString("", 63599), HistoryState.ChangeKind.TextEdit, m_tTextUndo.Html, False, ElementHelper.GetElementId(x), Nothing, "", "", False, Nothing, 0)

               If Document.CommitTextEdit() Then

                  'ok the undo worked, add the redo
                  ApplyStyle(StringTable.GetString("", 63599), HistoryState.ChangeKind.TextEdit, x.OuterHtml, True, ElementHelper.GetElementId(x), Nothing, "", "", False, Nothing, 0)

                  'say what we did
                  AppUtilities.AddJournalEntry(AppUtilities.CommandKind.Edit, StringTable.GetString("", 59893))

               Else

                  UndoRedo.Refresh()

               End If
            End If
         End If

         'reset the undo
         m_tTextUndo.Id = String.Empty
         m_tTextUndo.Html = String.Empty
         m_tTextUndo.ParentCellId = String.Empty
         m_tTextUndo.ParentCellHtml = String.Empty

      Catch ex As Exception
         UndoRedo.Refresh()
         AppUtilities.LogError(ex, StringTable.GetString("", 59702), "", False)

      End Try

   End Sub


   Private Sub OnCommandReceived(ByVal e As Object, ByVal m As UndoHistory.StepEventArgs) Handles UndoRedo.StepChanged
      '-------------------------------------------------------------------------------
      ' Purpose: this function processes the undo/redo request from the undo function
      '          which retrieved data from the database
      ' Inputs : e - the object that invoked this function
      '          m - the arguments object
      ' Outputs: None
      ' Modifies: none
      '
      ' Assumptions:
      '
      ' Returns: none
      '
      ' Side Effects: none
      '-------------------------------------------------------------------------------
      Try
         'handle empty result
         If m.Result = 0 Then GoTo lReset

         Select Case m.Entry.Kind

            Case HistoryState.ChangeKind.CellStyle
               'recreate the style from the stored html
               ApplyCellStyle(m.Entry)

            Case HistoryState.ChangeKind.BodyRTL
               'recreate the style from the stored html
               ApplyBodyRtl(m.Entry)

            Case HistoryState.ChangeKind.ParagraphRTL
               'recreate the style from the stored html
               FocusParagraphRtl(m.Entry)

            Case HistoryState.ChangeKind.SocialStyle
               'recreate the style from the stored html
               ApplySocialStyle(m.Entry)

            Case HistoryState.ChangeKind.TextEdit, HistoryState.ChangeKind.Button, HistoryState.ChangeKind.ImageStyle,
                 HistoryState.ChangeKind.ImageEdit, HistoryState.ChangeKind.Social
               'recreate the text from the stored html
               UpdateElementMarkup(m.Entry)

            Case HistoryState.ChangeKind.ImageAllLock
               SetAllElementsLocked(m.Entry.Position <> 0, True)

            Case HistoryState.ChangeKind.CellEdit
               'recreate the text from the stored html
               ApplyCellEdit(m.Entry)

            Case HistoryState.ChangeKind.ResizeBody
               'recreate the page size from a stored position value
               ApplyResizeBody(m.Entry)

            Case HistoryState.ChangeKind.ResizeColumn
               'recreate the page size from a stored position value
               ApplyResizeColumn(m.Entry)

            Case HistoryState.ChangeKind.ResizeTop
               'recreate the page size from a stored position value
               ApplyResizeTop(m.Entry)

            Case HistoryState.ChangeKind.ResizeRow
               'recreate the page size from a stored position value
               ApplyResizeRow(m.Entry)

            Case HistoryState.ChangeKind.ResizeImage
               'recreate the size from stored position value
               ApplyResizeImage(m.Entry)

            Case HistoryState.ChangeKind.BlockDelete
               'recreate the block from the undo and delete from the undo table
               ApplyBlockDelete(m.Entry)

            Case HistoryState.ChangeKind.BlockStyle
               'recreate the block from the undo and delete from the undo table
               ApplyBlockStyle(m.Entry)

            Case HistoryState.ChangeKind.BlockLock
               'recreate the block from the undo and delete from the undo table
               ApplyBlockLock(m.Entry)

            Case HistoryState.ChangeKind.BlockContents
               'recreate the block from stored html
               ApplyBlockContents(m.Entry)

            Case HistoryState.ChangeKind.ContentsChange
               'recreate the reordered blocks from stored json
               ApplyContentsChange(m.Entry)

            Case HistoryState.ChangeKind.TitleAndPreheader
               'recreate the title and preheader
               ApplyTitleAndPreheader(m.Entry)

            Case HistoryState.ChangeKind.PageColor
               'recreate the page color
               ApplyPageColor(m.Entry)

            Case HistoryState.ChangeKind.ElementMove
               'recreate the element move
               ApplyElementMove(m.Entry)

            Case HistoryState.ChangeKind.BlockAdd
               'recreate the new block
               ApplyBlockAdd(m.Entry)

            Case HistoryState.ChangeKind.CellLockStyle
               'recreate the style from the stored html
               ApplyCellLock(m.Entry)

            Case Else
               Dim x As Color = Document.PageColor

               If Not x.Equals(m_tUndoRedoLastColor) Then

                  MainBrowser.Document.Body.Style = Document.GetBodyStyle(12)
                  MainBrowser.Visible = False
                  MainBrowser.Visible = True
               End If

         End Select

         Document.SetBodyWidth(m.Entry.BodyWidth)

         RestoreEditorState(m.Entry)

lReset:
         UpdateMapOverlay(False)

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 58981), "", False)
         AppUtilities.ShowMessage(Me, ex.Message, AppUtilities.MessageSeverity.Critical)

      End Try

      SetLightboxVisible(False, True, 0UI)

   End Sub


   ''' <summary>
   ''' Undoes or redoes the add of a block.
   ''' </summary>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Private Sub ApplyBlockAdd(e As HistoryState)

      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.BlockAdd Then Return

         'get after the before add block
         If e.IsRedo Then

            'get before and after block
            Dim sBeforeID As String = e.Header
            Dim sAfterID As String = String.Empty

            If sBeforeID = String.Empty Then
               If Document.Blocks.Count <> 0 Then
                  '"after" is the first block
                  sAfterID = Document.Blocks(1).Id

               End If
            End If

            'get our block parameters
            Dim bDeletedBlock As Byte() = e.BlockData

            'create a temp table to unpack the dataset clob
            Dim vBlockData As DataSet = ContentSerializer.LoadDataSet(New DataSet, bDeletedBlock)

            'get the block html out of the dataset
            Dim sBlockHtml As String = CStr(vBlockData.Tables(0).Rows(0)(StringTable.GetString("", 58313)))
            'cleanup
            AppUtilities.SafeDispose(vBlockData)

            'add the block to the block corral
            Dim vReturnedBlock As HtmlBlock = Document.Blocks.Add(sBlockHtml, sAfterID, sBeforeID)

            'prevent block add code from recording another undo
            vReturnedBlock.Host = Nothing

            'save the block attributes that were not yet produced in the block definitions
            vReturnedBlock.Attributes = bDeletedBlock

            'get and save out the attributes
            vReturnedBlock.LoadAttributes()

            'the position attributes we just saved with block clob add need to be applied to the block
            ResetBlockNavigation()

            'reconnect the block to blocks
            vReturnedBlock.Host = Me

         Else
            'send through the move block mechanism
            DeleteBlockItem(e.ControlId, False)

         End If

         If e.HasComposite Then

            'get the undo storage composit and use it to reset, undos, then redos
            Document.Composits.Snapshot = e.CompositeData

         End If

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 61103), "", False)

      End Try

   End Sub

   ''' <summary>
   ''' Undoes the move of a dynamic object.
   ''' </summary>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Private Sub ApplyElementMove(e As HistoryState)

      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.ElementMove Then Return

         Dim tMovedElement As HtmlBlock = Document.FindBlock(e.Header)

         'restore the attributes
         If Not tMovedElement Is Nothing Then

            tMovedElement.Attributes = e.BlockData
            tMovedElement.LoadAttributes()
            Document.RefreshBlock(tMovedElement.Id)

         End If

         'restore the container
         If Not e.ContainerData Is Nothing AndAlso e.ContainerData.Length > 0 Then

            Dim tMovedContainerElement As HtmlBlock = Document.FindBlock(e.SecondaryId)

            If Not tMovedContainerElement Is Nothing Then

               tMovedContainerElement.Attributes = e.ContainerData
               tMovedContainerElement.LoadAttributes()
               Document.RefreshBlock(tMovedContainerElement.Id)

            End If
         End If

         If e.HasComposite Then

            'get the undo storage composit and use it to reset, undos, then redos
            Document.Composits.Snapshot = e.CompositeData

         End If

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 63227), "", False)

      End Try

   End Sub


   Private Sub ApplyPageColor(e As HistoryState)
      '-------------------------------------------------------------------------------
      ' Purpose: Recreates a stored page background color.
      ' Inputs : e - the undo/redo object.
      ' Outputs: None
      ' Modifies: none
      '
      ' Assumptions:
      '
      ' Returns: none
      '
      ' Side Effects: none
      '-------------------------------------------------------------------------------
      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.PageColor Then Return

         ApplyPageColor(Color.FromArgb(e.Position), False)

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 63648), "", False)

      End Try

   End Sub

   Private Sub ApplyTitleAndPreheader(e As HistoryState)
      '-------------------------------------------------------------------------------
      ' Purpose: Recreates an edited title and preheader.
      ' Inputs : e - the undo/redo object.
      ' Outputs: None
      ' Modifies: none
      '
      ' Assumptions:
      '
      ' Returns: none
      '
      ' Side Effects: none
      '-------------------------------------------------------------------------------
      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.TitleAndPreheader Then Return

         'the ControlId is the length and existence of the preheaders nbsp's
         Document.Preheader = e.ControlId

         'the Header is the actual text
         Document.Title = e.Header

         'show new text
         SaveFieldsToDocument()

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 62066), "", False)

      End Try

   End Sub

   Private Sub ApplyContentsChange(e As HistoryState)
      '-------------------------------------------------------------------------------
      ' Purpose: Recreates a reordered blocks.
      ' Inputs : e - the undo/redo object.
      ' Outputs: None
      ' Modifies: none
      '
      ' Assumptions:
      '
      ' Returns: none
      '
      ' Side Effects: none
      '-------------------------------------------------------------------------------
      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.ContentsChange Then Return

         'turn on change notification
         m_sNewProgressCaption = StringTable.GetString("", 58157)

         'restore the stored document contents
         DocumentBytes = e.BlockData

         'reset it so real changes will notify
         m_sNewProgressCaption = String.Empty

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 58954), "", False)

      End Try

   End Sub

   Private Sub ApplyBlockContents(e As HistoryState)
      '-------------------------------------------------------------------------------
      ' Purpose: this function reloads the previous block
      ' Inputs : e - the undo/redo object.
      ' Outputs: None
      ' Modifies: none
      '
      ' Assumptions:
      '
      ' Returns: none
      '
      ' Side Effects: none
      '-------------------------------------------------------------------------------
      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.BlockContents Then Return

         Dim mBlock As HtmlBlock = Document.FindBlock(e.Header)

         Do Until mBlock Is Nothing

            'save the block attributes that were not yet produced in the block definitions
            Dim vNothingPtr As IEditorHost = Nothing

            'save for use after frame reference established
            mBlock.Host = vNothingPtr

            'reload the block from the undo and delete the undo from the undo table
            mBlock.Attributes = e.BlockData

            'get and save out the attributes
            mBlock.LoadAttributes()

            Document.RepositionBlocks()

            'reset Block control reference
            mBlock.Host = Me

            Exit Do
         Loop

         If e.HasComposite Then

            'get the undo storage composit and use it to reset, undos, then redos
            Document.Composits.Snapshot = e.CompositeData

         End If

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 59780), "", False)

      End Try

   End Sub

   Private Sub ApplyBlockLock(e As HistoryState)
      '-------------------------------------------------------------------------------
      ' Purpose: this function recreates a Block lock/unlock from the previously wrtten
      '          Undo entry.
      ' Inputs : e - the undo/redo object.
      ' Outputs: None
      ' Modifies: none
      '
      ' Assumptions:
      '
      ' Returns: none
      '
      ' Side Effects: none
      '-------------------------------------------------------------------------------
      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.BlockLock Then Return

         'reset the block lock values
         Dim mBlock As HtmlBlock = Document.FindBlock(e.Header)
         If mBlock Is Nothing Then Return

         mBlock.Locked = (e.Position <> 0)

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 59114), "", False)

      End Try

   End Sub

   ''' <summary>
   ''' Recreates a Block style change.
   ''' </summary>
   ''' <param name="e"></param>
   ''' <remarks></remarks>
   Private Sub ApplyBlockStyle(e As HistoryState)

      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.BlockStyle Then Return

         If e.ControlId = String.Empty Then Return

         'get the actual block out of the corral and reset
         Dim tBlock As HtmlBlock = Document.Blocks(e.Header)
         If tBlock Is Nothing Then Return

         Dim tBlockStyle As New StyleModel.CellFormat(e.ControlId)

         tBlock.ApplyFormat(tBlockStyle, True)
         tBlock.FormatChanged = True
         tBlock.LoadAttributes()

         'reset it on the display so it looks right
         Dim vElement As HtmlElement = MainBrowser.Document.GetElementById(tBlock.Id)
         If vElement Is Nothing Then Return

         vElement.Style = tBlock.Style
         vElement.SetAttribute(StringTable.GetString("", 60284), CStr(tBlockStyle.ResponsiveView))

         'tell template factory to reposition all values where they should be
         Document.RepositionBlocks()

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 60643), "", False)

      End Try

   End Sub

   ''' <summary>
   ''' Recreates the delete of a block.
   ''' </summary>
   ''' <param name="e">A record of the undo table row and the undo parameters.</param>
   ''' <remarks></remarks>
   Private Sub ApplyBlockDelete(e As HistoryState)

      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.BlockDelete Then Return

         'get the block and block info
         Dim bBlock As Byte() = e.BlockData

         If bBlock Is Nothing Then Return
         If bBlock.Length = 0 Then Return

         'get before and after block
         Dim sAfterID As String = e.Header
         Dim sBeforeID As String = e.SecondaryId

         If e.IsRedo Then

            'delete the block again
            DeleteBlockItem(e.Header, False)

         Else

            'create a temp table to unpack the dataset clob
            Dim vBlockData As DataSet = ContentSerializer.LoadDataSet(New DataSet, bBlock)

            'get the block html out of the dataset
            Dim sBlockHtml As String = CStr(vBlockData.Tables(0).Rows(0)(StringTable.GetString("", 58313)))
            'cleanup
            AppUtilities.SafeDispose(vBlockData)

            'add the block to the block corral
            Dim vReturnedBlock As HtmlBlock = Document.Blocks.Add(sBlockHtml, sAfterID, sBeforeID)

            'prevent block add code from recording another undo
            vReturnedBlock.Host = Nothing

            'save the block attributes that were not yet produced in the block definitions
            vReturnedBlock.Attributes = bBlock

            'get and save out the attributes
            vReturnedBlock.LoadAttributes()

            'the position attributes we just saved with block clob add need to be applied to the block
            ResetBlockNavigation()

            'reconnect the block to blocks
            vReturnedBlock.Host = Me

         End If

         If e.HasComposite Then

            'get the undo storage composit and use it to reset, undos, then redos
            Document.Composits.Snapshot = e.CompositeData

         End If

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 60827), "", False)

      End Try

   End Sub

   Private Sub ApplyResizeImage(e As HistoryState)
      '-------------------------------------------------------------------------------
      ' Purpose: this function recreates a resize image from the previously wrtten
      '          Undo entry.
      ' Inputs : e - the undo/redo object.
      ' Outputs: None
      ' Modifies: none
      '
      ' Assumptions:
      '
      ' Returns: none
      '
      ' Side Effects: none
      '-------------------------------------------------------------------------------
      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.ResizeImage Then Return

         If e.Header = String.Empty Then Return

         'restore the undo storage composit
         If e.HasComposite Then Document.Composits.Snapshot = e.CompositeData

         'the block manage code produces an id, so we use the id to get the block
         Dim vBlock As HtmlBlock = Document.FindBlock(e.Header)
         If vBlock Is Nothing Then Return

         'disconnect block add code
         vBlock.Host = Nothing

         'save the block attributes that were not yet produced in the block definitions
         vBlock.Attributes = e.BlockData
         vBlock.LoadAttributes()

         'post changed contents to browser
         Document.RefreshBlock(vBlock.Id)

         'reconnect block add code
         vBlock.Host = Me

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 61836), "", False)

      End Try

   End Sub

   ''' <summary>
   ''' Recreates a row resize
   ''' </summary>
   ''' <param name="e">A record of the undo table row and the undo parameters.</param>
   ''' <remarks></remarks>
   Private Sub ApplyResizeRow(e As HistoryState)

      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If e.Kind <> HistoryState.ChangeKind.ResizeRow Then Return

         If e.Header = String.Empty Then Return

         'get the cell to reset and reset it
         Dim hCell As HtmlElement = MainBrowser.Document.GetElementById(e.Header)

         If hCell Is Nothing Then Return

         Dim iCell = TryCast(hCell.DomElement, mshtml.IHTMLElement)

         If iCell Is Nothing Then Return

         iCell.style.height = DpiScaler.ToPixelString(e.Position)

         'change the size of the row of content in the root
         Dim lRootRow As HtmlBlock = Document.FindBlock(e.Header)
         If lRootRow Is Nothing Then Return

         'we only use row type blocks for all multi column type rows
         lRootRow(e.Header) = e.Position

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 59424), "", False)

      End Try

   End Sub

   Private Sub ApplyResizeTop(e As HistoryState)
      '-------------------------------------------------------------------------------
      ' Purpose: this function recreates a top resize
      ' Inputs : e - the undo/redo object.
      ' Outputs: None
      ' Modifies: none
      '
      ' Assumptions:
      '
      ' Returns: none
      '
      ' Side Effects: none
      '-------------------------------------------------------------------------------
      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.ResizeTop Then Return

         'reset the size of the page
         Document.TopHeight = e.Position

         Dim hCell As HtmlElement = MainBrowser.Document.GetElementById(StringTable.GetString("", 61074))
         If hCell Is Nothing Then Return

         Dim iCell = TryCast(hCell.DomElement, mshtml.IHTMLElement)
         If iCell Is Nothing Then Return

         iCell.style.height = DpiScaler.ToPixelString(e.Position)

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 62848), "", False)

      End Try

   End Sub

   Private Sub ApplyResizeColumn(e As HistoryState)
      '-------------------------------------------------------------------------------
      ' Purpose: this function recreates a column resize
      ' Inputs : e - the undo/redo object.
      ' Outputs: None
      ' Modifies: none
      '
      ' Assumptions:
      '
      ' Returns: none
      '
      ' Side Effects: none
      '-------------------------------------------------------------------------------
      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.ResizeColumn Then Return

         Select Case e.ControlId
            Case String.Empty
               If (Not e.CompositeData Is Nothing AndAlso e.CompositeData.Length > 0) Then
                  Document.Composits.Snapshot = e.CompositeData
               End If

               'get the actual block with the style to reset
               Dim mBlock As HtmlBlock = Document.FindBlock(e.Header)

               Do Until mBlock Is Nothing

                  'disconnect block reference
                  mBlock.Host = Nothing

                  'save the block attributes that were not yet produced in the block definitions
                  mBlock.Attributes = e.BlockData
                  mBlock.LoadAttributes()

                  'drop screen
                  Document.RefreshBlock(mBlock.Id)

                  'reconnect block reference
                  mBlock.Host = Me

                  Exit Do
               Loop

            Case Else
               Dim mBlock As HtmlBlock = Document.FindBlock(e.Header)

               Do Until mBlock Is Nothing

                  'reset the column width
                  mBlock.ColumnWidths = e.ControlId

                  'tell template factory to reposition all values where they should be
                  Document.RefreshBlock(mBlock.Id)

                  Exit Do
               Loop

         End Select

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 60847), "", False)

      End Try

   End Sub

   Private Sub ApplyResizeBody(e As HistoryState)
      '-------------------------------------------------------------------------------
      ' Purpose: this function recreates a body resize
      ' Inputs : e - the undo/redo object.
      ' Outputs: None
      ' Modifies: none
      '
      ' Assumptions:
      '
      ' Returns: none
      '
      ' Side Effects: none
      '-------------------------------------------------------------------------------
      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return
         If Not e.Kind = HistoryState.ChangeKind.ResizeBody Then Return

         'reset the size of the page
         Dim iLeft As Integer = e.Position

         If iLeft > 0 Then

            'push it back the way it was
            Document.SetBodyWidth(e.Position)

         ElseIf Not e.BlockData Is Nothing AndAlso e.BlockData.Length > 0 Then

            'restore body contents
            DocumentBytes = e.BlockData
         End If

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 61029), "", False)

      End Try

   End Sub

   Private Sub ApplyCellEdit(e As HistoryState)
      '-------------------------------------------------------------------------------
      ' Purpose: this function recreates a table cell from the previously wrtten
      '          Undo entry.
      ' Inputs : e - the undo/redo object.
      ' Outputs: None
      ' Modifies: none
      '
      ' Assumptions:
      '
      ' Returns: none
      '
      ' Side Effects: none
      '-------------------------------------------------------------------------------
      Try

         If Document Is Nothing Then Return
         If e Is Nothing Then Return

         Dim hCell As HtmlElement = MainBrowser.Document.GetElementById(e.Header)

         'fall back to the cell id
         If hCell Is Nothing Then hCell = MainBrowser.Document.GetElementById(e.SelectedCellId)

         If hCell Is Nothing Then Return

         hCell.InnerHtml = e.ControlId

         'now tell template factory to reposition all values where they should be
         Dim hBlock As HtmlElement = Document.FindParentCell(hCell.Id)
         If hBlock Is Nothing Then Return

         Document.RebuildCell(hBlock, False)

         If e.HasComposite Then

            'get the undo storage composit and use it to reset, undos, then redos
            Document.Composits.Snapshot = e.CompositeData

         End If

      Catch ex As Exception
         AppUtilities.LogError(ex, StringTable.GetString("", 63135), "", False)

      End Try

   End Sub

End Class
