<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtraVouchers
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExtraVouchers))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pnlExtraVouchers = New System.Windows.Forms.Panel()
        Me.lblDot = New System.Windows.Forms.Label()
        Me.txtExtraVG = New System.Windows.Forms.TextBox()
        Me.txtExtraVNo = New System.Windows.Forms.TextBox()
        Me.txtToVG = New System.Windows.Forms.TextBox()
        Me.lblToVG = New System.Windows.Forms.Label()
        Me.txtFromVG = New System.Windows.Forms.TextBox()
        Me.fgVoucherGroups = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblExtraVouchers = New System.Windows.Forms.Label()
        Me.fgExtraVouchers = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.lblExtraVoucherGroups = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.ln3 = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.bsVoucherGroups = New System.Windows.Forms.BindingSource(Me.components)
        Me.pnlExtraVouchers.SuspendLayout()
        CType(Me.fgVoucherGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.fgExtraVouchers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsVoucherGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(385, 409)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(304, 409)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'pnlExtraVouchers
        '
        Me.pnlExtraVouchers.Controls.Add(Me.lblDot)
        Me.pnlExtraVouchers.Controls.Add(Me.txtExtraVG)
        Me.pnlExtraVouchers.Controls.Add(Me.txtExtraVNo)
        Me.pnlExtraVouchers.Controls.Add(Me.txtToVG)
        Me.pnlExtraVouchers.Controls.Add(Me.lblToVG)
        Me.pnlExtraVouchers.Controls.Add(Me.txtFromVG)
        Me.pnlExtraVouchers.Controls.Add(Me.fgVoucherGroups)
        Me.pnlExtraVouchers.Controls.Add(Me.lblExtraVouchers)
        Me.pnlExtraVouchers.Controls.Add(Me.fgExtraVouchers)
        Me.pnlExtraVouchers.Controls.Add(Me.lblExtraVoucherGroups)
        Me.pnlExtraVouchers.Controls.Add(Me.ShapeContainer1)
        Me.pnlExtraVouchers.Location = New System.Drawing.Point(11, 11)
        Me.pnlExtraVouchers.Name = "pnlExtraVouchers"
        Me.pnlExtraVouchers.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlExtraVouchers.Size = New System.Drawing.Size(449, 392)
        Me.pnlExtraVouchers.TabIndex = 2
        '
        'lblDot
        '
        Me.lblDot.AutoSize = True
        Me.lblDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDot.Location = New System.Drawing.Point(132, 210)
        Me.lblDot.Name = "lblDot"
        Me.lblDot.Size = New System.Drawing.Size(13, 20)
        Me.lblDot.TabIndex = 42
        Me.lblDot.Text = "."
        '
        'txtExtraVG
        '
        Me.txtExtraVG.Location = New System.Drawing.Point(99, 210)
        Me.txtExtraVG.MaxLength = 2
        Me.txtExtraVG.Name = "txtExtraVG"
        Me.txtExtraVG.Size = New System.Drawing.Size(31, 20)
        Me.txtExtraVG.TabIndex = 5
        '
        'txtExtraVNo
        '
        Me.txtExtraVNo.Location = New System.Drawing.Point(146, 210)
        Me.txtExtraVNo.MaxLength = 6
        Me.txtExtraVNo.Name = "txtExtraVNo"
        Me.txtExtraVNo.Size = New System.Drawing.Size(57, 20)
        Me.txtExtraVNo.TabIndex = 6
        '
        'txtToVG
        '
        Me.txtToVG.Location = New System.Drawing.Point(191, 9)
        Me.txtToVG.MaxLength = 2
        Me.txtToVG.Name = "txtToVG"
        Me.txtToVG.Size = New System.Drawing.Size(31, 20)
        Me.txtToVG.TabIndex = 1
        '
        'lblToVG
        '
        Me.lblToVG.AutoSize = True
        Me.lblToVG.Location = New System.Drawing.Point(165, 12)
        Me.lblToVG.Name = "lblToVG"
        Me.lblToVG.Size = New System.Drawing.Size(16, 13)
        Me.lblToVG.TabIndex = 39
        Me.lblToVG.Text = "to"
        '
        'txtFromVG
        '
        Me.txtFromVG.Location = New System.Drawing.Point(128, 9)
        Me.txtFromVG.MaxLength = 2
        Me.txtFromVG.Name = "txtFromVG"
        Me.txtFromVG.Size = New System.Drawing.Size(31, 20)
        Me.txtFromVG.TabIndex = 0
        '
        'fgVoucherGroups
        '
        Me.fgVoucherGroups.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgVoucherGroups.ColumnInfo = resources.GetString("fgVoucherGroups.ColumnInfo")
        Me.fgVoucherGroups.ExtendLastCol = True
        Me.fgVoucherGroups.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgVoucherGroups.Location = New System.Drawing.Point(14, 36)
        Me.fgVoucherGroups.Name = "fgVoucherGroups"
        Me.fgVoucherGroups.Rows.Count = 1
        Me.fgVoucherGroups.Rows.DefaultSize = 17
        Me.fgVoucherGroups.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.RowRange
        Me.fgVoucherGroups.Size = New System.Drawing.Size(424, 146)
        Me.fgVoucherGroups.StyleInfo = resources.GetString("fgVoucherGroups.StyleInfo")
        Me.fgVoucherGroups.TabIndex = 4
        '
        'lblExtraVouchers
        '
        Me.lblExtraVouchers.AutoSize = True
        Me.lblExtraVouchers.Location = New System.Drawing.Point(11, 213)
        Me.lblExtraVouchers.Name = "lblExtraVouchers"
        Me.lblExtraVouchers.Size = New System.Drawing.Size(82, 13)
        Me.lblExtraVouchers.TabIndex = 29
        Me.lblExtraVouchers.Text = "Extra Vouchers:"
        '
        'fgExtraVouchers
        '
        Me.fgExtraVouchers.AllowDelete = True
        Me.fgExtraVouchers.AllowEditing = False
        Me.fgExtraVouchers.ColumnInfo = "1,0,0,0,0,85,Columns:0{Width:101;Name:""Number"";Caption:""Voucher Number"";Style" &
    ":""Format:""""##.######"""";TextAlign:LeftCenter;"";}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.fgExtraVouchers.HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
        Me.fgExtraVouchers.Location = New System.Drawing.Point(14, 236)
        Me.fgExtraVouchers.Name = "fgExtraVouchers"
        Me.fgExtraVouchers.Rows.Count = 1
        Me.fgExtraVouchers.Rows.DefaultSize = 17
        Me.fgExtraVouchers.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgExtraVouchers.Size = New System.Drawing.Size(424, 145)
        Me.fgExtraVouchers.StyleInfo = resources.GetString("fgExtraVouchers.StyleInfo")
        Me.fgExtraVouchers.TabIndex = 7
        '
        'lblExtraVoucherGroups
        '
        Me.lblExtraVoucherGroups.AutoSize = True
        Me.lblExtraVoucherGroups.Location = New System.Drawing.Point(11, 12)
        Me.lblExtraVoucherGroups.Name = "lblExtraVoucherGroups"
        Me.lblExtraVoucherGroups.Size = New System.Drawing.Size(114, 13)
        Me.lblExtraVoucherGroups.TabIndex = 26
        Me.lblExtraVoucherGroups.Text = "Extra Voucher Groups:"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(8, 8)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.ln3})
        Me.ShapeContainer1.Size = New System.Drawing.Size(433, 376)
        Me.ShapeContainer1.TabIndex = 40
        Me.ShapeContainer1.TabStop = False
        '
        'ln3
        '
        Me.ln3.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.ln3.Enabled = False
        Me.ln3.Name = "ln3"
        Me.ln3.X1 = -1
        Me.ln3.X2 = 432
        Me.ln3.Y1 = 187
        Me.ln3.Y2 = 187
        '
        'frmExtraVouchers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(471, 443)
        Me.Controls.Add(Me.pnlExtraVouchers)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExtraVouchers"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "ExtraVouchers"
        Me.Text = "Extra Vouchers"
        Me.pnlExtraVouchers.ResumeLayout(False)
        Me.pnlExtraVouchers.PerformLayout()
        CType(Me.fgVoucherGroups, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.fgExtraVouchers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsVoucherGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pnlExtraVouchers As System.Windows.Forms.Panel
    Friend WithEvents lblExtraVouchers As System.Windows.Forms.Label
    Friend WithEvents fgExtraVouchers As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblExtraVoucherGroups As System.Windows.Forms.Label
    Friend WithEvents fgVoucherGroups As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents bsVoucherGroups As System.Windows.Forms.BindingSource
    Friend WithEvents txtToVG As System.Windows.Forms.TextBox
    Friend WithEvents lblToVG As System.Windows.Forms.Label
    Friend WithEvents txtFromVG As System.Windows.Forms.TextBox
    Friend WithEvents txtExtraVNo As System.Windows.Forms.TextBox
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents ln3 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lblDot As System.Windows.Forms.Label
    Friend WithEvents txtExtraVG As System.Windows.Forms.TextBox
End Class
