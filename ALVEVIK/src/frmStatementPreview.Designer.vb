<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatementPreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatementPreview))
        Me.c1ppStatement = New C1.Win.C1Preview.C1PrintPreviewControl()
        CType(Me.c1ppStatement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c1ppStatement.PreviewPane, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c1ppStatement.SuspendLayout()
        Me.SuspendLayout()
        '
        'c1ppStatement
        '
        Me.c1ppStatement.AvailablePreviewActions = CType(1937243914, C1.Win.C1Preview.C1PreviewActionFlags)
        Me.c1ppStatement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c1ppStatement.Location = New System.Drawing.Point(0, 0)
        Me.c1ppStatement.Margin = New System.Windows.Forms.Padding(0)
        Me.c1ppStatement.Name = "c1ppStatement"
        '
        '
        '
        Me.c1ppStatement.PreviewOutlineView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c1ppStatement.PreviewOutlineView.FollowPreviewPage = True
        Me.c1ppStatement.PreviewOutlineView.Location = New System.Drawing.Point(0, 0)
        Me.c1ppStatement.PreviewOutlineView.Name = "OutlineView"
        Me.c1ppStatement.PreviewOutlineView.Size = New System.Drawing.Size(165, 427)
        Me.c1ppStatement.PreviewOutlineView.TabIndex = 0
        '
        'c1ppStatement.PreviewPane
        '
        Me.c1ppStatement.PreviewPane.ExportOptions.Content = New C1.Win.C1Preview.ExporterOptions() {New C1.Win.C1Preview.ExporterOptions("C1dExportProvider", "C1.C1Preview.Export.C1dOptionsForm", False, False, False), New C1.Win.C1Preview.ExporterOptions("PdfExportProvider", "C1.C1Preview.Export.PdfOptionsForm", True, False, False), New C1.Win.C1Preview.ExporterOptions("RtfExportProvider", "C1.C1Preview.Export.RtfOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("DocxExportProvider", "C1.C1Preview.Export.DocxOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("XlsExportProvider", "C1.C1Preview.Export.XlsOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("XlsxExportProvider", "C1.C1Preview.Export.XlsxOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("EmfExportProvider", "C1.C1Preview.Export.EmfOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("TiffExportProvider", "C1.C1Preview.Export.ImagesOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("PngExportProvider", "C1.C1Preview.Export.ImagesOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("JpegExportProvider", "C1.C1Preview.Export.ImagesOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("GifExportProvider", "C1.C1Preview.Export.ImagesOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("BmpExportProvider", "C1.C1Preview.Export.ImagesOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("HtmlExportProvider", "C1.C1Preview.Export.HtmlOptionsForm", False, True, True), New C1.Win.C1Preview.ExporterOptions("C1dxExportProvider", "C1.C1Preview.Export.C1dOptionsForm", False, False, False), New C1.Win.C1Preview.ExporterOptions("ReportHTMLExportProvider", "C1.C1Preview.Export.ReportHtmlOptionsForm", False, False, False), New C1.Win.C1Preview.ExporterOptions("ReportRTFExportProvider", "C1.C1Preview.Export.ReportRtfOptionsForm", False, False, False), New C1.Win.C1Preview.ExporterOptions("ReportTextExportProvider", "C1.C1Preview.Export.ReportTextOptionsForm", False, False, False), New C1.Win.C1Preview.ExporterOptions("ReportMetafileExportProvider", "C1.C1Preview.Export.DefaultExportOptionsForm", False, False, False), New C1.Win.C1Preview.ExporterOptions("ReportExcelExportProvider", "C1.C1Preview.Export.DefaultExportOptionsForm", False, False, False), New C1.Win.C1Preview.ExporterOptions("ReportOpenXmlExportProvider", "C1.C1Preview.Export.DefaultExportOptionsForm", False, False, False)}
        Me.c1ppStatement.PreviewPane.IntegrateExternalTools = True
        Me.c1ppStatement.PreviewPane.PageLayout = C1.Win.C1Preview.PageLayoutEnum.Continuous
        Me.c1ppStatement.PreviewPane.PrintOptions.PageScaling = C1.C1Preview.PageScalingEnum.None
        Me.c1ppStatement.PreviewPane.ShowRulers = C1.Win.C1Preview.ShowRulersFlags.None
        Me.c1ppStatement.PreviewPane.TabIndex = 0
        Me.c1ppStatement.PreviewPane.ZoomMode = C1.Win.C1Preview.ZoomModeEnum.PageWidth
        '
        '
        '
        Me.c1ppStatement.PreviewTextSearchPanel.Dock = System.Windows.Forms.DockStyle.Right
        Me.c1ppStatement.PreviewTextSearchPanel.Location = New System.Drawing.Point(809, 0)
        Me.c1ppStatement.PreviewTextSearchPanel.MinimumSize = New System.Drawing.Size(200, 240)
        Me.c1ppStatement.PreviewTextSearchPanel.Name = "PreviewTextSearchPanel"
        Me.c1ppStatement.PreviewTextSearchPanel.Size = New System.Drawing.Size(200, 655)
        Me.c1ppStatement.PreviewTextSearchPanel.TabIndex = 0
        Me.c1ppStatement.PreviewTextSearchPanel.Visible = False
        '
        '
        '
        Me.c1ppStatement.PreviewThumbnailView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c1ppStatement.PreviewThumbnailView.Location = New System.Drawing.Point(0, 0)
        Me.c1ppStatement.PreviewThumbnailView.Name = "ThumbnailView"
        Me.c1ppStatement.PreviewThumbnailView.Size = New System.Drawing.Size(165, 629)
        Me.c1ppStatement.PreviewThumbnailView.TabIndex = 0
        Me.c1ppStatement.PreviewThumbnailView.UseImageAsThumbnail = False
        Me.c1ppStatement.PreviewThumbnailView.Visible = False
        Me.c1ppStatement.Size = New System.Drawing.Size(1009, 702)
        Me.c1ppStatement.TabIndex = 2
        Me.c1ppStatement.Text = "Print Preview"
        '
        'c1ppStatement.ToolBars
        '
        '
        'c1ppStatement.ToolBars.File
        '
        'c1ppStatement.ToolBars.File.Open
        '
        Me.c1ppStatement.ToolBars.File.Open.BackColor = System.Drawing.SystemColors.Control
        Me.c1ppStatement.ToolBars.File.Open.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.c1ppStatement.ToolBars.File.Open.ForeColor = System.Drawing.SystemColors.ControlText
        Me.c1ppStatement.ToolBars.File.Open.Image = CType(resources.GetObject("c1ppStatement.ToolBars.File.Open.Image"), System.Drawing.Image)
        Me.c1ppStatement.ToolBars.File.Open.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c1ppStatement.ToolBars.File.Open.Name = "btnFileOpen"
        Me.c1ppStatement.ToolBars.File.Open.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.c1ppStatement.ToolBars.File.Open.Size = New System.Drawing.Size(32, 22)
        Me.c1ppStatement.ToolBars.File.Open.Tag = "C1PreviewActionEnum.FileOpen"
        Me.c1ppStatement.ToolBars.File.Open.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        Me.c1ppStatement.ToolBars.File.Open.ToolTipText = "Open File"
        Me.c1ppStatement.ToolBars.File.Open.Visible = False
        '
        'c1ppStatement.ToolBars.File.PageSetup
        '
        Me.c1ppStatement.ToolBars.File.PageSetup.Image = CType(resources.GetObject("c1ppStatement.ToolBars.File.PageSetup.Image"), System.Drawing.Image)
        Me.c1ppStatement.ToolBars.File.PageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c1ppStatement.ToolBars.File.PageSetup.Name = "btnPageSetup"
        Me.c1ppStatement.ToolBars.File.PageSetup.Size = New System.Drawing.Size(23, 22)
        Me.c1ppStatement.ToolBars.File.PageSetup.Tag = "C1PreviewActionEnum.PageSetup"
        Me.c1ppStatement.ToolBars.File.PageSetup.ToolTipText = "Page Setup"
        Me.c1ppStatement.ToolBars.File.PageSetup.Visible = False
        '
        'c1ppStatement.ToolBars.File.Reflow
        '
        Me.c1ppStatement.ToolBars.File.Reflow.Image = CType(resources.GetObject("c1ppStatement.ToolBars.File.Reflow.Image"), System.Drawing.Image)
        Me.c1ppStatement.ToolBars.File.Reflow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c1ppStatement.ToolBars.File.Reflow.Name = "btnReflow"
        Me.c1ppStatement.ToolBars.File.Reflow.Size = New System.Drawing.Size(23, 22)
        Me.c1ppStatement.ToolBars.File.Reflow.Tag = "C1PreviewActionEnum.Reflow"
        Me.c1ppStatement.ToolBars.File.Reflow.ToolTipText = "Reflow"
        Me.c1ppStatement.ToolBars.File.Reflow.Visible = False
        '
        'c1ppStatement.ToolBars.Text
        '
        '
        'c1ppStatement.ToolBars.Text.Find
        '
        Me.c1ppStatement.ToolBars.Text.Find.Image = CType(resources.GetObject("c1ppStatement.ToolBars.Text.Find.Image"), System.Drawing.Image)
        Me.c1ppStatement.ToolBars.Text.Find.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c1ppStatement.ToolBars.Text.Find.Name = "btnFind"
        Me.c1ppStatement.ToolBars.Text.Find.Size = New System.Drawing.Size(23, 22)
        Me.c1ppStatement.ToolBars.Text.Find.Tag = "C1PreviewActionEnum.Find"
        Me.c1ppStatement.ToolBars.Text.Find.ToolTipText = "Find Text"
        '
        'frmStatementPreview3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1009, 702)
        Me.Controls.Add(Me.c1ppStatement)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmStatementPreview3"
        Me.Tag = ""
        Me.Text = "Statement Preview"
        CType(Me.c1ppStatement.PreviewPane, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c1ppStatement, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c1ppStatement.ResumeLayout(False)
        Me.c1ppStatement.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c1ppStatement As C1.Win.C1Preview.C1PrintPreviewControl
End Class
