<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFMASearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFMASearch))
        Me.stsInfo = New System.Windows.Forms.StatusStrip()
        Me.stsLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.UcTJContlsFormHeader = New ALVEVIK.ucTJContlsFormHeader()
        Me.ucFMASearch = New ALVEVIK.ucFMASearch()
        Me.stsInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'stsInfo
        '
        Me.stsInfo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsLabel})
        Me.stsInfo.Location = New System.Drawing.Point(0, 225)
        Me.stsInfo.Name = "stsInfo"
        Me.stsInfo.Size = New System.Drawing.Size(650, 22)
        Me.stsInfo.TabIndex = 2
        '
        'stsLabel
        '
        Me.stsLabel.Name = "stsLabel"
        Me.stsLabel.Size = New System.Drawing.Size(0, 17)
        '
        'UcTJContlsFormHeader
        '
        Me.UcTJContlsFormHeader.BackColor = System.Drawing.SystemColors.Window
        Me.UcTJContlsFormHeader.CaptionLeft = "HeaderLeft"
        Me.UcTJContlsFormHeader.CaptionRight = "HeaderRight"
        Me.UcTJContlsFormHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.UcTJContlsFormHeader.IncludesSpacer = True
        Me.UcTJContlsFormHeader.Location = New System.Drawing.Point(0, 0)
        Me.UcTJContlsFormHeader.Name = "UcTJContlsFormHeader"
        Me.UcTJContlsFormHeader.Size = New System.Drawing.Size(650, 57)
        Me.UcTJContlsFormHeader.TabIndex = 1
        Me.UcTJContlsFormHeader.TabStop = False
        '
        'ucFMASearch
        '
        Me.ucFMASearch.Location = New System.Drawing.Point(0, 47)
        Me.ucFMASearch.Name = "ucFMASearch"
        Me.ucFMASearch.Size = New System.Drawing.Size(648, 113)
        Me.ucFMASearch.TabIndex = 0
        '
        'frmFMASearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 247)
        Me.Controls.Add(Me.UcTJContlsFormHeader)
        Me.Controls.Add(Me.stsInfo)
        Me.Controls.Add(Me.ucFMASearch)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFMASearch"
        Me.Text = "FMA Search"
        Me.stsInfo.ResumeLayout(False)
        Me.stsInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents stsInfo As System.Windows.Forms.StatusStrip
    Friend WithEvents stsLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents UcTJContlsFormHeader As ALVEVIK.ucTJContlsFormHeader
    Friend WithEvents ucFMASearch As ALVEVIK.ucFMASearch
End Class
