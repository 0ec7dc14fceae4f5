''' <summary>
''' The main window as the editor's host. The form declares it and no caller uses a member of it.
''' </summary>
Friend Interface IEditorHost
End Interface
