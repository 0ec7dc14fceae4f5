Imports msplugin.clsMsPlugin
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Security.Permissions
Imports Microsoft.WindowsAPICodePack.Dialogs

Partial Friend Class MelroliaExportForm
    Inherits Form
    Implements IMelroliaExportPluginHost, IEditorHost, IDocumentHost

    Private Function SaveDocument(saveAs As Boolean, Optional path As String = "") As Boolean
        Try
            ' A document that has never been saved cannot be overwritten, so a plain save is
            ' turned into Save As.
            If saveAs = False AndAlso CurrentFile = String.Empty Then saveAs = True

            Dim targetPath As String = String.Empty

            Dim previousPath As String = String.Empty

            If saveAs Then
                If path = String.Empty Then
                    Dim fileName As String = String.Empty
                    If CurrentFile.Length > 0 Then
                        ' Dir with the Hidden attribute also finds hidden files; the dialog is
                        ' prefilled, and previousPath set, only when the current file still
                        ' exists.
                        If Dir(CurrentFile, FileAttribute.Hidden) <> String.Empty Then
                            fileName = My.Computer.FileSystem.GetFileInfo(CurrentFile).Name
                            previousPath = CurrentFile
                        Else
                            fileName = String.Empty
                        End If
                    Else
                        fileName = String.Empty
                    End If

                    SetLightboxVisible(True, True, 0UI)
                    Dim dialogResult As SaveDialogResult = ShowSaveAsDialog(fileName, Document.SaveImagesInFile)
                    SetLightboxVisible(False, True, 0UI)

                    ' A cancelled dialog returns False with nothing written and CurrentFile
                    ' unchanged.
                    If dialogResult.Result <> CommonFileDialogResult.Ok Then Return False

                    targetPath = dialogResult.FileName
                    ' The dialog's include-images choice is stored before the bytes are built,
                    ' since BuildThumbnailBytes reads it.
                    Document.SaveImagesInFile = dialogResult.IncludeImages
                Else
                    targetPath = path
                End If

            Else
                targetPath = CurrentFile
            End If

            If File.Exists(targetPath) Then
                ' Only an existing target is tested for locks; a new path goes straight to
                ' writing.
                If IsFileLocked(New FileInfo(targetPath)) Then
                    ShowMessageBox(StringFormatter.Format(StringTable.htk("", 60959)), AppUtilities.MessageSeverity.Exclamation, True)
                    Return False
                End If
            End If


            Me.Cursor = Cursors.WaitCursor
            CommitFields(True)

            CommitPendingTextEdit()

            ' Saving to a different path, or when no existing file was found, gives the document a
            ' new GUID so the copy has its own identity; Save As onto the same path keeps it.
            If saveAs AndAlso previousPath <> targetPath Then
                Document.DocumentGuid = System.Guid.NewGuid.ToString
            End If

            Dim data As Byte() = BuildThumbnailBytes(Document.SaveImagesInFile)

            Dim dataLength As Integer = data.Length
            ' Fewer than 20 bytes is treated as a failed build, and the target file is left
            ' untouched.
            If dataLength < 20 Then
                Throw New Exception(StringFormatter.Format(StringTable.htk("", 62588)))
            End If

            ' The data goes to a temp file first; the target is replaced only after the temp
            ' file's length matches what was built.
            Dim tempPath As String = AppUtilities.GetTempFilePath(StringTable.htk("", 59064))
            IO.File.WriteAllBytes(tempPath, data)
            data = Nothing
            System.GC.Collect()

            Dim tempFile As New IO.FileInfo(tempPath)

            If tempFile.Length = dataLength Then
                ' File.Delete does not throw when the target is missing, so first saves work the
                ' same way.
                IO.File.Delete(targetPath)
                tempFile.MoveTo(targetPath)
                CurrentFile = targetPath

                If saveAs Then

                    ' Recent-file slots shift down from 9 to 1, each moving to the next slot and
                    ' skipping the path being saved; saving C over A,B yields C,A,B.
                    For index = 9 To 1 Step -1
                        Dim recentFile As String = CStr(AppUtilities.GetSetting(StringTable.htk("", 57813) & index, String.Empty))
                        If recentFile <> String.Empty AndAlso recentFile <> targetPath Then
                            AppUtilities.SaveSetting(StringTable.htk("", 57813) & index + 1, recentFile)
                        End If
                    Next
                    AppUtilities.SaveSetting(StringTable.htk("", 57813) & 1, targetPath)

                    RebuildTaskbarJumpList()

                End If
            Else
                ' On a length mismatch the temp file is removed, the target and CurrentFile are
                ' left unchanged, and the error goes to the Catch.
                IO.File.Delete(tempPath)
                Throw New Exception(StringTable.htk("", 59811))
            End If

            ' The undo history is marked saved only after the file has been moved into place.
            If UndoRedo IsNot Nothing Then UndoRedo.MarkSaved()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            AppUtilities.LogError(ex, StringTable.htk("", 58273), "", False)
            Me.Cursor = Cursors.Default
            ' In silent mode the error is only logged and the method still returns False.
            If AppUtilities.SilentMode = False Then ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
            Return False
        End Try
        Return True

    End Function
    Private Function IsFileLocked(file As FileInfo) As Boolean
        Dim stream As System.IO.FileStream = Nothing
        Try
            ' Opening with ReadWrite and FileShare.None succeeds only when no other handle is
            ' open; any exception, including denied access, is reported as locked.
            stream = file.Open(IO.FileMode.Open, IO.FileAccess.ReadWrite, System.IO.FileShare.None)
        Catch
            Return True
        Finally
            If Not stream Is Nothing Then stream.Close()
        End Try
        Return False
    End Function

End Class
