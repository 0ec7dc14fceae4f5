' Shows a scrollable gallery of template thumbnails whose positions come from
' LayoutRegistry.glb_lstLayouts, outlines the one under the mouse, and closes with OK when a
' thumbnail is left-clicked or with Cancel from the Esc label or close picture. After the dialog
' closes, callers read Result or Choice, TemplateFile and Guid. The editor can call
' GetGalleryLayout for the width and column count, lay the thumbnails out, pass the result to the
' constructor, and later hand a new layout to ReloadGallery. A click on Sync runs SyncWorker,
' which downloads the service's templates, and its completion refreshes the Sync label and wait
' picture through ShowGallery.
Imports MsPlugin
Imports MsPlugin.clsMsPlugin
Imports Newtonsoft.Json
Imports HtmlAgilityPack
Imports System.Drawing.Drawing2D
Imports System.Security.Cryptography

''' <summary>
''' The layout of the template gallery: the editor gives the client width and the column count
''' (In), lays the thumbnails out (LayoutRegistry) and gives back the total height, the scroll
''' size and whether the templates need syncing (Out).
''' </summary>
Friend Structure TemplateBackgroundInfo
    Dim iInClientWidth As Integer
    Dim iInColNum As Integer
    Dim iOutTotHeight As Integer
    ''' <summary>
    ''' ShowGallery copies this into the panel's AutoScrollMinSize, so it must reach past the lowest
    ''' thumbnail or that thumbnail cannot be scrolled into view.
    ''' </summary>
    Dim tOutScrollMinSize As Size
    ''' <summary>
    ''' Shows the Sync label even after the editor's check has finished; it is cleared only when a
    ''' sync completes without error.
    ''' </summary>
    Dim bOutNeedsSyncing As Boolean
End Structure

Partial Friend Class TemplateSelectionForm
    Inherits Form

    ''' <summary>
    ''' Result and Choice both return this value; here it becomes Template on a thumbnail click and
    ''' None on cancel, and None is also the default before either.
    ''' </summary>
    Public Enum TemplateChoice As Integer
        None = 0
        Blank = 1
        [Default] = 2
        Plugin = 3
        Template = 4
    End Enum

    Private Enum ViewMode As Integer
        Thumbs = 0
        Preview = 1
    End Enum

    Public ReadOnly Property Result As TemplateChoice
        Get
            Return m_eResult
        End Get
    End Property

    Public ReadOnly Property PluginSelection As IMelroliaExportPlugin.MelroliaPluginEnum
        Get
            Return m_ePluginSelection
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until ChooseTemplate finds a file, and is set together with TemplateFile.
    ''' </summary>
    Public ReadOnly Property Guid As String
        Get
            Return m_sGuid
        End Get
    End Property

#Region " DATA-SERVICE LEVEL "


    Private Declare Function LockWindowUpdate Lib "user32.dll" (p0 As IntPtr) As Integer

    ''' <summary>
    ''' Taken from the form's autoscale width when it loads.
    ''' </summary>
    Private m_snLastDpi As Single

    Private bDrag As Boolean
    Private m_iMouseX As Integer
    Private m_iMouseY As Integer

    Private m_oExportHost As IMelroliaExportPluginHost

    Private m_oHtml As NewsletterEditor

    Private m_bBackgroundWorkerStillRunning As Boolean

    Private m_eRegState As AppUtilities.MelroliaRegistrationStateEnum

    Private m_bShown As Boolean
    Private m_bGeometricsSet As Boolean

    Private m_bClosing As Boolean


    Private m_eResult As TemplateChoice
    Private m_ePluginSelection As IMelroliaExportPlugin.MelroliaPluginEnum

    Private m_sGuid As String

    ''' <summary>
    ''' Handed to the editor through GetGalleryLayout as the number of thumbnail columns.
    ''' </summary>
    Private Const COLNUM As Integer = 4

    Private Const FADEOUTSTART As Single = 0.7

    Private WithEvents m_tmrPaint As Timer

    Private m_imgThumbsBmp As Bitmap
    Private m_oSelCol As Color

    Private m_eViewMode As ViewMode

    Private m_iPreviewScrollValue As Integer

    Private m_imgPreview As Image   'The image npw in viz with the large preview
    Private m_colPreviewBackcolor As Color
    Private m_bLargePreviewIsNew As Boolean
    Private m_eLargePreviewVersion As AppUtilities.MelroliaRegistrationStateEnum

    Private m_sPreviewGuid As String

    Private m_tSzLargeIcons As Size
    Private m_imgLargeLeftOn As Bitmap
    Private m_imgLargeRightOn As Bitmap
    Private m_imgLargeSelectOn As Bitmap
    Private m_imgLargeCloseOn As Bitmap
    Private m_imgLargeLeftOff As Bitmap
    Private m_imgLargeRightOff As Bitmap
    Private m_imgLargeSelectOff As Bitmap
    Private m_imgLargeCloseOff As Bitmap

    Private m_dctIcons As Dictionary(Of String, Bitmap)

    Private m_tPtLastPos As Point

    Private m_oPreviewBmp As Bitmap
    Private m_oLargeIconNew As Bitmap
    Private m_oLargeIconPro As Bitmap

    Private Const WHEEL_DELTA As Integer = 120

    ''' <summary>
    ''' Guards SyncLabel_Click, because RunWorkerAsync throws if the worker is still busy.
    ''' </summary>
    Private m_bIsSyncyng As Boolean
    ''' <summary>
    ''' Written on the worker thread: the total is the index row count, and the current count rises
    ''' by one per downloaded file.
    ''' </summary>
    Private m_iTotProgress As Integer
    Private m_iCurrentProgress As Integer

    Private m_dExpirationDate As DateTime
    Private m_eSubscriptionState As AppUtilities.CodeStatus
    Private m_bSubscriptionCheckOk As Boolean

    Private m_iClientWidth As Integer

    Private Structure FileHash
        Public FileName As String
        Public Hash As String
    End Structure

#End Region

#Region " CONSTRUCTION AND RESULT "

    ''' <summary>The template file chosen; empty until one is.</summary>
    Private m_sTemplateFile As String = String.Empty
    Private m_bConvertEpsResources As Boolean
    Private m_tBackground As TemplateBackgroundInfo

    ''' <summary>A gallery that only measures itself (GetGalleryLayout).</summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The template gallery of the editor oExportHost for the document oHtml: tBackground is the
    ''' layout of the thumbnails (LayoutRegistry) and bBackgroundWorkerStillRunning tells that the
    ''' editor is still checking for new templates (ReloadGallery brings them in).
    ''' </summary>
    Public Sub New(ByVal oExportHost As IMelroliaExportPluginHost, ByVal oHtml As NewsletterEditor, ByVal tBackground As TemplateBackgroundInfo, ByVal bBackgroundWorkerStillRunning As Boolean)
        ' Runs InitializeComponent first, so the panel and labels exist before the layout is
        ' stored.
        Me.New()
        m_oExportHost = oExportHost
        m_oHtml = oHtml
        m_tBackground = tBackground
        m_bBackgroundWorkerStillRunning = bBackgroundWorkerStillRunning
    End Sub

    Public ReadOnly Property Choice As TemplateChoice
        Get
            Return m_eResult
        End Get
    End Property

    Public ReadOnly Property TemplateFile As String
        Get
            Return m_sTemplateFile
        End Get
    End Property

    Public ReadOnly Property ConvertEpsResources As Boolean
        Get
            Return m_bConvertEpsResources
        End Get
    End Property

    ''' <summary>The layout of the thumbnails as the gallery last had it.</summary>
    Public ReadOnly Property TemplateBackground As TemplateBackgroundInfo
        Get
            Return m_tBackground
        End Get
    End Property

    ''' <summary>The width and column count of the gallery's thumbnail area, for the editor to lay the thumbnails out.</summary>
    Public Function GetGalleryLayout() As TemplateBackgroundInfo
        ' Measures the panel at its current size; for example, a client width of 800 gives the
        ' editor 800 and 4.
        Return New TemplateBackgroundInfo With {.iInClientWidth = Me.PreviewPanel.ClientSize.Width, .iInColNum = COLNUM}
    End Function

    ''' <summary>Takes the thumbnails anew after the editor laid them out again (new templates came in).</summary>
    Public Sub ReloadGallery(ByVal tBackground As TemplateBackgroundInfo)
        m_tBackground = tBackground
        ' Hides the wait picture on the next ShowGallery, while the Sync label stays if the new
        ' layout still needs syncing.
        m_bBackgroundWorkerStillRunning = False
        ShowGallery()
    End Sub

#End Region

#Region " GALLERY "

    Private Sub TemplateSelectionForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        m_snLastDpi = Me.CurrentAutoScaleDimensions.Width
        m_oSelCol = Color.RoyalBlue
        m_eRegState = AppUtilities.RegistrationState
        ' With the parameterless constructor, m_tBackground is all zeros, so the scroll size is 0
        ' by 0 and the Sync label is hidden.
        ShowGallery()
    End Sub

    Private Sub ShowGallery()
        Me.PreviewPanel.AutoScroll = True
        Me.PreviewPanel.AutoScrollMinSize = m_tBackground.tOutScrollMinSize
        ' The label shows while the editor's check is still running or once the layout reports
        ' templates to sync.
        Me.SyncLabel.Visible = m_bBackgroundWorkerStillRunning OrElse m_tBackground.bOutNeedsSyncing
        Me.WaitPicture.Visible = m_bBackgroundWorkerStillRunning
        Me.PreviewPanel.Invalidate()
    End Sub

    ''' <summary>The layout whose thumbnail lies under the panel point tPt.</summary>
    Private Function LayoutAt(ByVal tPt As Point) As LayoutRegistry.LayoutTemplate
        ' AutoScrollPosition is zero or negative, so subtracting it turns a panel point into a
        ' layout point: scrolled down 300 px, the Y offset is -300 and a point at Y 50 becomes
        ' 350.
        Dim tAt As New Point(tPt.X - Me.PreviewPanel.AutoScrollPosition.X, tPt.Y - Me.PreviewPanel.AutoScrollPosition.Y)
        ' If rectangles overlap, the first layout in list order wins; a point over no thumbnail
        ' gives Nothing.
        Return LayoutRegistry.glb_lstLayouts.FirstOrDefault(Function(l) l.RectBounds.Contains(tAt))
    End Function

    Private Sub PreviewPanel_Paint(sender As Object, e As PaintEventArgs) Handles PreviewPanel.Paint
        ' Shifts drawing by the scroll offset, the reverse of the mapping in LayoutAt, so
        ' thumbnails are drawn in layout coordinates.
        e.Graphics.TranslateTransform(Me.PreviewPanel.AutoScrollPosition.X, Me.PreviewPanel.AutoScrollPosition.Y)
        For Each oLayout As LayoutRegistry.LayoutTemplate In LayoutRegistry.glb_lstLayouts
            If oLayout.Thumb IsNot Nothing Then
                ' An empty ThumbBounds draws the image at its own size from the top-left of
                ' RectBounds; otherwise the image is scaled into ThumbBounds.
                Dim tThumb As Rectangle = If(oLayout.ThumbBounds.IsEmpty, New Rectangle(oLayout.RectBounds.Location, oLayout.Thumb.Size), oLayout.ThumbBounds)
                e.Graphics.DrawImage(oLayout.Thumb, tThumb)
            End If
            If oLayout.Selected Then
                Using oPen As New Pen(m_oSelCol, 2)
                    e.Graphics.DrawRectangle(oPen, oLayout.RectBounds)
                End Using
            End If
        Next
    End Sub

    Private Sub PreviewPanel_MouseMove(sender As Object, e As MouseEventArgs) Handles PreviewPanel.MouseMove
        Dim oAt As LayoutRegistry.LayoutTemplate = LayoutAt(e.Location)
        Dim bChanged As Boolean = False
        For Each oLayout As LayoutRegistry.LayoutTemplate In LayoutRegistry.glb_lstLayouts
            ' Selected marks the hovered thumbnail, so at most one layout keeps it, and none does
            ' when the pointer is over empty space; bChanged keeps repaints to moves that change
            ' the highlight.
            If oLayout.Selected <> (oLayout Is oAt) Then oLayout.Selected = (oLayout Is oAt) : bChanged = True
        Next
        If bChanged Then Me.PreviewPanel.Invalidate()
        ' Over empty space the tooltip text is cleared, so no stale name lingers.
        If oAt IsNot Nothing Then Me.MainToolTip.SetToolTip(Me.PreviewPanel, oAt.Name) Else Me.MainToolTip.SetToolTip(Me.PreviewPanel, String.Empty)
    End Sub

    ''' <summary>A click on a thumbnail chooses that template.</summary>
    Private Sub PreviewPanel_MouseClick(sender As Object, e As MouseEventArgs) Handles PreviewPanel.MouseClick
        ' Right and middle clicks are ignored, so they never choose a template.
        If e.Button <> MouseButtons.Left Then Return
        Dim oLayout As LayoutRegistry.LayoutTemplate = LayoutAt(e.Location)
        If oLayout IsNot Nothing Then ChooseTemplate(oLayout)
    End Sub

    ''' <summary>Takes oLayout: its file is the one in the template resources named by its guid.</summary>
    Friend Sub ChooseTemplate(ByVal oLayout As LayoutRegistry.LayoutTemplate)
        Dim sFile As String = Nothing
        ' Matches any extension, for example abc.xml for the guid abc. When the folder is missing
        ' or no file matches, the method returns and the form stays open with nothing chosen.
        If IO.Directory.Exists(AppUtilities.TemplateResourcesPath) Then sFile = IO.Directory.GetFiles(AppUtilities.TemplateResourcesPath, oLayout.Guid & ".*").FirstOrDefault
        If String.IsNullOrEmpty(sFile) Then Return
        m_sGuid = oLayout.Guid
        m_sTemplateFile = sFile
        m_eResult = TemplateChoice.Template
        ' The DialogResult is set before Close, so ShowDialog returns OK to the caller.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both the Esc label and the title close picture cancel, and they act on mouse-down rather
    ''' than on click.
    ''' </summary>
    Private Sub lblEsc_MouseDown(sender As Object, e As MouseEventArgs) Handles lblEsc.MouseDown, picTitleClose.MouseDown
        m_eResult = TemplateChoice.None
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

#Region " SYNC "

    ''' <summary>A click on Sync downloads the templates that the editor's check found new (SyncWorker).</summary>
    Private Sub SyncLabel_Click(sender As Object, e As EventArgs) Handles SyncLabel.Click
        If m_bIsSyncyng Then Return
        m_bIsSyncyng = True
        ' The wait picture appears at once; RunWorkerCompleted hides it again.
        Me.WaitPicture.Visible = True
        Me.SyncWorker.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Downloads the service's template index and each template file that it names (guid.xml)
    ''' into the template resources; the index becomes their library (library.xml).
    ''' </summary>
    Private Sub SyncWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles SyncWorker.DoWork
        Using oClient As New Net.WebClient() With {.Proxy = AppUtilities.DefaultProxy}, oIndex As New DataSet
            ' The whole index is downloaded into memory before being parsed as XML.
            Using oStream As New IO.MemoryStream(oClient.DownloadData(AppUtilities.GetBackendUrl(AppUtilities.IdentifierKind.index, "")))
                oIndex.ReadXml(oStream)
            End Using
            ' A missing first table or row throws here, and the worker reports that through
            ' e.Error.
            m_iTotProgress = oIndex.Tables(0).Rows.Count
            m_iCurrentProgress = 0
            For Each oRow As DataRow In oIndex.Tables(0).Rows
                ' Each row needs a Guid column. DownloadFile overwrites an existing file, and a
                ' failure stops the loop before library.xml is written.
                Dim sFile As String = CStr(oRow("Guid")) & ".xml"
                oClient.DownloadFile(AppUtilities.GetBackendUrl(AppUtilities.IdentifierKind.file, sFile), IO.Path.Combine(AppUtilities.TemplateResourcesPath, sFile))
                m_iCurrentProgress += 1
            Next
            ' Writing the schema alongside the rows lets the library be read back with its column
            ' types.
            oIndex.WriteXml(IO.Path.Combine(AppUtilities.TemplateResourcesPath, "library.xml"), XmlWriteMode.WriteSchema)
            ' Stores a copy, since oIndex is disposed when the Using block ends.
            AppUtilities.glb_TemplateLibrary = oIndex.Copy()
        End Using
    End Sub

    Private Sub SyncWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles SyncWorker.RunWorkerCompleted
        m_bIsSyncyng = False
        ' On error, bOutNeedsSyncing stays True, so the Sync label remains for another try.
        If e.Error IsNot Nothing Then AppUtilities.LogError(e.Error, "SyncWorker_RunWorkerCompleted()", "", False) Else m_tBackground.bOutNeedsSyncing = False
        Me.WaitPicture.Visible = False
        ' Refreshes the label and wait picture from the updated flags.
        ShowGallery()
    End Sub

#End Region

End Class
