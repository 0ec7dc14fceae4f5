''' <summary>
''' Reads the data the libraries and undo steps keep: a DataSet written as XML with its schema
''' (a block's snapshot, a style definition) and the values of a library row.
''' </summary>
Friend NotInheritable Class ContentSerializer

    Private Sub New()
    End Sub

    ''' <summary>Fills oSet from abData, a DataSet written as XML with its schema (HtmlBlock.ContentData), and returns it.</summary>
    Public Shared Function LoadDataSet(ByVal oSet As DataSet, ByVal abData As Byte()) As DataSet
        Using oMs As New IO.MemoryStream(abData)
            oSet.ReadXml(oMs, XmlReadMode.ReadSchema)
        End Using
        Return oSet
    End Function

    ''' <summary>Fills oSet from sXml, a style definition kept as DataSet XML in a row's Val column, and returns it.</summary>
    Public Shared Function RetrieveStyleDef(ByVal oSet As DataSet, ByVal sXml As String) As DataSet
        Using oReader As New IO.StringReader(sXml)
            oSet.ReadXml(oReader)
        End Using
        Return oSet
    End Function

    ''' <summary>The row's value in column sColumn as Boolean; False where the column is missing or empty.</summary>
    Public Shared Function GetBoolean(ByVal oRow As DataRow, ByVal sColumn As String) As Boolean
        If Not oRow.Table.Columns.Contains(sColumn) OrElse oRow.IsNull(sColumn) Then Return False
        Return CBool(oRow(sColumn))
    End Function

    Public Shared Function GetRowBoolean(ByVal oRow As DataRow, ByVal sColumn As String) As Boolean
        Return GetBoolean(oRow, sColumn)
    End Function

    ''' <summary>The row's value in column sColumn as text; empty where the column is missing or empty.</summary>
    Public Shared Function GetString(ByVal oRow As DataRow, ByVal sColumn As String) As String
        If Not oRow.Table.Columns.Contains(sColumn) OrElse oRow.IsNull(sColumn) Then Return String.Empty
        Return CStr(oRow(sColumn))
    End Function

End Class
