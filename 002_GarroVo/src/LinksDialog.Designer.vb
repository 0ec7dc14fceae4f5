<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LinksDialog
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        MainLayout = New TableLayoutPanel
        LeftPanel = New Panel
        WatermarkPicture = New PictureBox
        TopLayout = New TableLayoutPanel
        TitleLabel = New Label
        TitleClosePicture = New PictureBox
        HelpPicture = New PictureBox
        PreviewPanel = New AutoScrollPanel
        LinkGrid = New FocusScrollTableLayoutPanel
        SyncLabel = New Label
        BottomLayout = New TableLayoutPanel
        OkLabel = New Label
        EscLabel = New Label
        MainTooltip = New ToolTip(components)
        SuspendLayout()
        ' MainLayout: the left band, the title row, the links and the OK/Esc row
        MainLayout.ColumnCount = 2
        MainLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120.0F))
        MainLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        MainLayout.RowCount = 4
        MainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 32.0F))
        MainLayout.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        MainLayout.RowStyles.Add(New RowStyle(SizeType.AutoSize))
        MainLayout.RowStyles.Add(New RowStyle(SizeType.Absolute, 46.0F))
        MainLayout.Dock = DockStyle.Fill
        MainLayout.Name = "MainLayout"
        MainLayout.Controls.Add(LeftPanel, 0, 0)
        MainLayout.SetRowSpan(LeftPanel, 4)
        MainLayout.Controls.Add(TopLayout, 1, 0)
        MainLayout.Controls.Add(PreviewPanel, 1, 1)
        MainLayout.Controls.Add(SyncLabel, 1, 2)
        MainLayout.Controls.Add(BottomLayout, 1, 3)
        LeftPanel.Dock = DockStyle.Fill
        LeftPanel.Margin = New Padding(0)
        LeftPanel.Name = "LeftPanel"
        LeftPanel.Controls.Add(WatermarkPicture)
        WatermarkPicture.Dock = DockStyle.Bottom
        WatermarkPicture.Name = "WatermarkPicture"
        WatermarkPicture.Size = New Size(120, 79)
        WatermarkPicture.SizeMode = PictureBoxSizeMode.CenterImage
        ' TopLayout: title, help and close
        TopLayout.ColumnCount = 3
        TopLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        TopLayout.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        TopLayout.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        TopLayout.RowCount = 1
        TopLayout.Dock = DockStyle.Fill
        TopLayout.Margin = New Padding(0)
        TopLayout.Name = "TopLayout"
        TopLayout.Controls.Add(TitleLabel, 0, 0)
        TopLayout.Controls.Add(HelpPicture, 1, 0)
        TopLayout.Controls.Add(TitleClosePicture, 2, 0)
        TitleLabel.Dock = DockStyle.Fill
        TitleLabel.Name = "TitleLabel"
        TitleLabel.TextAlign = ContentAlignment.MiddleLeft
        HelpPicture.Name = "HelpPicture"
        HelpPicture.Size = New Size(24, 24)
        TitleClosePicture.Name = "TitleClosePicture"
        TitleClosePicture.Size = New Size(24, 24)
        ' PreviewPanel holds the grid of links
        PreviewPanel.AutoScroll = True
        PreviewPanel.Dock = DockStyle.Fill
        PreviewPanel.Name = "PreviewPanel"
        PreviewPanel.Padding = New Padding(10)
        PreviewPanel.Controls.Add(LinkGrid)
        LinkGrid.AutoSize = True
        LinkGrid.ColumnCount = 4
        LinkGrid.Dock = DockStyle.Top
        LinkGrid.Name = "LinkGrid"
        SyncLabel.AutoSize = True
        SyncLabel.Name = "SyncLabel"
        ' BottomLayout: OK and Esc
        BottomLayout.ColumnCount = 3
        BottomLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        BottomLayout.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        BottomLayout.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        BottomLayout.RowCount = 1
        BottomLayout.Dock = DockStyle.Fill
        BottomLayout.Name = "BottomLayout"
        BottomLayout.Controls.Add(OkLabel, 1, 0)
        BottomLayout.Controls.Add(EscLabel, 2, 0)
        OkLabel.AutoSize = True
        OkLabel.Name = "OkLabel"
        EscLabel.AutoSize = True
        EscLabel.Name = "EscLabel"
        ' LinksDialog
        ClientSize = New Size(853, 560)
        Controls.Add(MainLayout)
        FormBorderStyle = FormBorderStyle.None
        Name = "LinksDialog"
        StartPosition = FormStartPosition.CenterParent
        ResumeLayout(False)
    End Sub


    Friend WithEvents MainLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LeftPanel As System.Windows.Forms.Panel
    Friend WithEvents WatermarkPicture As System.Windows.Forms.PictureBox
    Friend WithEvents BottomLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkLabel As System.Windows.Forms.Label
    Friend WithEvents EscLabel As System.Windows.Forms.Label
    Friend WithEvents TopLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents HelpPicture As System.Windows.Forms.PictureBox
    Friend WithEvents TitleClosePicture As System.Windows.Forms.PictureBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents PreviewPanel As AutoScrollPanel
    Friend WithEvents SyncLabel As System.Windows.Forms.Label
    Friend WithEvents LinkGrid As FocusScrollTableLayoutPanel
    Friend WithEvents MainTooltip As System.Windows.Forms.ToolTip
End Class
