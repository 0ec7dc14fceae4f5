''' <summary>
''' Writer contract for positioned writes, with or without a template name, and indexed entries
''' keyed by template and layout IDs; it reports an unsigned total size and can be flushed.
''' </summary>
Friend Interface IJournalWriter

    Overloads Sub Write(ByVal strTemplateName As String, ByVal iLeft As Integer, ByVal iTop As Integer)

    Overloads Sub Write(ByVal iLeft As Integer, ByVal iTop As Integer)

    Sub WriteEntry(ByVal iTemplateID As Integer, ByVal iIndex As Integer, ByVal iLayoutID As ULong, ByVal strTemplateName As String)

    ReadOnly Property TotalSize As ULong

    Sub Flush()

End Interface
