<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTJContlsFormHeader
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblHeaderLeft = New System.Windows.Forms.Label()
        Me.lblHeaderRight = New System.Windows.Forms.Label()
        Me.tjlnSpacer = New ALVEVIK.ucTJContlsLine()
        Me.tjlnSep_00 = New ALVEVIK.ucTJContlsLine()
        Me.tjlnSep_01 = New ALVEVIK.ucTJContlsLine()
        Me.SuspendLayout()
        '
        'lblHeaderLeft
        '
        Me.lblHeaderLeft.AutoSize = True
        Me.lblHeaderLeft.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeaderLeft.Location = New System.Drawing.Point(8, 16)
        Me.lblHeaderLeft.Name = "lblHeaderLeft"
        Me.lblHeaderLeft.Size = New System.Drawing.Size(90, 16)
        Me.lblHeaderLeft.TabIndex = 1
        Me.lblHeaderLeft.Text = "Header Left"
        '
        'lblHeaderRight
        '
        Me.lblHeaderRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHeaderRight.AutoSize = True
        Me.lblHeaderRight.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeaderRight.Location = New System.Drawing.Point(220, 16)
        Me.lblHeaderRight.Name = "lblHeaderRight"
        Me.lblHeaderRight.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblHeaderRight.Size = New System.Drawing.Size(100, 16)
        Me.lblHeaderRight.TabIndex = 2
        Me.lblHeaderRight.Text = "Header Right"
        Me.lblHeaderRight.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tjlnSpacer
        '
        Me.tjlnSpacer.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tjlnSpacer.ColourDarkLine = System.Drawing.SystemColors.ButtonFace
        Me.tjlnSpacer.ColourLightLine = System.Drawing.SystemColors.ButtonFace
        Me.tjlnSpacer.LineStyle = ALVEVIK.ucTJContlsLine.TJLineStylesEnum.LS_Horizontal
        Me.tjlnSpacer.Location = New System.Drawing.Point(0, 48)
        Me.tjlnSpacer.Name = "tjlnSpacer"
        Me.tjlnSpacer.Size = New System.Drawing.Size(320, 8)
        Me.tjlnSpacer.TabIndex = 4
        '
        'tjlnSep_00
        '
        Me.tjlnSep_00.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tjlnSep_00.ColourDarkLine = System.Drawing.SystemColors.ButtonShadow
        Me.tjlnSep_00.ColourLightLine = System.Drawing.SystemColors.ButtonHighlight
        Me.tjlnSep_00.LineStyle = ALVEVIK.ucTJContlsLine.TJLineStylesEnum.LS_Horizontal
        Me.tjlnSep_00.Location = New System.Drawing.Point(0, 44)
        Me.tjlnSep_00.Name = "tjlnSep_00"
        Me.tjlnSep_00.Size = New System.Drawing.Size(320, 2)
        Me.tjlnSep_00.TabIndex = 3
        '
        'tjlnSep_01
        '
        Me.tjlnSep_01.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tjlnSep_01.ColourDarkLine = System.Drawing.SystemColors.ButtonShadow
        Me.tjlnSep_01.ColourLightLine = System.Drawing.SystemColors.ButtonHighlight
        Me.tjlnSep_01.LineStyle = ALVEVIK.ucTJContlsLine.TJLineStylesEnum.LS_Horizontal
        Me.tjlnSep_01.Location = New System.Drawing.Point(0, 0)
        Me.tjlnSep_01.Name = "tjlnSep_01"
        Me.tjlnSep_01.Size = New System.Drawing.Size(320, 2)
        Me.tjlnSep_01.TabIndex = 0
        '
        'ucTJContlsFormHeader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.tjlnSpacer)
        Me.Controls.Add(Me.tjlnSep_00)
        Me.Controls.Add(Me.lblHeaderRight)
        Me.Controls.Add(Me.lblHeaderLeft)
        Me.Controls.Add(Me.tjlnSep_01)
        Me.DoubleBuffered = True
        Me.Name = "ucTJContlsFormHeader"
        Me.Size = New System.Drawing.Size(323, 59)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tjlnSep_01 As ALVEVIK.ucTJContlsLine
    Friend WithEvents lblHeaderLeft As System.Windows.Forms.Label
    Friend WithEvents lblHeaderRight As System.Windows.Forms.Label
    Friend WithEvents tjlnSep_00 As ALVEVIK.ucTJContlsLine
    Friend WithEvents tjlnSpacer As ALVEVIK.ucTJContlsLine

End Class
