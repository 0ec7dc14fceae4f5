Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Microsoft.VisualBasic.CompilerServices

Partial Friend Class MelroliaExportForm
  Inherits Form
  Implements msplugin.clsMsPlugin.IMelroliaExportPluginHost
  Implements IEditorHost
  Implements IDocumentHost

  ''' <summary>
  ''' Dispatches toolbar commands by the clicked item's Tag. Tags 0 and 1 both save and differ only
  ''' in the Boolean passed to SaveDocument, 2 exports and 4 deletes the exported file. Tags 3, 6
  ''' and 7 run only when AppUtilities.IsLicensed is true, and a Tag matching no case, such as 5,
  ''' does nothing.
  ''' </summary>
  Private Sub HandleToolMenuClick(ByVal sender As Object, ByVal e As EventArgs)
    Try
      Select Case CType(sender, ToolStripMenuItem).Tag
        Case 0
          SaveDocument(False, "")
        Case 1
          SaveDocument(True, "")
        Case 2
          ExportScene()
        Case 3
          If AppUtilities.IsLicensed Then
            ' The lightbox is shown and the form disabled for the whole modal options dialog, then
            ' both are undone in reverse order. If the dialog throws, the Catch block re-enables
            ' the form.
            SetLightboxVisible(True, True, 0UI)
            Me.Enabled = False
            AppUtilities.ShowOptionsDialog(Me)
            SetLightboxVisible(False, True, 0UI)
            Me.Enabled = True
          End If
        Case 4
          DeleteExportFile()
        Case 6
          If AppUtilities.IsLicensed Then
            Me.Cursor = Cursors.WaitCursor
            ' The details dialog is seeded with the document's current bytes as text, its text and
            ' link colours as hex and its page colour as an ARGB integer. Only an OK result moves
            ' on to the templates dialog.
            Using optionsDialog As New TemplateDetailsForm(String.Empty, StringFormatter.BytesToText(DocumentBytes), DpiScaler.ColorToHex(Document.GetTextColor()), Document.PageColor.ToArgb(), DpiScaler.ColorToHex(Document.GetLinkColor()))
              If optionsDialog.ShowDialog(Me) = DialogResult.OK Then
                ShowTemplatesDialog()
              End If
            End Using
            ' The wait cursor is reset here on the normal path and in the Catch block on failure.
            Me.Cursor = Cursors.Default
          End If
        Case 7
          If AppUtilities.IsLicensed Then
            ' ExportTemplateData has no handler of its own, so its errors are caught and reported
            ' below.
            ExportTemplateData()
          End If
      End Select
    Catch ex As Exception
      ' Any failure is logged and shown as critical. Cursor and Enabled are restored here because
      ' a failure inside case 3 or 6 would otherwise leave the form disabled or showing the wait
      ' cursor.
      AppUtilities.LogError(ex, StringTable.GetText("", 60418), "", False)
      Me.Cursor = Cursors.Default
      ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
      Me.Enabled = True
    End Try
  End Sub

  Private Sub DeleteExportFile()
    Try
      ' The path is built from the same string-table entry that ExportScene uses for its
      ' user-templates copy, so this removes that export.
      Dim filePath As String = Path.Combine(AppUtilities.UserTemplatesFolder, StringTable.GetText("", 57549))
      ' A missing file is reported and ends the method before any confirmation is asked.
      If Not File.Exists(filePath) Then
        ShowMessageBox(StringFormatter.Format(StringTable.GetText("", 62708)), AppUtilities.MessageSeverity.Exclamation, True)
        Return
      End If
      Dim message As String = StringFormatter.Format(StringTable.GetText("", 60769))
      ' Any answer other than Ok, including closing the box, leaves the file in place.
      If ShowMessageBox(message, AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.OkCancel, True) <> MsgBoxResult.Ok Then
        Return
      End If
      File.Delete(filePath)
    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetText("", 57604), "", False)
      ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
    End Try
  End Sub

  ''' <summary>
  ''' Writes the document as thumbnail bytes to the user templates folder. For licensed users it can
  ''' also write a locale-specific copy to the application folder, and it then records the block
  ''' count and shows a one-time notice.
  ''' </summary>
  Private Sub ExportScene()
    Try
      ' Pulling editor state into the document first makes the bytes written below reflect the
      ' latest edits.
      Document.SyncFromEditor()
      If AppUtilities.IsLicensed Then
        ' Licensed exports are flagged as factory default and carry the style chosen in cboStyles.
        ' With no StyleItem selected, the document keeps its existing StyleId.
        Document.IsFactoryDefault = True
        Dim selectedStyle As StyleItem = TryCast(cboStyles.SelectedItem, StyleItem)
        If selectedStyle IsNot Nothing Then
          Document.StyleId = selectedStyle.Id
        End If
      End If
      CommitFields(True)
      ' The same byte array is written to every target below, so all copies are identical.
      Dim data As Byte() = BuildThumbnailBytes(True)
      File.WriteAllBytes(Path.Combine(AppUtilities.UserTemplatesFolder, StringTable.GetText("", 57549)), data)
      If AppUtilities.IsLicensed Then
        Dim message As String = String.Empty
        Dim targetFile As String = String.Empty
        ' The install locale picks both the application-folder file name and the prompt text.
        ' Locales without a case fall back to the same file name used for the user-templates copy.
        Select Case LocaleSettings.InstallFolder
          Case CType(1, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum)
            targetFile = StringTable.GetText("", 61478)
            message = StringTable.GetText("", 57554)
          Case CType(3, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum)
            targetFile = StringTable.GetText("", 62772)
            message = StringTable.GetText("", 58767)
          Case CType(5, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum)
            targetFile = StringTable.GetText("", 59045)
            message = StringTable.GetText("", 61012)
          Case CType(6, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum)
            targetFile = StringTable.GetText("", 58541)
            message = StringTable.GetText("", 59489)
          Case CType(7, msplugin.clsMsPlugin.IMelroliaExportPlugin.MelroliaLanguageLocaleEnum)
            targetFile = StringTable.GetText("", 60328)
            message = StringTable.GetText("", 58783)
          Case Else
            targetFile = StringTable.GetText("", 57549)
            message = StringTable.GetText("", 60374)
        End Select
        ' Only a Yes answer writes the second copy under the application's directory. If that
        ' write fails, the Catch block runs after the first copy is already saved.
        If AppUtilities.ShowMessage(Me, message, AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.YesNo) = MsgBoxResult.Yes Then
          targetFile = Path.Combine(My.Application.Info.DirectoryPath, targetFile)
          File.WriteAllBytes(targetFile, data)
        End If
      End If
      AppUtilities.SaveSetting(StringTable.GetText("", 63387), Document.Blocks.Count)
      ' The notice appears on every export until the don't-show-again choice is returned True and
      ' stored; after that this block is skipped.
      If AppUtilities.GetSetting(StringTable.GetText("", 58099), False) = False Then
        Dim noticeText As String = StringFormatter.Format(StringTable.GetText("", 60513))
        Dim noticeTitle As String = StringFormatter.Format(StringTable.GetText("", 60558))
        Dim dontShowAgain As Boolean = False
        SetLightboxVisible(True, True, 0UI)
        AppUtilities.ShowMessage(Me, noticeText, AppUtilities.MessageSeverity.Information, noticeTitle, dontShowAgain)
        If dontShowAgain Then
          AppUtilities.SaveSetting(StringTable.GetText("", 58099), True)
        End If
        SetLightboxVisible(False, True, 0UI)
      End If
    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetText("", 57819), "", False)
      ' In silent mode the error is still logged, but no message box appears.
      If Not AppUtilities.SilentMode Then
        ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Critical, True)
      End If
    End Try
  End Sub

  ''' <summary>
  ''' Acts on the item's Tag: 1 to 4 pick a folder for Process.Start, 5 opens a file in the work
  ''' folder if it exists, and 6 shows the editor version.
  ''' </summary>
  Private Sub HandleOpenMenuClick(ByVal sender As Object, ByVal e As EventArgs)
    Try
      Dim menuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
      Dim folder As String = String.Empty
      Select Case menuItem.Tag
        Case 1
          folder = AppUtilities.DocumentsFolder
        Case 2
          folder = AppUtilities.UserTemplatesFolder
        Case 3
          folder = AppUtilities.WorkFolder
        Case 4
          folder = My.Application.Info.DirectoryPath
        Case 5
          ' A missing file is skipped silently, unlike DeleteExportFile, which reports it.
          Dim filePath As String = Path.Combine(AppUtilities.WorkFolder, StringTable.GetText("", 62982))
          If Not File.Exists(filePath) Then
            Return
          End If
          AppUtilities.OpenFile(filePath)
          Return
        Case 6
          ' Trimming makes a whitespace-only version count as empty, so it gets the fallback text
          ' instead of the prefixed version.
          Dim versionText As String = Document.EditorVersion.Trim()
          If versionText <> String.Empty Then
            versionText = StringTable.GetText("", 58187) & versionText
          Else
            versionText = StringTable.GetText("", 57624)
          End If
          ShowMessageBox(versionText, AppUtilities.MessageSeverity.Information, True)
      End Select
      ' Tag 6 and any unmatched tag leave folder empty and stop here, so only tags 1 to 4 reach
      ' Process.Start.
      If folder.Length = 0 Then
        Return
      End If
      ' The folder path is placed between two string-table pieces to form the argument line.
      Process.Start(StringTable.GetText("", 59341), StringTable.GetText("", 63665) & folder & StringTable.GetText("", 58613))
    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetText("", 61565), "", False)
      ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Exclamation, True)
    End Try
  End Sub

  Private Sub HandleSaveAsMenuClick(ByVal sender As Object, ByVal e As EventArgs)
    Try
      ' The item's Tag must hold an ExportNode. Its Path is the suggested save folder, and its
      ' Name feeds the dialog title and the settings key.
      Dim node As ExportNodeGroup.ExportNode = CType(CType(sender, ToolStripMenuItem).Tag, ExportNodeGroup.ExportNode)
      ' The node folder is created up front so the dialog can open in it even on first use.
      If Not My.Computer.FileSystem.DirectoryExists(node.Path) Then
        My.Computer.FileSystem.CreateDirectory(node.Path)
      End If
      Dim fileName As String = String.Empty
      With sfdSave
        .Title = StringFormatter.Format(StringTable.GetText("", 57924), node.Name)
        .Filter = StringFormatter.Format(StringTable.GetText("", 59288), My.Application.Info.Title) & StringTable.GetText("", 63461)
        ' The start folder comes from a per-node setting. Its key is a fixed prefix plus the node
        ' name with one substring removed, and without a stored value it falls back to node.Path.
        .InitialDirectory = CStr(AppUtilities.GetSetting(StringTable.GetText("", 63728) & node.Name.Replace(StringTable.GetText("", 62573), String.Empty), node.Path))
        ' The current file name is offered only when CurrentFile is set and Dir finds it, hidden
        ' files included. Otherwise the name box starts empty.
        If CurrentFile.Length <> 0 AndAlso Dir(CurrentFile, FileAttribute.Hidden) <> String.Empty Then
          Dim currentInfo As FileInfo = My.Computer.FileSystem.GetFileInfo(CurrentFile)
          .FileName = currentInfo.Name
        Else
          .FileName = String.Empty
        End If
        SetLightboxVisible(True, True, 0UI)
        Dim result As DialogResult = .ShowDialog(Me)
        SetLightboxVisible(False, True, 0UI)
        If result = DialogResult.Cancel Then
          Return
        End If
        fileName = .FileName
      End With
      If fileName = String.Empty Then
        Return
      End If
      ' A plain string prefix test, so a path differing only in letter case counts as outside.
      ' Saving outside asks for confirmation and leaves the remembered folder unchanged; saving
      ' inside stores the chosen file's parent folder for next time.
      If Not fileName.StartsWith(node.Path) Then
        Dim message As String = StringFormatter.Format(StringTable.GetText("", 60926), node.Name) & StringTable.GetText("", 62646) & StringFormatter.Format(StringTable.GetText("", 62493))
        If ShowMessageBox(message, AppUtilities.MessageSeverity.Question Or AppUtilities.MessageSeverity.OkCancel, True) = MsgBoxResult.Cancel Then
          Return
        End If
      Else
        AppUtilities.SaveSetting(StringTable.GetText("", 63728) & node.Name.Replace(StringTable.GetText("", 62573), String.Empty), My.Computer.FileSystem.GetParentPath(fileName))
      End If
      SaveDocument(True, fileName)
    Catch ex As Exception
      AppUtilities.LogError(ex, StringTable.GetText("", 60023), "", False)
      ShowMessageBox(ex.Message, AppUtilities.MessageSeverity.Exclamation, True)
    End Try
  End Sub


    ''' <summary>
    ''' Saves the document's data as a template file, by default into the user's templates folder.
    ''' </summary>
    Private Sub ExportTemplateData()
        ' sfdSave is shared with HandleSaveAsMenuClick and only FileName and InitialDirectory are
        ' reset here, so Title and Filter keep whatever was last set.
        With sfdSave
            .FileName = String.Empty
            .InitialDirectory = AppUtilities.UserTemplatesFolder
            SetLightboxVisible(True, True, 0UI)
            Dim eResult As DialogResult = .ShowDialog(Me)
            SetLightboxVisible(False, True, 0UI)
            ' Any result other than OK writes nothing.
            If eResult <> DialogResult.OK Then Exit Sub
            ' A failed write propagates to the caller; from HandleToolMenuClick case 7 it is
            ' logged and shown there.
            IO.File.WriteAllBytes(.FileName, DocumentBytes)
        End With
    End Sub
End Class
