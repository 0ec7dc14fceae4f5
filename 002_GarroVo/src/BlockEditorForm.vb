''' <summary>
''' A dialog that edits one block record in the first table of the shared factory DataSet held in
''' AppUtilities.glb_BlockFactory. On load it fills the category list from the categories of all
''' rows, then copies the matching row's name, category and height into the controls. OK writes them
''' back into that row, or appends a new row with the next free id, creating and publishing the
''' DataSet first if there is none. Delete removes the row and closes with Abort, Cancel closes with
''' Cancel, and the caller reads BlockId or IsDeleted afterwards. BlockRowOf and Cell are the
''' guarded lookups that both paths share.
''' </summary>
Friend Class BlockEditorForm

    ' Class Members
    Private m_iBlockId As Integer
    Private m_bIsNew As Boolean
    ''' <summary>
    ''' Holds the same DataSet object as the global, so row edits made here change the shared data
    ''' directly.
    ''' </summary>
    Private m_oDtsFactory As DataSet
    Private m_lstRows As List(Of BlockRow)

    ' Properties
    Private m_iSavedBlockId As Integer
    ''' <summary>
    ''' Reads m_iSavedBlockId, which is a separate field from m_iBlockId.
    ''' </summary>
    Public ReadOnly Property BlockId() As Integer
        Get
            Return m_iSavedBlockId
        End Get
    End Property

    ''' <summary>
    ''' Set only by a successful delete, for the caller to check after the dialog closes.
    ''' </summary>
    Private m_bDeleted As Boolean
    Friend ReadOnly Property IsDeleted() As Boolean
        Get
            Return m_bDeleted
        End Get
    End Property

    ' Subclasses
    Private Class BlockRow

        Public Property Height() As Integer
        ''' <summary>
        ''' Cells defaults to Nothing; no list is created here.
        ''' </summary>
        Public Property Cells() As List(Of BlockCell)

    End Class

    ''' <summary>
    ''' Spans are kept on each cell, not on the row.
    ''' </summary>
    Private Class BlockCell

        Public Property DataFixed() As String
        Public Property PseudoHtml() As String
        Public Property ColSpan() As Integer
        Public Property RowSpan() As Integer

    End Class

    ' Columns of the factory block table: id, name, category and height.
    Private Const COL_ID As String = "ID"
    Private Const COL_NAME As String = "Name"
    Private Const COL_CATEGORY As String = "Category"
    Private Const COL_HEIGHT As String = "Height"

    ''' <summary>Edits the factory block iBlockId (0 for a new one).</summary>
    Public Sub New(ByVal iBlockId As Integer)
        InitializeComponent()
        m_iBlockId = iBlockId
        m_bIsNew = (iBlockId = 0)
        m_lstRows = New List(Of BlockRow)
    End Sub

    ''' <summary>The id the block was saved under (BlockId reads the same).</summary>
    Public ReadOnly Property SavedBlockId() As Integer
        Get
            Return m_iSavedBlockId
        End Get
    End Property

    ''' <summary>The block's category box; the editor selects that group after OK.</summary>
    Public ReadOnly Property CategoryComboBox() As ComboBox
        Get
            Return Me.BlockCategoryComboBox
        End Get
    End Property

    Private Function BlockRowOf(ByVal iId As Integer) As DataRow
        ' Returns Nothing when there is no DataSet, no table, no ID column or no match, and the
        ' first row on duplicate ids; a new block (id 0) finds a row only if one is stored with ID
        ' 0.
        If m_oDtsFactory Is Nothing OrElse m_oDtsFactory.Tables.Count = 0 OrElse Not m_oDtsFactory.Tables(0).Columns.Contains(COL_ID) Then Return Nothing
        Dim aoRows As DataRow() = m_oDtsFactory.Tables(0).Select(COL_ID & " = " & CStr(iId))
        Return If(aoRows.Length = 0, Nothing, aoRows(0))
    End Function

    Private Shared Function Cell(ByVal oRow As DataRow, ByVal sColumn As String) As Object
        ' Gives Nothing for a missing row, a missing column or DBNull, so callers can apply a
        ' default with If(..., default).
        If oRow Is Nothing OrElse Not oRow.Table.Columns.Contains(sColumn) OrElse oRow.IsNull(sColumn) Then Return Nothing
        Return oRow(sColumn)
    End Function

    Private Sub BlockEditorForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_oDtsFactory = AppUtilities.glb_BlockFactory
        ' The maximum is raised before Value is assigned below, because a NumericUpDown rejects
        ' values above its Maximum.
        Me.BlockHeightUpDown.Maximum = 2000
        If m_oDtsFactory IsNot Nothing AndAlso m_oDtsFactory.Tables.Count > 0 AndAlso m_oDtsFactory.Tables(0).Columns.Contains(COL_CATEGORY) Then
            For Each oRow As DataRow In m_oDtsFactory.Tables(0).Rows
                Dim sCat As String = If(Cell(oRow, COL_CATEGORY), String.Empty).ToString
                ' Blank categories are skipped and Contains keeps each name once.
                If sCat <> String.Empty AndAlso Not Me.BlockCategoryComboBox.Items.Contains(sCat) Then Me.BlockCategoryComboBox.Items.Add(sCat)
            Next
        End If
        Dim oBlock As DataRow = BlockRowOf(m_iBlockId)
        Me.BlockNameTextBox.Text = If(Cell(oBlock, COL_NAME), String.Empty).ToString
        Me.BlockCategoryComboBox.Text = If(Cell(oBlock, COL_CATEGORY), String.Empty).ToString
        ' Val tolerates non-numeric text and the result is clamped to 0..2000, so "2500" shows
        ' 2000 and a missing height shows 0.
        Me.BlockHeightUpDown.Value = Math.Max(0, Math.Min(2000, CInt(Val(If(Cell(oBlock, COL_HEIGHT), 0)))))
        ' With no stored row, for example a new block, there is nothing to delete.
        Me.BlockDeleteButton.Enabled = (oBlock IsNot Nothing)
    End Sub

    ''' <summary>OK writes the block's name, category and height to the factory table.</summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ' A blank name keeps the dialog open and puts focus on the name box.
        If Me.BlockNameTextBox.Text.Trim = String.Empty Then Me.ActiveControl = Me.BlockNameTextBox : Return
        If m_oDtsFactory Is Nothing OrElse m_oDtsFactory.Tables.Count = 0 Then
            ' With no table at all, a single table is built with the four typed columns and
            ' published back to the global.
            m_oDtsFactory = New DataSet()
            With m_oDtsFactory.Tables.Add().Columns
                .Add(COL_ID, GetType(Integer)) : .Add(COL_NAME, GetType(String)) : .Add(COL_CATEGORY, GetType(String)) : .Add(COL_HEIGHT, GetType(Integer))
            End With
            AppUtilities.glb_BlockFactory = m_oDtsFactory
        End If
        Dim oTable As DataTable = m_oDtsFactory.Tables(0)
        Dim oBlock As DataRow = BlockRowOf(m_iBlockId)
        If oBlock Is Nothing Then
            oBlock = oTable.NewRow()
            ' The new id is one more than the largest existing ID, at least 1, with null IDs
            ' skipped: IDs 3 and 7 give 8, and an empty table gives 1.
            Dim iId As Integer = 1
            For Each oOld As DataRow In oTable.Rows
                If Not oOld.IsNull(COL_ID) Then iId = Math.Max(iId, CInt(oOld(COL_ID)) + 1)
            Next
            oBlock(COL_ID) = iId
            oTable.Rows.Add(oBlock)
        End If
        ' Each write is guarded because a loaded table may lack that column.
        If oTable.Columns.Contains(COL_NAME) Then oBlock(COL_NAME) = Me.BlockNameTextBox.Text.Trim
        If oTable.Columns.Contains(COL_CATEGORY) Then oBlock(COL_CATEGORY) = Me.BlockCategoryComboBox.Text.Trim
        If oTable.Columns.Contains(COL_HEIGHT) Then oBlock(COL_HEIGHT) = CInt(Me.BlockHeightUpDown.Value)
        ' Read back from the row so that a new block reports its generated id.
        m_iSavedBlockId = CInt(oBlock(COL_ID))
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BlockDeleteButton_Click(sender As Object, e As EventArgs) Handles BlockDeleteButton.Click
        Dim oBlock As DataRow = BlockRowOf(m_iBlockId)
        If oBlock Is Nothing Then Return
        oBlock.Table.Rows.Remove(oBlock)
        m_bDeleted = True
        ' Abort lets the caller tell a delete apart from OK or Cancel.
        Me.DialogResult = DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
