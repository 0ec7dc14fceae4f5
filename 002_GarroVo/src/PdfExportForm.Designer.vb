<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PdfExportForm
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
        MainLayoutPanel = New TableLayoutPanel : pnlLeft = New Panel : picWatermark = New PictureBox
        tlpTop = New TableLayoutPanel : lblTitle = New Label : picHelp = New PictureBox : picTitleClose = New PictureBox
        lblGroupStandard = New Label : lblPageSize = New Label : cboPageSize = New ComboBox : lblOrientation = New Label : cboOrientation = New ComboBox
        GroupOptionsLabel = New Label : chkFontEmbedding = New CheckBox : chkOpenFile = New CheckBox : CheckLinksLabel = New PlainColorLabel
        lblGroupSecurity = New Label : PassProtectCheck = New CheckBox : lblPassword = New Label : txtPassword = New TextBox : lblPassConfirm = New Label : txtPassConfirm = New TextBox
        chkAllowCopy = New CheckBox : chkAllowEdit = New CheckBox : chkAllowPrinting = New CheckBox
        ProgressLabel = New Label : tlpBottom = New TableLayoutPanel : lblOk = New Label : lblEsc = New Label
        sfdSave = New SaveFileDialog : MainToolTip = New ToolTip(components)
        SuspendLayout()
        ' MainLayoutPanel: the left band, then a label and its control a row
        MainLayoutPanel.Dock = DockStyle.Fill
        MainLayoutPanel.ColumnCount = 3
        MainLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120.0F))
        MainLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        MainLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        Dim aRows As Control()() = {
            New Control() {tlpTop}, New Control() {lblGroupStandard}, New Control() {lblPageSize, cboPageSize}, New Control() {lblOrientation, cboOrientation},
            New Control() {GroupOptionsLabel}, New Control() {chkFontEmbedding}, New Control() {chkOpenFile}, New Control() {CheckLinksLabel},
            New Control() {lblGroupSecurity}, New Control() {PassProtectCheck}, New Control() {lblPassword, txtPassword}, New Control() {lblPassConfirm, txtPassConfirm},
            New Control() {chkAllowCopy}, New Control() {chkAllowEdit}, New Control() {chkAllowPrinting}, New Control() {ProgressLabel}, New Control() {tlpBottom}}
        MainLayoutPanel.RowCount = aRows.Length + 1
        For i As Integer = 0 To aRows.Length - 1
            MainLayoutPanel.RowStyles.Add(New RowStyle(SizeType.AutoSize))
            MainLayoutPanel.Controls.Add(aRows(i)(0), 1, i)
            If aRows(i).Length = 2 Then MainLayoutPanel.Controls.Add(aRows(i)(1), 2, i) Else MainLayoutPanel.SetColumnSpan(aRows(i)(0), 2)
            If TypeOf aRows(i)(0) Is Label OrElse TypeOf aRows(i)(0) Is CheckBox Then aRows(i)(0).AutoSize = True
        Next
        MainLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))
        MainLayoutPanel.Controls.Add(pnlLeft, 0, 0)
        MainLayoutPanel.SetRowSpan(pnlLeft, aRows.Length + 1)
        pnlLeft.Dock = DockStyle.Fill
        pnlLeft.Margin = New Padding(0)
        pnlLeft.Controls.Add(picWatermark)
        picWatermark.Dock = DockStyle.Bottom
        picWatermark.Size = New Size(120, 79)
        ' tlpTop: title, help and close
        tlpTop.Dock = DockStyle.Fill
        tlpTop.AutoSize = True
        tlpTop.ColumnCount = 3
        tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpTop.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpTop.Controls.Add(lblTitle, 0, 0)
        tlpTop.Controls.Add(picHelp, 1, 0)
        tlpTop.Controls.Add(picTitleClose, 2, 0)
        lblTitle.AutoSize = True
        lblTitle.Text = "Report (PDF)"
        picHelp.Size = New Size(24, 24)
        picTitleClose.Size = New Size(24, 24)
        lblGroupStandard.Text = "Page"
        lblPageSize.Text = "Size"
        cboPageSize.DropDownStyle = ComboBoxStyle.DropDownList
        cboPageSize.Items.AddRange(New Object() {"A4", "A3", "A5", "Letter", "Legal"})
        lblOrientation.Text = "Orientation"
        cboOrientation.DropDownStyle = ComboBoxStyle.DropDownList
        cboOrientation.Items.AddRange(New Object() {"Portrait", "Landscape"})
        GroupOptionsLabel.Text = "Options"
        chkFontEmbedding.Text = "Embed the fonts"
        chkOpenFile.Text = "Open the PDF"
        CheckLinksLabel.Text = "Check the links"
        CheckLinksLabel.AutoSize = True
        lblGroupSecurity.Text = "Security"
        PassProtectCheck.Text = "Protect with a password"
        lblPassword.Text = "Password"
        txtPassword.UseSystemPasswordChar = True
        lblPassConfirm.Text = "Confirm"
        txtPassConfirm.UseSystemPasswordChar = True
        chkAllowCopy.Text = "Allow copying"
        chkAllowEdit.Text = "Allow editing"
        chkAllowPrinting.Text = "Allow printing"
        sfdSave.Filter = "PDF (*.pdf)|*.pdf"
        ' tlpBottom: OK and Esc
        tlpBottom.Dock = DockStyle.Fill
        tlpBottom.AutoSize = True
        tlpBottom.ColumnCount = 3
        tlpBottom.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
        tlpBottom.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpBottom.ColumnStyles.Add(New ColumnStyle(SizeType.AutoSize))
        tlpBottom.Controls.Add(lblOk, 1, 0)
        tlpBottom.Controls.Add(lblEsc, 2, 0)
        lblOk.AutoSize = True
        lblOk.Cursor = Cursors.Hand
        lblOk.Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)
        lblOk.Text = "Save PDF"
        lblEsc.AutoSize = True
        lblEsc.Cursor = Cursors.Hand
        lblEsc.Text = "Cancel"
        ' PdfExportForm
        ClientSize = New Size(560, 560)
        Controls.Add(MainLayoutPanel)
        FormBorderStyle = FormBorderStyle.None
        KeyPreview = True
        Name = "PdfExportForm"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ResumeLayout(False)
    End Sub

    Friend WithEvents MainLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend tlpBottom As System.Windows.Forms.TableLayoutPanel
    Friend lblOk As System.Windows.Forms.Label
    Friend lblEsc As System.Windows.Forms.Label
    Friend tlpTop As System.Windows.Forms.TableLayoutPanel
    Friend picHelp As System.Windows.Forms.PictureBox
    Friend picTitleClose As System.Windows.Forms.PictureBox
    Friend lblTitle As System.Windows.Forms.Label
    Friend pnlLeft As System.Windows.Forms.Panel
    Friend picWatermark As System.Windows.Forms.PictureBox
    Friend sfdSave As System.Windows.Forms.SaveFileDialog
    Friend lblGroupStandard As System.Windows.Forms.Label
    Friend lblGroupSecurity As System.Windows.Forms.Label
    Friend lblPageSize As System.Windows.Forms.Label
    Friend cboPageSize As System.Windows.Forms.ComboBox
    Friend lblPassConfirm As System.Windows.Forms.Label
    Friend chkFontEmbedding As System.Windows.Forms.CheckBox
    Friend chkAllowCopy As System.Windows.Forms.CheckBox
    Friend chkAllowEdit As System.Windows.Forms.CheckBox
    Friend chkAllowPrinting As System.Windows.Forms.CheckBox
    Friend txtPassConfirm As System.Windows.Forms.TextBox
    Friend WithEvents PassProtectCheck As System.Windows.Forms.CheckBox
    Friend lblPassword As System.Windows.Forms.Label
    Friend txtPassword As System.Windows.Forms.TextBox
    Friend cboOrientation As System.Windows.Forms.ComboBox
    Friend lblOrientation As System.Windows.Forms.Label
    Friend chkOpenFile As System.Windows.Forms.CheckBox
    Friend WithEvents ProgressLabel As System.Windows.Forms.Label
    Friend WithEvents GroupOptionsLabel As System.Windows.Forms.Label
    Friend WithEvents CheckLinksLabel As PlainColorLabel
    Friend WithEvents MainToolTip As System.Windows.Forms.ToolTip
End Class
