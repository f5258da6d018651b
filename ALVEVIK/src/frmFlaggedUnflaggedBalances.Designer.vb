<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFlaggedUnflaggedBalances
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFlaggedUnflaggedBalances))
        Me.txtAccountTo = New System.Windows.Forms.TextBox()
        Me.btnSearchAccountTo = New System.Windows.Forms.Button()
        Me.txtAccountFrom = New System.Windows.Forms.TextBox()
        Me.btnSearchAccountFrom = New System.Windows.Forms.Button()
        Me.lblAccount = New System.Windows.Forms.Label()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.lblBookDate = New System.Windows.Forms.Label()
        Me.c1deBookDateTo = New C1.Win.C1Input.C1DateEdit()
        Me.c1deBookDateFrom = New C1.Win.C1Input.C1DateEdit()
        Me.lblTo2 = New System.Windows.Forms.Label()
        Me.txtToVG = New System.Windows.Forms.TextBox()
        Me.lblToVG = New System.Windows.Forms.Label()
        Me.txtFromVG = New System.Windows.Forms.TextBox()
        Me.lblVoucherGroups = New System.Windows.Forms.Label()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        CType(Me.c1deBookDateTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c1deBookDateFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtAccountTo
        '
        Me.txtAccountTo.Location = New System.Drawing.Point(230, 16)
        Me.txtAccountTo.MaxLength = 7
        Me.txtAccountTo.Name = "txtAccountTo"
        Me.txtAccountTo.Size = New System.Drawing.Size(52, 20)
        Me.txtAccountTo.TabIndex = 41
        Me.txtAccountTo.WordWrap = False
        '
        'btnSearchAccountTo
        '
        Me.btnSearchAccountTo.Image = CType(resources.GetObject("btnSearchAccountTo.Image"), System.Drawing.Image)
        Me.btnSearchAccountTo.Location = New System.Drawing.Point(289, 15)
        Me.btnSearchAccountTo.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSearchAccountTo.Name = "btnSearchAccountTo"
        Me.btnSearchAccountTo.Size = New System.Drawing.Size(20, 22)
        Me.btnSearchAccountTo.TabIndex = 44
        Me.btnSearchAccountTo.TabStop = False
        Me.btnSearchAccountTo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSearchAccountTo.UseVisualStyleBackColor = True
        '
        'txtAccountFrom
        '
        Me.txtAccountFrom.Location = New System.Drawing.Point(105, 16)
        Me.txtAccountFrom.MaxLength = 7
        Me.txtAccountFrom.Name = "txtAccountFrom"
        Me.txtAccountFrom.Size = New System.Drawing.Size(52, 20)
        Me.txtAccountFrom.TabIndex = 40
        Me.txtAccountFrom.WordWrap = False
        '
        'btnSearchAccountFrom
        '
        Me.btnSearchAccountFrom.Image = CType(resources.GetObject("btnSearchAccountFrom.Image"), System.Drawing.Image)
        Me.btnSearchAccountFrom.Location = New System.Drawing.Point(165, 15)
        Me.btnSearchAccountFrom.Margin = New System.Windows.Forms.Padding(0)
        Me.btnSearchAccountFrom.Name = "btnSearchAccountFrom"
        Me.btnSearchAccountFrom.Size = New System.Drawing.Size(20, 22)
        Me.btnSearchAccountFrom.TabIndex = 43
        Me.btnSearchAccountFrom.TabStop = False
        Me.btnSearchAccountFrom.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSearchAccountFrom.UseVisualStyleBackColor = True
        '
        'lblAccount
        '
        Me.lblAccount.AutoSize = True
        Me.lblAccount.Location = New System.Drawing.Point(12, 19)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.Size = New System.Drawing.Size(50, 13)
        Me.lblAccount.TabIndex = 39
        Me.lblAccount.Text = "Account:"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(208, 19)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(16, 13)
        Me.lblTo.TabIndex = 42
        Me.lblTo.Text = "to"
        '
        'lblBookDate
        '
        Me.lblBookDate.AutoSize = True
        Me.lblBookDate.Location = New System.Drawing.Point(12, 54)
        Me.lblBookDate.Name = "lblBookDate"
        Me.lblBookDate.Size = New System.Drawing.Size(61, 13)
        Me.lblBookDate.TabIndex = 48
        Me.lblBookDate.Text = "Book Date:"
        '
        'c1deBookDateTo
        '
        Me.c1deBookDateTo.Calendar.DayNameLength = 1
        Me.c1deBookDateTo.CustomFormat = "dd/MM/yy"
        Me.c1deBookDateTo.DisplayFormat.CustomFormat = "dd/MM/yy"
        Me.c1deBookDateTo.DisplayFormat.Inherit = CType(218, C1.Win.C1Input.FormatInfoInheritFlags)
        Me.c1deBookDateTo.EmptyAsNull = True
        Me.c1deBookDateTo.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
        Me.c1deBookDateTo.Location = New System.Drawing.Point(230, 51)
        Me.c1deBookDateTo.Name = "c1deBookDateTo"
        Me.c1deBookDateTo.Size = New System.Drawing.Size(79, 20)
        Me.c1deBookDateTo.TabIndex = 47
        Me.c1deBookDateTo.Tag = Nothing
        Me.c1deBookDateTo.VisibleButtons = CType(2, C1.Win.C1Input.DropDownControlButtonFlags)
        '
        'c1deBookDateFrom
        '
        Me.c1deBookDateFrom.Calendar.DayNameLength = 1
        Me.c1deBookDateFrom.CustomFormat = "dd/MM/yy"
        Me.c1deBookDateFrom.DisplayFormat.CustomFormat = "dd/MM/yy"
        Me.c1deBookDateFrom.DisplayFormat.Inherit = CType(218, C1.Win.C1Input.FormatInfoInheritFlags)
        Me.c1deBookDateFrom.EmptyAsNull = True
        Me.c1deBookDateFrom.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
        Me.c1deBookDateFrom.Location = New System.Drawing.Point(105, 51)
        Me.c1deBookDateFrom.Name = "c1deBookDateFrom"
        Me.c1deBookDateFrom.Size = New System.Drawing.Size(80, 20)
        Me.c1deBookDateFrom.TabIndex = 45
        Me.c1deBookDateFrom.Tag = Nothing
        Me.c1deBookDateFrom.VisibleButtons = CType(2, C1.Win.C1Input.DropDownControlButtonFlags)
        '
        'lblTo2
        '
        Me.lblTo2.AutoSize = True
        Me.lblTo2.Location = New System.Drawing.Point(208, 54)
        Me.lblTo2.Name = "lblTo2"
        Me.lblTo2.Size = New System.Drawing.Size(16, 13)
        Me.lblTo2.TabIndex = 46
        Me.lblTo2.Text = "to"
        '
        'txtToVG
        '
        Me.txtToVG.Location = New System.Drawing.Point(230, 88)
        Me.txtToVG.MaxLength = 2
        Me.txtToVG.Name = "txtToVG"
        Me.txtToVG.Size = New System.Drawing.Size(29, 20)
        Me.txtToVG.TabIndex = 50
        '
        'lblToVG
        '
        Me.lblToVG.AutoSize = True
        Me.lblToVG.Location = New System.Drawing.Point(208, 91)
        Me.lblToVG.Name = "lblToVG"
        Me.lblToVG.Size = New System.Drawing.Size(16, 13)
        Me.lblToVG.TabIndex = 52
        Me.lblToVG.Text = "to"
        '
        'txtFromVG
        '
        Me.txtFromVG.Location = New System.Drawing.Point(105, 88)
        Me.txtFromVG.MaxLength = 2
        Me.txtFromVG.Name = "txtFromVG"
        Me.txtFromVG.Size = New System.Drawing.Size(30, 20)
        Me.txtFromVG.TabIndex = 49
        '
        'lblVoucherGroups
        '
        Me.lblVoucherGroups.AutoSize = True
        Me.lblVoucherGroups.Location = New System.Drawing.Point(12, 91)
        Me.lblVoucherGroups.Name = "lblVoucherGroups"
        Me.lblVoucherGroups.Size = New System.Drawing.Size(82, 13)
        Me.lblVoucherGroups.TabIndex = 51
        Me.lblVoucherGroups.Text = "Voucher Group:"
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(346, 85)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(75, 23)
        Me.btnExport.TabIndex = 53
        Me.btnExport.Text = "OK"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(346, 14)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 23)
        Me.btnClear.TabIndex = 54
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'frmFlaggedUnflaggedBalances
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(433, 121)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.txtToVG)
        Me.Controls.Add(Me.lblToVG)
        Me.Controls.Add(Me.txtFromVG)
        Me.Controls.Add(Me.lblVoucherGroups)
        Me.Controls.Add(Me.lblBookDate)
        Me.Controls.Add(Me.c1deBookDateTo)
        Me.Controls.Add(Me.c1deBookDateFrom)
        Me.Controls.Add(Me.lblTo2)
        Me.Controls.Add(Me.txtAccountTo)
        Me.Controls.Add(Me.btnSearchAccountTo)
        Me.Controls.Add(Me.txtAccountFrom)
        Me.Controls.Add(Me.btnSearchAccountFrom)
        Me.Controls.Add(Me.lblAccount)
        Me.Controls.Add(Me.lblTo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFlaggedUnflaggedBalances"
        Me.Text = "Flagged/Unflagged Balances"
        CType(Me.c1deBookDateTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c1deBookDateFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtAccountTo As TextBox
    Friend WithEvents btnSearchAccountTo As Button
    Friend WithEvents txtAccountFrom As TextBox
    Friend WithEvents btnSearchAccountFrom As Button
    Friend WithEvents lblAccount As Label
    Friend WithEvents lblTo As Label
    Friend WithEvents lblBookDate As Label
    Friend WithEvents c1deBookDateTo As C1.Win.C1Input.C1DateEdit
    Friend WithEvents c1deBookDateFrom As C1.Win.C1Input.C1DateEdit
    Friend WithEvents lblTo2 As Label
    Friend WithEvents txtToVG As TextBox
    Friend WithEvents lblToVG As Label
    Friend WithEvents txtFromVG As TextBox
    Friend WithEvents lblVoucherGroups As Label
    Friend WithEvents btnExport As Button
    Friend WithEvents btnClear As Button
End Class
