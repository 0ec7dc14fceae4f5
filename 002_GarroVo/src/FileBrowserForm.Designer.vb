<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileBrowserForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        tlpMain = New TableLayoutPanel : pnlLeft = New Panel : picWatermark = New PictureBox
        tlpTop = New TableLayoutPanel : lblTitle = New Label : picHelp = New PictureBox : picTitleClose = New PictureBox
        tlpFileName = New TableLayoutPanel : lblFileName = New Label : txtFileName = New TextBox
        tspMain = New CustomToolStrip : ViewButton = New ToolStripDropDownButton : SortButton = New ToolStripDropDownButton
        tspDelete = New CustomToolStrip : DeleteButton = New ToolStripButton
        ListViewPadding = New Panel : MainListView = New GarroVo.MelroliaListView : WebView = New WebBrowser
        WaitPanel = New Panel : WaitLabel = New Label : WaitPicture = New PictureBox
        BottomPanel = New TableLayoutPanel : lblOk = New Label : lblEsc = New Label
        SmallImageList = New ImageList(components) : LargeImageList = New ImageList(components)
        ListWorker = New System.ComponentModel.BackgroundWorker : ThumbsWorker = New System.ComponentModel.BackgroundWorker
        DeleteWorker = New System.ComponentModel.BackgroundWorker : UploadWorker = New System.ComponentModel.BackgroundWorker
        DownloadWorker = New System.ComponentModel.BackgroundWorker
        tlpMain.SuspendLayout() : tlpTop.SuspendLayout() : tlpFileName.SuspendLayout() : BottomPanel.SuspendLayout() : SuspendLayout()
        '
        'tlpTop: title, toolbars, help and close
        '
        tlpTop.ColumnCount = 5
        tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        For i As Integer = 1 To 4 : tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize)) : Next
        tlpTop.Dock = DockStyle.Fill : tlpTop.Margin = New Padding(0) : tlpTop.Name = "tlpTop"
        lblTitle.Dock = DockStyle.Fill : lblTitle.TextAlign = ContentAlignment.MiddleLeft : lblTitle.Name = "lblTitle"
        tspMain.GripStyle = ToolStripGripStyle.Hidden : tspMain.Dock = DockStyle.Fill : tspMain.Name = "tspMain"
        tspMain.Items.AddRange(New ToolStripItem() {ViewButton, SortButton})
        ViewButton.Name = "ViewButton" : ViewButton.Text = "View" : ViewButton.DisplayStyle = ToolStripItemDisplayStyle.Text
        SortButton.Name = "SortButton" : SortButton.Text = "Sort" : SortButton.DisplayStyle = ToolStripItemDisplayStyle.Text
        tspDelete.GripStyle = ToolStripGripStyle.Hidden : tspDelete.Dock = DockStyle.Fill : tspDelete.Name = "tspDelete"
        tspDelete.Items.Add(DeleteButton)
        DeleteButton.Name = "DeleteButton" : DeleteButton.Text = "Delete" : DeleteButton.DisplayStyle = ToolStripItemDisplayStyle.Text : DeleteButton.Enabled = False
        picHelp.Image = My.Resources.Resources.Help : picHelp.SizeMode = PictureBoxSizeMode.CenterImage : picHelp.Size = New Size(24, 24) : picHelp.Name = "picHelp"
        picTitleClose.Image = My.Resources.Resources.XBox : picTitleClose.SizeMode = PictureBoxSizeMode.CenterImage : picTitleClose.Size = New Size(24, 24) : picTitleClose.Name = "picTitleClose"
        tlpTop.Controls.Add(lblTitle, 0, 0) : tlpTop.Controls.Add(tspMain, 1, 0) : tlpTop.Controls.Add(tspDelete, 2, 0)
        tlpTop.Controls.Add(picHelp, 3, 0) : tlpTop.Controls.Add(picTitleClose, 4, 0)
        '
        'tlpFileName: the name a newsletter is saved under
        '
        tlpFileName.ColumnCount = 2 : tlpFileName.Dock = DockStyle.Fill : tlpFileName.Name = "tlpFileName"
        tlpFileName.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize)) : tlpFileName.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        lblFileName.AutoSize = True : lblFileName.Anchor = AnchorStyles.Left : lblFileName.Text = "File name:" : lblFileName.Name = "lblFileName"
        txtFileName.Dock = DockStyle.Fill : txtFileName.Name = "txtFileName"
        tlpFileName.Controls.Add(lblFileName, 0, 0) : tlpFileName.Controls.Add(txtFileName, 1, 0)
        '
        'the list of the cloud's files, the wait panel over it and the preview
        '
        SmallImageList.ColorDepth = ColorDepth.Depth32Bit : SmallImageList.ImageSize = New Size(16, 16)
        LargeImageList.ColorDepth = ColorDepth.Depth32Bit : LargeImageList.ImageSize = New Size(96, 96)
        MainListView.Dock = DockStyle.Fill : MainListView.Name = "MainListView" : MainListView.View = View.Details
        MainListView.FullRowSelect = True : MainListView.MultiSelect = False : MainListView.HideSelection = False
        MainListView.SmallImageList = SmallImageList : MainListView.LargeImageList = LargeImageList
        MainListView.Columns.Add("Name", 220) : MainListView.Columns.Add("Size", 70, HorizontalAlignment.Right)
        MainListView.Columns.Add("Created", 120) : MainListView.Columns.Add("Modified", 120)
        MainListView.Columns.Add("User", 90) : MainListView.Columns.Add("Computer", 90)
        WaitPanel.Dock = DockStyle.Fill : WaitPanel.Visible = False : WaitPanel.Name = "WaitPanel"
        WaitPicture.Image = My.Resources.Resources.Preloader_Small : WaitPicture.SizeMode = PictureBoxSizeMode.CenterImage : WaitPicture.Dock = DockStyle.Fill : WaitPicture.Name = "WaitPicture"
        WaitLabel.Dock = DockStyle.Bottom : WaitLabel.TextAlign = ContentAlignment.MiddleCenter : WaitLabel.Height = 40 : WaitLabel.Name = "WaitLabel"
        WaitPanel.Controls.Add(WaitPicture) : WaitPanel.Controls.Add(WaitLabel)
        ListViewPadding.Dock = DockStyle.Fill : ListViewPadding.Padding = New Padding(10) : ListViewPadding.Name = "ListViewPadding"
        ListViewPadding.Controls.Add(WaitPanel) : ListViewPadding.Controls.Add(MainListView)
        WebView.Dock = DockStyle.Fill : WebView.Visible = False : WebView.ScriptErrorsSuppressed = True : WebView.Name = "WebView"
        '
        'BottomPanel: OK and Cancel
        '
        BottomPanel.ColumnCount = 3 : BottomPanel.Dock = DockStyle.Fill : BottomPanel.Margin = New Padding(0) : BottomPanel.Name = "BottomPanel"
        BottomPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        BottomPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130.0F)) : BottomPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 130.0F))
        lblOk.Dock = DockStyle.Fill : lblOk.Margin = New Padding(3, 9, 3, 9) : lblOk.TextAlign = ContentAlignment.MiddleCenter : lblOk.Text = "OK" : lblOk.Name = "lblOk"
        lblEsc.Dock = DockStyle.Fill : lblEsc.Margin = New Padding(3, 9, 3, 9) : lblEsc.TextAlign = ContentAlignment.MiddleCenter : lblEsc.Text = "Cancel" : lblEsc.Name = "lblEsc"
        BottomPanel.Controls.Add(lblOk, 1, 0) : BottomPanel.Controls.Add(lblEsc, 2, 0)
        '
        'pnlLeft and tlpMain
        '
        pnlLeft.Dock = DockStyle.Fill : pnlLeft.Margin = New Padding(0) : pnlLeft.Name = "pnlLeft"
        picWatermark.Dock = DockStyle.Bottom : picWatermark.SizeMode = PictureBoxSizeMode.CenterImage : picWatermark.Name = "picWatermark"
        pnlLeft.Controls.Add(picWatermark)
        tlpMain.ColumnCount = 2 : tlpMain.RowCount = 4 : tlpMain.Dock = DockStyle.Fill : tlpMain.Name = "tlpMain"
        tlpMain.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120.0F)) : tlpMain.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        tlpMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 32.0F)) : tlpMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0F))
        tlpMain.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F)) : tlpMain.RowStyles.Add(New RowStyle(SizeType.Absolute, 46.0F))
        tlpMain.Controls.Add(pnlLeft, 0, 0) : tlpMain.SetRowSpan(pnlLeft, 4)
        tlpMain.Controls.Add(tlpTop, 1, 0) : tlpMain.Controls.Add(tlpFileName, 1, 1)
        tlpMain.Controls.Add(ListViewPadding, 1, 2) : tlpMain.Controls.Add(BottomPanel, 1, 3)
        '
        'workers
        '
        ListWorker.WorkerSupportsCancellation = True : ThumbsWorker.WorkerSupportsCancellation = True
        UploadWorker.WorkerReportsProgress = True : DownloadWorker.WorkerReportsProgress = True
        '
        'FileBrowserForm
        '
        AutoScaleDimensions = New SizeF(96.0F, 96.0F) : AutoScaleMode = AutoScaleMode.Dpi
        ClientSize = New Size(760, 520) : Font = New Font("Segoe UI", 9.0F)
        FormBorderStyle = FormBorderStyle.None : StartPosition = FormStartPosition.CenterParent : ShowInTaskbar = False
        KeyPreview = True : Name = "FileBrowserForm"
        Controls.Add(tlpMain)
        tlpTop.ResumeLayout(False) : tlpFileName.ResumeLayout(False) : BottomPanel.ResumeLayout(False) : tlpMain.ResumeLayout(False) : ResumeLayout(False)
    End Sub

    Friend tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend WithEvents BottomPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblOk As System.Windows.Forms.Label
    Friend WithEvents lblEsc As System.Windows.Forms.Label
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents picHelp As System.Windows.Forms.PictureBox
    Friend WithEvents picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend tlpFileName As System.Windows.Forms.TableLayoutPanel
    Friend lblFileName As System.Windows.Forms.Label
    Friend txtFileName As System.Windows.Forms.TextBox
    Friend tspMain As CustomToolStrip
    Friend tspDelete As CustomToolStrip
    Friend WithEvents DeleteButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents WebView As System.Windows.Forms.WebBrowser
    Friend WithEvents MainListView As GarroVo.MelroliaListView
    Friend WithEvents ListWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ThumbsWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents DeleteWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents UploadWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents DownloadWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents WaitPanel As System.Windows.Forms.Panel
    Friend WithEvents WaitLabel As System.Windows.Forms.Label
    Friend WithEvents WaitPicture As System.Windows.Forms.PictureBox
    Friend WithEvents ViewButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SortButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SmallImageList As System.Windows.Forms.ImageList
    Friend WithEvents LargeImageList As System.Windows.Forms.ImageList
    Friend WithEvents ListViewPadding As System.Windows.Forms.Panel
End Class
