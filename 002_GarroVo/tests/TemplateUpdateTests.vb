Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports GarroVo

''' <summary>The editor's template update check and the gallery's download of what it finds, against stubs/GarroVoServer.</summary>
Public Class TemplateUpdateTests

    <Fact>
    Public Sub ATemplateUpdateFoundIsDownloadedIntoTheTemplateResources()
        ' A fresh folder for the server's files, deleted in Finally.
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "GarroVoServer_" & Guid.NewGuid().ToString("N"))
        Dim sGuid As String = Guid.NewGuid().ToString()
        ' Lays out what the server reads: files/file/<guid>.xml holds the template, and
        ' files/index.xml lists its GUID in a one-column table.
        Directory.CreateDirectory(Path.Combine(sFolder, "files", "file"))
        File.WriteAllText(Path.Combine(sFolder, "files", "file", sGuid & ".xml"), "<NewDataSet><Template><Guid>" & sGuid & "</Guid></Template></NewDataSet>")
        Using oIndex As New DataSet()
            oIndex.Tables.Add().Columns.Add("Guid")
            oIndex.Tables(0).Rows.Add(sGuid)
            ' WriteSchema stores the table's schema in index.xml along with its single row.
            oIndex.WriteXml(Path.Combine(sFolder, "files", "index.xml"), XmlWriteMode.WriteSchema)
        End Using
        ' library.xml lives in the real template resources folder. Its bytes, or the fact that it
        ' is absent, are kept so that Finally can restore it.
        Dim sLibrary As String = Path.Combine(AppUtilities.TemplateResourcesPath, "library.xml")
        Dim abOld As Byte() = If(File.Exists(sLibrary), File.ReadAllBytes(sLibrary), Nothing)
        ' Kept so that Finally can restore it after the sync below installs a different context.
        Dim oContext As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
        ' SilentMode stays on for the whole test and is turned off in Finally.
        AppUtilities.SilentMode = True
        ' The server and the form are disposed when the Using ends, after Finally has already
        ' reset the settings and files.
        Using oServer As New Global.GarroVoServer.GarroVoServer(sFolder), oEditor As New MelroliaExportForm()
            ' BackendUrl can only be set now, because Address comes from the server created on the
            ' line above.
            AppUtilities.SaveSetting("BackendUrl", oServer.Address)
            Try
                ' The check, as the editor's worker runs it, then its end, which marks the templates for syncing.
                Dim oCheck As New DoWorkEventArgs(Nothing)
                ' Runs the private worker handler directly on this thread with the test's own
                ' DoWorkEventArgs, so its Result can be passed to the completion handler.
                GetType(MelroliaExportForm).GetMethod("CheckForTemplateUpdates", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oEditor, {oEditor, oCheck})
                ' The completion handler gets that Result as a BackgroundWorker would pass it,
                ' with no error and not cancelled.
                GetType(MelroliaExportForm).GetMethod("OnTemplateCheckCompleted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oEditor, {oEditor, New RunWorkerCompletedEventArgs(oCheck.Result, Nothing, False)})
                ' m_tTemplateBackground is private and is read by reflection. A True
                ' bOutNeedsSyncing is what the check's completion leaves after finding the
                ' template.
                Dim tBackground As TemplateBackgroundInfo = CType(GetType(MelroliaExportForm).GetField("m_tTemplateBackground", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oEditor), TemplateBackgroundInfo)
                Assert.True(tBackground.bOutNeedsSyncing)
                Using frm As New TemplateSelectionForm(oEditor, Nothing, tBackground, False)
                    ' A plain SynchronizationContext posts SyncWorker's completion to the thread
                    ' pool, since this test never runs a message loop.
                    Threading.SynchronizationContext.SetSynchronizationContext(New Threading.SynchronizationContext())
                    ' Control.OnClick is protected, so the sync label's click is raised by
                    ' reflection.
                    GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.SyncLabel, {EventArgs.Empty})
                    Dim dtEnd As Date = Date.Now.AddSeconds(20)
                    ' Waits up to 20 seconds for SyncWorker to finish.
                    Do While frm.SyncWorker.IsBusy AndAlso Date.Now < dtEnd
                        Threading.Thread.Sleep(20)
                    Loop
                    ' After the sync, the flag is cleared.
                    Assert.False(frm.TemplateBackground.bOutNeedsSyncing)
                End Using
                ' The downloaded file must match the server's template byte for byte, saved under
                ' its GUID in the template resources.
                Assert.Equal(File.ReadAllBytes(Path.Combine(sFolder, "files", "file", sGuid & ".xml")), File.ReadAllBytes(Path.Combine(AppUtilities.TemplateResourcesPath, sGuid & ".xml")))
                ' The template library's first row must now hold that GUID.
                Assert.Equal(sGuid, CStr(AppUtilities.glb_TemplateLibrary.Tables(0).Rows(0)("Guid")))
            Finally
                Threading.SynchronizationContext.SetSynchronizationContext(oContext)
                AppUtilities.SaveSetting("BackendUrl", Nothing)
                AppUtilities.SilentMode = False
                ' Puts library.xml back as it was, or deletes it if it did not exist before the
                ' test.
                If abOld Is Nothing Then File.Delete(sLibrary) Else File.WriteAllBytes(sLibrary, abOld)
                File.Delete(Path.Combine(AppUtilities.TemplateResourcesPath, sGuid & ".xml"))
                Directory.Delete(sFolder, True)
            End Try
        End Using
    End Sub

End Class
