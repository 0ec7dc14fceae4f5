Imports mshtml
Imports Microsoft.Win32
Imports MsPlugin.clsMsPlugin
Imports System.Drawing.Imaging
Imports MsPlugin

Partial Friend Class PdfExportForm
    Inherits Form

#Region " DATA-SERVICE LEVEL "

    ''' <summary>
    ''' Set only while the left button is held on the title label; the two offsets keep the grab
    ''' point so the borderless window follows the mouse.
    ''' </summary>
    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    ''' <summary>
    ''' The newsletter's file path, which becomes the base address that relative links and images in
    ''' the exported html resolve against.
    ''' </summary>
    Private m_sCurrentFile As String

    Private m_oHtml As NewsletterEditor

    ''' <summary>
    ''' Starts as the page's body html and is replaced when the link checker returns edited html, so
    ''' an export after checking uses the corrected links.
    ''' </summary>
    Private m_sInitHtml As String
    Private m_sIniTitle As String

    Private m_sInitPreheader As String

    Private m_iPhysicalBodyWidth As Integer

    Private m_bIsRightToLeft As Boolean

    Private m_oHost As IMelroliaExportPluginHost

    ''' <summary>
    ''' Passed to RescaleForm when the form loads.
    ''' </summary>
    Private m_snLastDpi As Single

    ''' <summary>
    ''' Reset at the start of each export so the image count restarts from zero.
    ''' </summary>
    Private m_tExportInfo As ExportProgress

    ' Checking link while generating
    Private m_bAutoLinkCheck As Boolean

    ''' <summary>
    ''' A value type, so copying m_tExportInfo into a local gives an independent copy, and progress
    ''' changes must be written back to the field itself.
    ''' </summary>
    Private Structure ExportProgress
        Dim ProgressMax As Integer
        Dim ProgressCur As Integer
    End Structure

#End Region
    ''' <summary>
    ''' Offered as the default name in the save dialog.
    ''' </summary>
    Private m_sExportFileName As String

#Region " Report "

    ''' <summary>
    ''' ShowReportDialog's call: the document, the page's body html, the newsletter's file, the main
    ''' form as host, the title and the name that the PDF takes.
    ''' </summary>
    Public Sub New(ByVal oHtml As NewsletterEditor, ByVal sInitHtml As String, ByVal sCurrentFile As String, ByVal oHost As IMelroliaExportPluginHost, ByVal sTitle As String, ByVal sExportFileName As String)
        InitializeComponent()
        m_oHtml = oHtml
        m_sInitHtml = sInitHtml
        m_sCurrentFile = sCurrentFile
        m_oHost = oHost
        m_sIniTitle = sTitle
        m_sExportFileName = sExportFileName
        m_sInitPreheader = oHtml.Preheader
        m_iPhysicalBodyWidth = oHtml.BodyWidth
        m_bIsRightToLeft = oHtml.BodyRtl
        m_bAutoLinkCheck = CBool(AppUtilities.GetSetting("ExportAutoLinkCheck", True))
        ' Clamps the stored index to the list; with five items a stored 7 becomes 4 and a stored
        ' -2 becomes 0.
        cboPageSize.SelectedIndex = Math.Max(0, Math.Min(cboPageSize.Items.Count - 1, CInt(AppUtilities.GetSetting("PdfPageSize", 0))))
        ' Only 0 and 1 are kept, matching ExportToPdf, where 1 means landscape and anything else
        ' portrait.
        cboOrientation.SelectedIndex = Math.Max(0, Math.Min(1, CInt(AppUtilities.GetSetting("PdfOrientation", 0))))
        chkFontEmbedding.Checked = CBool(AppUtilities.GetSetting("PdfFontEmbedding", True))
        chkOpenFile.Checked = CBool(AppUtilities.GetSetting("PdfOpenFile", False))
        ' The permission boxes always start checked; they are not read from or written to
        ' settings.
        chkAllowCopy.Checked = True
        chkAllowEdit.Checked = True
        chkAllowPrinting.Checked = True
        ' Run once by hand so the password and permission controls start enabled or disabled to
        ' match the check box.
        PassProtectCheck_CheckedChanged(Nothing, EventArgs.Empty)
        AddHandler lblOk.Click, AddressOf OkLabel_Click
        AddHandler lblEsc.Click, AddressOf EscLabel_Click
        AddHandler picTitleClose.Click, AddressOf EscLabel_Click
        AddHandler lblTitle.MouseDown, Sub(s As Object, e As MouseEventArgs)
                                           bDrag = e.Button = MouseButtons.Left
                                           m_iMouseX = e.X
                                           m_iMouseY = e.Y
                                       End Sub
        AddHandler lblTitle.MouseMove, Sub(s As Object, e As MouseEventArgs)
                                           ' Moves the form by how far the mouse has travelled
                                           ' from the grab point; a press at (10,5) followed by a
                                           ' move at (30,8) shifts the window by (20,3).
                                           If bDrag Then Location = New Point(Location.X + e.X - m_iMouseX, Location.Y + e.Y - m_iMouseY)
                                       End Sub
        AddHandler lblTitle.MouseUp, Sub(s As Object, e As MouseEventArgs) bDrag = False
    End Sub

    Private Sub PdfExportForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        AppUtilities.RescaleForm(Me, m_snLastDpi, False)
        ' The warning shows only when the automatic check setting is on and a host is present.
        If m_bAutoLinkCheck AndAlso m_oHost IsNot Nothing AndAlso m_oHost.HasInvalidLinks() Then
            ProgressLabel.Text = "Some links of the newsletter have no valid address."
        End If
    End Sub

    Private Sub PassProtectCheck_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PassProtectCheck.CheckedChanged
        For Each oControl As Control In New Control() {txtPassword, txtPassConfirm, chkAllowCopy, chkAllowEdit, chkAllowPrinting}
            oControl.Enabled = PassProtectCheck.Checked
        Next
    End Sub

    Private Sub CheckLinksLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CheckLinksLabel.Click
        If m_oHost Is Nothing Then Exit Sub
        ' An empty result leaves the current html as it is.
        Dim sHtml As String = m_oHost.ShowCheckLinks(Me)
        If sHtml <> String.Empty Then m_sInitHtml = sHtml
        ' The warning clears once the host reports no invalid links.
        ProgressLabel.Text = If(m_oHost.HasInvalidLinks(), "Some links of the newsletter have no valid address.", String.Empty)
    End Sub

    Private Sub EscLabel_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Shared by the cancel label, the title close picture and the Escape key.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub PdfExportForm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then EscLabel_Click(sender, e)
    End Sub

    Private Sub OkLabel_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' An empty password and a mismatched confirmation both stop here with the same
            ' message.
            If PassProtectCheck.Checked AndAlso (txtPassword.Text = String.Empty OrElse txtPassword.Text <> txtPassConfirm.Text) Then
                AppUtilities.ShowMessage(Me, "The password and its confirmation differ.", AppUtilities.MessageSeverity.Exclamation)
                Exit Sub
            End If
            sfdSave.FileName = m_sExportFileName
            sfdSave.InitialDirectory = CStr(AppUtilities.GetSetting("PdfFolder", AppUtilities.DocumentsFolder))
            If sfdSave.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' Settings are saved once the file is chosen and before exporting, so they persist
            ' even when the export fails.
            AppUtilities.SaveSetting("PdfFolder", IO.Path.GetDirectoryName(sfdSave.FileName))
            AppUtilities.SaveSetting("PdfPageSize", cboPageSize.SelectedIndex)
            AppUtilities.SaveSetting("PdfOrientation", cboOrientation.SelectedIndex)
            AppUtilities.SaveSetting("PdfFontEmbedding", chkFontEmbedding.Checked)
            AppUtilities.SaveSetting("PdfOpenFile", chkOpenFile.Checked)
            Cursor = Cursors.WaitCursor
            ExportToPdf(sfdSave.FileName)
            Cursor = Cursors.Default
            If chkOpenFile.Checked Then AppUtilities.OpenFile(sfdSave.FileName)
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            Cursor = Cursors.Default
            AppUtilities.LogError(ex, "PdfExportForm.Export", "", False)
            AppUtilities.ShowMessage(Me, ex.Message, AppUtilities.MessageSeverity.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the newsletter, as it leaves the editor, to a PDF with the page size, orientation,
    ''' fonts and protection chosen. An unregistered copy adds its notice.
    ''' </summary>
    Friend Sub ExportToPdf(ByVal sFile As String)
        m_tExportInfo = New ExportProgress()
        ' The handler is attached only while the html is built; Finally detaches it even when
        ' building throws, so repeated exports never stack handlers.
        AddHandler m_oHtml.ProcessImageDestination, AddressOf HandleImageDestination
        Dim sHtml As String
        Try
            ' Not IsLicensed is the flag that makes BuildExportHtml add the unregistered notice.
            sHtml = m_oHtml.BuildExportHtml(m_sInitHtml, m_bIsRightToLeft, Not AppUtilities.IsLicensed, NewsletterEditor.MenuSource.Browser, m_iPhysicalBodyWidth, True, False, m_sInitPreheader, m_sIniTitle, String.Empty, False)
        Finally
            RemoveHandler m_oHtml.ProcessImageDestination, AddressOf HandleImageDestination
        End Try
        Dim oConverter As New HiQPdf.HtmlToPdf()
        With oConverter.Document
            ' The array's order fixes the combo's meaning: 0 A4, 1 A3, 2 A5, 3 Letter, 4 Legal; an
            ' unselected index of -1 becomes A4.
            .PageSize = {HiQPdf.PdfPageSize.A4, HiQPdf.PdfPageSize.A3, HiQPdf.PdfPageSize.A5, HiQPdf.PdfPageSize.Letter, HiQPdf.PdfPageSize.Legal}(Math.Max(0, cboPageSize.SelectedIndex))
            .PageOrientation = If(cboOrientation.SelectedIndex = 1, HiQPdf.PdfPageOrientation.Landscape, HiQPdf.PdfPageOrientation.Portrait)
            .FontEmbedding = chkFontEmbedding.Checked
            ' Without protection no password or permissions are set on the document.
            If PassProtectCheck.Checked Then
                .Security.OpenPassword = txtPassword.Text
                .Security.AllowCopyContent = chkAllowCopy.Checked
                .Security.AllowEditContent = chkAllowEdit.Checked
                .Security.AllowPrinting = chkAllowPrinting.Checked
            End If
        End With
        Dim sBase As String = If(String.IsNullOrEmpty(m_sCurrentFile), String.Empty, New Uri(IO.Path.GetFullPath(m_sCurrentFile)).AbsoluteUri)
        oConverter.ConvertHtmlToFile(sHtml, sBase, sFile)
    End Sub

    ''' <summary>
    ''' The images stay where they are (the converter reads files and inline data); each counts
    ''' for the progress shown.
    ''' </summary>
    Private Sub HandleImageDestination(ByVal sender As Object, ByVal e As ImageDestinationEventArgs)
        ' The total is recomputed on each event; 10 images of which 3 are external gives a maximum
        ' of 7.
        m_tExportInfo.ProgressMax = e.TotImages - e.TotExternalImages
        m_tExportInfo.ProgressCur += 1
        ProgressLabel.Text = "Image " & m_tExportInfo.ProgressCur & " of " & m_tExportInfo.ProgressMax
        ' Refresh repaints the label at once, since the export runs on the form's thread and no
        ' other repaint happens until it ends.
        ProgressLabel.Refresh()
    End Sub

#End Region
End Class
