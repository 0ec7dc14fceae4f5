Imports System.IO

Partial Friend Class MelroliaExportForm

    ''' <summary>
    ''' Opens a newsletter: from payload when it is given (sFilePath then only names it), else from
    ''' the file sFilePath, else from the file that the user picks. bNotCurrentFile leaves the
    ''' document without a file of its own (defaults, templates, cloud, auto save); bResetHistory
    ''' starts the undo history and the auto save anew; bAddToRecent puts the file first in the
    ''' recent files; bShowProgress shows the lightbox while loading; bShowError tells the user why
    ''' a file could not be opened; bMarkModified and bRecovered make the document count as unsaved
    ''' (a template's copy, a recovered auto save). False when nothing was loaded.
    ''' </summary>
    Private Function LoadDocument(ByVal sFilePath As String, ByVal bNotCurrentFile As Boolean, ByVal bResetHistory As Boolean, ByVal bAddToRecent As Boolean, ByVal bShowProgress As Boolean, ByVal bShowError As Boolean, ByVal abPayload As Byte(), ByVal bMarkModified As Boolean, ByVal bRecovered As Boolean) As Boolean
        Try
            If sFilePath = String.Empty AndAlso abPayload Is Nothing Then
                If Not PromptSaveChanges() Then Return False
                sFilePath = ShowOpenDialog()
                If sFilePath = String.Empty Then Return False
            End If

            If bShowProgress Then SetLightboxVisible(True, True, 0UI)
            Me.Cursor = Cursors.WaitCursor

            If abPayload Is Nothing Then
                If Not File.Exists(sFilePath) Then Throw New FileNotFoundException("The newsletter file " & sFilePath & " does not exist.", sFilePath)
                abPayload = ExtractPayloadFromFile(sFilePath)
            End If

            Dim sError As String = String.Empty
            Dim oLoaded As StyleModel = StyleModel.FromFilePayload(abPayload, Document, True, sError, False)
            If oLoaded Is Nothing Then Throw New InvalidDataException(sError)

            CloseDocument()
            AppUtilities.SafeDispose(Document)
            Document = oLoaded
            SaveFieldsToDocument()

            If Not bNotCurrentFile Then CurrentFile = sFilePath
            If bAddToRecent AndAlso Not bNotCurrentFile Then
                For index = 9 To 1 Step -1
                    Dim recentFile As String = CStr(AppUtilities.GetSetting(StringTable.htk("", 57813) & index, String.Empty))
                    If recentFile <> String.Empty AndAlso recentFile <> sFilePath Then
                        AppUtilities.SaveSetting(StringTable.htk("", 57813) & index + 1, recentFile)
                    End If
                Next
                AppUtilities.SaveSetting(StringTable.htk("", 57813) & 1, sFilePath)
                RebuildTaskbarJumpList()
            End If

            If bResetHistory Then
                UndoRedo.ClearHistory()
                UpdateMapOverlay(True)
                ResetAutoSave(True)
                UpdateUndoRedoButtons()
            End If

            If bMarkModified OrElse bRecovered Then Document.NotifyDocumentChanged()
            Return True

        Catch ex As Exception
            AppUtilities.LogError(ex, "Failed to load the newsletter", sFilePath, False)
            If bShowError Then ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            Return False
        Finally
            Me.Cursor = Cursors.Default
            If bShowProgress Then SetLightboxVisible(False, True, 0UI)
        End Try
    End Function

    ''' <summary>
    ''' The document's contents as its file holds them: read for the undo history before and after a
    ''' change, written back to restore them.
    ''' </summary>
    Private Property DocumentBytes() As Byte()
        Get
            If Document Is Nothing Then Return Nothing
            Return Document.GetFilePayload(True, False)
        End Get
        Set(ByVal value As Byte())
            LoadDocument(CurrentFile, True, False, False, False, True, value, False, False)
        End Set
    End Property

End Class
