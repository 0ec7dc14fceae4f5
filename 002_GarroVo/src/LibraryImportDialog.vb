Partial Friend Class LibraryImportDialog

#Region "VAR"

  ''' <summary>
  ''' Set only after a run succeeds, from that run's ImportResult flags; after an export it stays
  ''' None, because RunExport never sets any ImportResult bit.
  ''' </summary>
  Private m_eResult As ImportOptions

  Private bDrag As Boolean          'mouse drag flag
  Private m_iMouseX As Integer 'drag start X and Y
  Private m_iMouseY As Integer

  ''' <summary>
  ''' True while lblOk_MouseDown is running an import or export, so a second OK click is ignored and
  ''' a Cancel click sets m_bAbort instead of closing the dialog.
  ''' </summary>
  Private m_bProcessing As Boolean
  Private m_bImportMode As Boolean
  Private m_oHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost

  'per dpi handling
  Private m_snLastDpi As Single 'previous screen dpi

  Private m_oToggleState As ImportState
  ''' <summary>
  ''' Import and export keep separate state objects, so one run cannot overwrite the other's
  ''' results.
  ''' </summary>
  Private m_bAbort As Boolean
  ''' <summary>
  ''' The constructor always creates this state and stores the library passed in as its ImportData;
  ''' the First* getters read it.
  ''' </summary>
  Private m_oImportInfo As ImportState
  ''' <summary>
  ''' Used only when the dialog is in export mode; it receives FileName from the save dialog.
  ''' </summary>
  Private m_oExportInfo As ImportState

#End Region

#Region "PROPERTIES"

  ''' <summary>
  ''' Returns m_eResult, kept apart from the ImportResult field inside each ImportState.
  ''' </summary>
  Public ReadOnly Property ImportResult2 As ImportOptions
    Get
      Return m_eResult
    End Get
  End Property

  ''' <summary>
  ''' These getters read m_oImportInfo; while it is Nothing they throw NullReferenceException, so
  ''' read them only once an import has filled it.
  ''' </summary>
  Public ReadOnly Property FirstBlockCategory As String
    Get
      ' Stays Nothing until MergeInto adds a first row of this kind that has a non-null Category
      ' value.
      Return m_oImportInfo.ImportFirstBlockCategory
    End Get
  End Property

  Public ReadOnly Property FirstBlockId As Integer
    Get
      ' Stays 0 when no block row was added or the table has no ID column.
      Return m_oImportInfo.ImportFirstBlockId
    End Get
  End Property

  Public ReadOnly Property FirstImageCategory As String
    Get
      Return m_oImportInfo.ImportFirstImageCategory
    End Get
  End Property

  Public ReadOnly Property FirstImageId As Integer
    Get
      Return m_oImportInfo.ImportFirstImageId
    End Get
  End Property

  Public ReadOnly Property FirstButtonCategory As String
    Get
      Return m_oImportInfo.ImportFirstButtonCategory
    End Get
  End Property

  Public ReadOnly Property FirstButtonId As Integer
    Get
      Return m_oImportInfo.ImportFirstButtonId
    End Get
  End Property

  Public ReadOnly Property FirstTextCategory As String
    Get
      Return m_oImportInfo.ImportFirstTextCategory
    End Get
  End Property

  Public ReadOnly Property FirstTextId As Integer
    Get
      Return m_oImportInfo.ImportFirstTextId
    End Get
  End Property

  Public ReadOnly Property FirstSocialCategory As String
    Get
      Return m_oImportInfo.ImportFirstSocialCategory
    End Get
  End Property

  Public ReadOnly Property FirstSocialId As Integer
    Get
      Return m_oImportInfo.ImportFirstSocialId
    End Get
  End Property

#End Region

#Region "TYPES"

  ''' <summary>
  ''' Values are powers of two so several kinds combine with Or and are tested with And, e.g. blocks
  ''' and texts give 1 Or 8 = 9.
  ''' </summary>
  Public Enum ImportOptions As Integer
    ''' <summary>
    ''' ImportResult starts as None, and RunImport sets a bit only for a kind that gained at least
    ''' one row.
    ''' </summary>
    None = 0
    ImportBlocks = 1
    ImportImages = 2
    ImportButtons = 4
    ImportTexts = 8
    ImportSocials = 16
  End Enum

  ''' <summary>
  ''' Plain values, not flags; do not combine them.
  ''' </summary>
  Private Enum LibraryKind As Integer
    None = 0
    BlockLibrary = 1
    ImageLibrary = 2
  End Enum

  ''' <summary>
  ''' Chooses what happens when an imported item already exists.
  ''' </summary>
  Private Enum DuplicateAction As Integer
    ''' <summary>
    ''' The combo box lists these values in declaration order, so each item's index equals its
    ''' value.
    ''' </summary>
    Overwrite = 0
    DontImport = 1
    KeepBoth = 2
  End Enum

  ''' <summary>
  ''' A class, not a structure, so every holder of an instance sees the same fields and progress
  ''' values.
  ''' </summary>
  Private Class ImportState
    ''' <summary>
    ''' Export target path, taken from the save dialog before RunExport runs.
    ''' </summary>
    Public FileName As String
    Public ProcessBlocks As Boolean
    Public ProcessImages As Boolean
    Public ProcessButtons As Boolean
    Public ProcessTexts As Boolean
    Public ProcessSocials As Boolean
    ''' <summary>
    ''' Set to True at the end of a run, even when no rows were added.
    ''' </summary>
    Public Result As Boolean
    Public ErrorDescription As String
    Public ProgressMax As Integer
    ''' <summary>
    ''' Raised by one for each row MergeInto adds, counting across every kind in the run.
    ''' </summary>
    Public ProgressValue As Integer
    ''' <summary>
    ''' The library read from or written to FileName.
    ''' </summary>
    Public ImportData As GarroVo.MelroliaUserLibrary
    ''' <summary>
    ''' Defaults to Overwrite (0) until lblOk_MouseDown copies the combo box choice into it.
    ''' </summary>
    Public ImportOverwrite As DuplicateAction
    Public ImportResult As ImportOptions
    ''' <summary>
    ''' These counts are passed ByRef to MergeInto and grow by one for each added row.
    ''' </summary>
    Public ImportBlockCount As Integer
    Public ImportImageCount As Integer
    Public ImportButtonCount As Integer
    Public ImportTextCount As Integer
    Public ImportSocialCount As Integer
    ''' <summary>
    ''' These category and id fields are written only when the matching count goes from 0 to 1, so
    ''' they describe the first added row.
    ''' </summary>
    Public ImportFirstBlockCategory As String
    Public ImportFirstBlockId As Integer
    Public ImportFirstImageCategory As String
    Public ImportFirstImageId As Integer
    Public ImportFirstButtonCategory As String
    Public ImportFirstButtonId As Integer
    Public ImportFirstTextCategory As String
    Public ImportFirstTextId As Integer
    Public ImportFirstSocialCategory As String
    Public ImportFirstSocialId As Integer
  End Class

#End Region

#Region "CONSTRUCTOR"

  ''' <summary>The columns of a library table that hold an item's id and its category.</summary>
  Private Const COL_ID As String = "ID"
  ''' <summary>
  ''' MergeInto looks up both columns by name; a table without ID skips the duplicate check, and one
  ''' without Category leaves the first category unset.
  ''' </summary>
  Private Const COL_CATEGORY As String = "Category"

  ''' <summary>
  ''' bImportMode: imports the chosen kinds of oLibrary into the user's libraries; else exports the
  ''' user's libraries to a file. oHost is the editor.
  ''' </summary>
  Public Sub New(ByVal oHost As msplugin.clsMsPlugin.IMelroliaExportPluginHost, ByVal bImportMode As Boolean, ByVal oLibrary As GarroVo.MelroliaUserLibrary)
    InitializeComponent()
    m_oHost = oHost
    m_bImportMode = bImportMode
    ' The library to import rides in the import state, and Load reads its counts from there.
    m_oImportInfo = New ImportState With {.ImportData = oLibrary}
    m_oExportInfo = New ImportState
  End Sub

#End Region

#Region "RESULT"

  ''' <summary>The kinds that were imported (ImportResult2 reads the same).</summary>
  Public ReadOnly Property ImportLibs As ImportOptions
    Get
      ' Holds the same field as ImportResult2.
      Return m_eResult
    End Get
  End Property

  ''' <summary>
  ''' The c* properties pass straight through to the First* getters, so they return the same values.
  ''' </summary>
  Public ReadOnly Property cImportBlocks As String
    Get
      Return FirstBlockCategory
    End Get
  End Property
  Public ReadOnly Property cImportBlocksUsed As Integer
    Get
      Return FirstBlockId
    End Get
  End Property
  Public ReadOnly Property cImportImages As String
    Get
      Return FirstImageCategory
    End Get
  End Property
  Public ReadOnly Property cImportImagesUsed As Integer
    Get
      Return FirstImageId
    End Get
  End Property
  Public ReadOnly Property cImportButtons As String
    Get
      Return FirstButtonCategory
    End Get
  End Property
  Public ReadOnly Property cImportButtonsUsed As Integer
    Get
      Return FirstButtonId
    End Get
  End Property
  Public ReadOnly Property cImportTexts As String
    Get
      Return FirstTextCategory
    End Get
  End Property
  Public ReadOnly Property cImportTextsUsed As Integer
    Get
      Return FirstTextId
    End Get
  End Property
  Public ReadOnly Property cImportSocial As String
    Get
      Return FirstSocialCategory
    End Get
  End Property
  Public ReadOnly Property cImportSocialsUsed As Integer
    Get
      Return FirstSocialId
    End Get
  End Property

#End Region

#Region "EVENTS"

  Private Sub LibraryImportDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
    ' Stored as the starting DPI for later comparisons.
    m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
    ' DropDownList lets only the three enum items be chosen, so the cast of SelectedItem in
    ' lblOk_MouseDown always gets a DuplicateAction.
    Me.cboDuplicates.DropDownStyle = ComboBoxStyle.DropDownList
    Me.cboDuplicates.Items.AddRange(New Object() {DuplicateAction.Overwrite, DuplicateAction.DontImport, DuplicateAction.KeepBoth})
    ' This works because items were added in enum order: KeepBoth is 2, which selects the third
    ' item.
    Me.cboDuplicates.SelectedIndex = DuplicateAction.KeepBoth
    ' Duplicate handling applies only to imports, so the choice is hidden in export mode.
    Me.cboDuplicates.Visible = m_bImportMode : Me.lblDuplicates.Visible = m_bImportMode
    Dim oLib As GarroVo.MelroliaUserLibrary = m_oImportInfo.ImportData
    Dim aiCounts As Integer()
    ' An import shows the counts stored in the library; an export, or an import with no library,
    ' shows the row counts of the user's global data sets.
    If m_bImportMode AndAlso oLib IsNot Nothing Then
      aiCounts = {oLib.BlockCount, oLib.ImageCount, oLib.ButtonCount, oLib.TextCount, oLib.SocialCount}
    Else
      aiCounts = {RowCount(AppUtilities.glb_BlockData), RowCount(AppUtilities.glb_ImageData), RowCount(AppUtilities.glb_ButtonData), RowCount(AppUtilities.glb_TextData), RowCount(AppUtilities.glb_SocialData)}
    End If
    ' The count, check box and label arrays share one index order: blocks, images, buttons, texts,
    ' socials.
    Dim aoChecks As CheckBox() = {Me.chkBlocks, Me.chkImages, Me.chkButtons, Me.chkTexts, Me.chkSocials}
    Dim aoCounts As Label() = {Me.lblCountBlocks, Me.lblCountImages, Me.lblCountButtons, Me.lblCountTexts, Me.lblCountSocials}
    For i As Integer = 0 To 4
      aoCounts(i).Text = CStr(aiCounts(i))
      ' A kind with 0 items is disabled and unchecked; for example, 0 texts leaves chkTexts off
      ' and unusable.
      aoChecks(i).Enabled = aiCounts(i) > 0
      aoChecks(i).Checked = aiCounts(i) > 0
    Next
    Me.lblProgress.Text = String.Empty
  End Sub

  ''' <summary>
  ''' Counts only the first table; a Nothing data set or one with no tables gives 0.
  ''' </summary>
  Private Shared Function RowCount(ByVal oData As DataSet) As Integer
    If oData Is Nothing OrElse oData.Tables.Count = 0 Then Return 0
    Return oData.Tables(0).Rows.Count
  End Function

  Private Sub lblOk_MouseDown(sender As Object, e As MouseEventArgs) Handles lblOk.MouseDown
    If m_bProcessing Then Return
    ' The run writes its results into the import state or the export state, matching the dialog's
    ' mode.
    Dim oState As ImportState = If(m_bImportMode, m_oImportInfo, m_oExportInfo)
    oState.ProcessBlocks = Me.chkBlocks.Checked
    oState.ProcessImages = Me.chkImages.Checked
    oState.ProcessButtons = Me.chkButtons.Checked
    oState.ProcessTexts = Me.chkTexts.Checked
    oState.ProcessSocials = Me.chkSocials.Checked
    ' With nothing checked the click does nothing, and the dialog stays open.
    If Not (oState.ProcessBlocks OrElse oState.ProcessImages OrElse oState.ProcessButtons OrElse oState.ProcessTexts OrElse oState.ProcessSocials) Then Return
    ' Set before the Try so that the Finally block always clears it, including on the early Return
    ' when the save dialog is cancelled.
    m_bProcessing = True
    Try
      If m_bImportMode Then
        oState.ImportOverwrite = CType(Me.cboDuplicates.SelectedItem, DuplicateAction)
        RunImport(oState)
      Else
        ' A cancelled save dialog leaves the dialog open, without setting a result.
        If Me.sfdSave.ShowDialog(Me) <> DialogResult.OK Then Return
        oState.FileName = Me.sfdSave.FileName
        RunExport(oState)
      End If
      ' Reached only when the run returns without an exception; the dialog then closes with OK.
      m_eResult = oState.ImportResult
      Me.DialogResult = DialogResult.OK
      Me.Close()
    Catch ex As Exception
      ' On failure the message is shown and the dialog stays open. Kinds merged before the error
      ' stay in the global data.
      oState.ErrorDescription = ex.Message
      Me.lblProgress.Text = ex.Message
      AppUtilities.LogError(ex, "LibraryImportDialog", "", False)
    Finally
      m_bProcessing = False
    End Try
  End Sub

  Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
    ' During a run this only raises m_bAbort, which MergeInto checks before each source row.
    If m_bProcessing Then m_bAbort = True : Return
    Me.DialogResult = DialogResult.Cancel
    Me.Close()
  End Sub

#End Region

#Region "IMPORT / EXPORT"

  ''' <summary>Merges the chosen kinds of the library into the user's libraries.</summary>
  Private Sub RunImport(ByVal oState As ImportState)
    Dim oLib As GarroVo.MelroliaUserLibrary = oState.ImportData
    ' Kinds run in the fixed order blocks, images, buttons, texts, socials. Each call passes its
    ' count and first-item fields ByRef, so the state collects the totals.
    If oState.ProcessBlocks AndAlso MergeInto(AppUtilities.glb_BlockData, oLib.BlockData, oState, oState.ImportBlockCount, oState.ImportFirstBlockCategory, oState.ImportFirstBlockId) Then oState.ImportResult = oState.ImportResult Or ImportOptions.ImportBlocks
    If oState.ProcessImages AndAlso MergeInto(AppUtilities.glb_ImageData, oLib.ImageData, oState, oState.ImportImageCount, oState.ImportFirstImageCategory, oState.ImportFirstImageId) Then oState.ImportResult = oState.ImportResult Or ImportOptions.ImportImages
    If oState.ProcessButtons AndAlso MergeInto(AppUtilities.glb_ButtonData, oLib.ButtonData, oState, oState.ImportButtonCount, oState.ImportFirstButtonCategory, oState.ImportFirstButtonId) Then oState.ImportResult = oState.ImportResult Or ImportOptions.ImportButtons
    If oState.ProcessTexts AndAlso MergeInto(AppUtilities.glb_TextData, oLib.TextData, oState, oState.ImportTextCount, oState.ImportFirstTextCategory, oState.ImportFirstTextId) Then oState.ImportResult = oState.ImportResult Or ImportOptions.ImportTexts
    If oState.ProcessSocials AndAlso MergeInto(AppUtilities.glb_SocialData, oLib.SocialData, oState, oState.ImportSocialCount, oState.ImportFirstSocialCategory, oState.ImportFirstSocialId) Then oState.ImportResult = oState.ImportResult Or ImportOptions.ImportSocials
    oState.Result = True
  End Sub

  ''' <summary>
  ''' Adds the rows of oSource to oTarget (created from oSource's shape when missing). A row whose id
  ''' is taken is overwritten, left out or added under a new id, as oState.ImportOverwrite says.
  ''' Gives the count added and the category and id of the first one; True when any was added.
  ''' </summary>
  Private Function MergeInto(ByRef oTarget As DataSet, ByVal oSource As DataSet, ByVal oState As ImportState, ByRef iCount As Integer, ByRef sFirstCategory As String, ByRef iFirstId As Integer) As Boolean
    ' An empty or missing source adds nothing and leaves the target untouched.
    If oSource Is Nothing OrElse oSource.Tables.Count = 0 Then Return False
    ' Clone copies the source's schema without rows. Because oTarget is ByRef, the caller's global
    ' data set is replaced by the new empty one.
    If oTarget Is Nothing OrElse oTarget.Tables.Count = 0 Then oTarget = oSource.Clone()
    Dim oTable As DataTable = oTarget.Tables(0)
    Dim bHasId As Boolean = oTable.Columns.Contains(COL_ID)
    For Each oRow As DataRow In oSource.Tables(0).Rows
      If m_bAbort Then Exit For
      Dim oNew As DataRow = oTable.NewRow()
      ' Only columns found in both tables are copied; target-only columns keep their defaults.
      For Each oCol As DataColumn In oSource.Tables(0).Columns
        If oTable.Columns.Contains(oCol.ColumnName) Then oNew(oCol.ColumnName) = oRow(oCol)
      Next
      If bHasId AndAlso Not oNew.IsNull(COL_ID) Then
        ' The filter text is built from the value, e.g. ID 42 gives "ID = 42", so it assumes
        ' numeric ids.
        Dim aoSame As DataRow() = oTable.Select(COL_ID & " = " & CStr(oNew(COL_ID)))
        If aoSame.Length > 0 Then
          Select Case oState.ImportOverwrite
            Case DuplicateAction.DontImport : Continue For
            ' Removes only the first row with the same id; the new row is then added in its place.
            Case DuplicateAction.Overwrite : oTable.Rows.Remove(aoSame(0))
            Case DuplicateAction.KeepBoth
              ' The new id is one above the larger of LIBRARYIDCUSTOMOFFSET and the highest
              ' existing ID. If the highest ID is the offset plus 7, the row gets the offset plus
              ' 8; if every ID is below the offset, it gets the offset plus 1. The whole table is
              ' rescanned for each duplicate.
              Dim iMax As Integer = AppUtilities.LIBRARYIDCUSTOMOFFSET
              For Each oOld As DataRow In oTable.Rows
                If Not oOld.IsNull(COL_ID) Then iMax = Math.Max(iMax, CInt(oOld(COL_ID)))
              Next
              oNew(COL_ID) = iMax + 1
          End Select
        End If
      End If
      oTable.Rows.Add(oNew)
      ' iCount keeps its value between calls, so a state that already holds a nonzero count never
      ' sets the first category and id again.
      iCount += 1
      If iCount = 1 Then
        If oTable.Columns.Contains(COL_CATEGORY) AndAlso Not oNew.IsNull(COL_CATEGORY) Then sFirstCategory = CStr(oNew(COL_CATEGORY))
        If bHasId AndAlso Not oNew.IsNull(COL_ID) Then iFirstId = CInt(oNew(COL_ID))
      End If
      oState.ProgressValue += 1
    Next
    ' True only when the count is above zero, including any count carried in from before.
    Return iCount > 0
  End Function

  ''' <summary>Writes the chosen kinds of the user's libraries to oState.FileName as a library file.</summary>
  Private Sub RunExport(ByVal oState As ImportState)
    ' A kind that was not chosen keeps the new library's default data and count.
    Dim oLib As New GarroVo.MelroliaUserLibrary
    ' The export library gets the global data set together with its first-table row count.
    If oState.ProcessBlocks Then oLib.BlockData = AppUtilities.glb_BlockData : oLib.BlockCount = RowCount(oLib.BlockData)
    If oState.ProcessImages Then oLib.ImageData = AppUtilities.glb_ImageData : oLib.ImageCount = RowCount(oLib.ImageData)
    If oState.ProcessButtons Then oLib.ButtonData = AppUtilities.glb_ButtonData : oLib.ButtonCount = RowCount(oLib.ButtonData)
    If oState.ProcessTexts Then oLib.TextData = AppUtilities.glb_TextData : oLib.TextCount = RowCount(oLib.TextData)
    If oState.ProcessSocials Then oLib.SocialData = AppUtilities.glb_SocialData : oLib.SocialCount = RowCount(oLib.SocialData)
    ' File.Create replaces any existing file at this path.
    Using fs As IO.Stream = IO.File.Create(oState.FileName)
      Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
      ' BinaryFormatter writes the whole library object graph, so every type it holds must be
      ' serializable.
      bf.Serialize(fs, oLib)
    End Using
    oState.Result = True
  End Sub

#End Region

End Class
