<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilter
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
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.lblAccount = New System.Windows.Forms.Label()
        Me.txtAccountFrom = New System.Windows.Forms.TextBox()
        Me.btnSearchAccountFrom = New System.Windows.Forms.Button()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.txtAccountTo = New System.Windows.Forms.TextBox()
        Me.btnSearchAccountTo = New System.Windows.Forms.Button()
        Me.lblAsAt = New System.Windows.Forms.Label()
        Me.dtpAsAt = New System.Windows.Forms.DateTimePicker()
        Me.lblCurrency = New System.Windows.Forms.Label()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.lblVoucherGroup = New System.Windows.Forms.Label()
        Me.txtFromVG = New System.Windows.Forms.TextBox()
        Me.lblToVG = New System.Windows.Forms.Label()
        Me.txtToVG = New System.Windows.Forms.TextBox()
        Me.lblReference = New System.Windows.Forms.Label()
        Me.txtReference = New System.Windows.Forms.TextBox()
        Me.lblClientAccount = New System.Windows.Forms.Label()
        Me.txtClientAccountFrom = New System.Windows.Forms.TextBox()
        Me.lblToClient = New System.Windows.Forms.Label()
        Me.txtClientAccountTo = New System.Windows.Forms.TextBox()
        Me.chkExternal = New System.Windows.Forms.CheckBox()
        Me.chkCombined = New System.Windows.Forms.CheckBox()
        Me.chkFlaggedItems = New System.Windows.Forms.CheckBox()
        Me.chkExtraVouchers = New System.Windows.Forms.CheckBox()
        Me.btnExtraVouchers = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.btnExtraVouchers)
        Me.pnlMain.Controls.Add(Me.chkExtraVouchers)
        Me.pnlMain.Controls.Add(Me.chkFlaggedItems)
        Me.pnlMain.Controls.Add(Me.chkCombined)
        Me.pnlMain.Controls.Add(Me.chkExternal)
        Me.pnlMain.Controls.Add(Me.txtClientAccountTo)
        Me.pnlMain.Controls.Add(Me.lblToClient)
        Me.pnlMain.Controls.Add(Me.txtClientAccountFrom)
        Me.pnlMain.Controls.Add(Me.lblClientAccount)
        Me.pnlMain.Controls.Add(Me.txtReference)
        Me.pnlMain.Controls.Add(Me.lblReference)
        Me.pnlMain.Controls.Add(Me.txtToVG)
        Me.pnlMain.Controls.Add(Me.lblToVG)
        Me.pnlMain.Controls.Add(Me.txtFromVG)
        Me.pnlMain.Controls.Add(Me.lblVoucherGroup)
        Me.pnlMain.Controls.Add(Me.cboCurrency)
        Me.pnlMain.Controls.Add(Me.lblCurrency)
        Me.pnlMain.Controls.Add(Me.dtpAsAt)
        Me.pnlMain.Controls.Add(Me.lblAsAt)
        Me.pnlMain.Controls.Add(Me.btnSearchAccountTo)
        Me.pnlMain.Controls.Add(Me.txtAccountTo)
        Me.pnlMain.Controls.Add(Me.lblTo)
        Me.pnlMain.Controls.Add(Me.btnSearchAccountFrom)
        Me.pnlMain.Controls.Add(Me.txtAccountFrom)
        Me.pnlMain.Controls.Add(Me.lblAccount)
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(440, 200)
        Me.pnlMain.TabIndex = 0
        '
        'lblAccount
        '
        Me.lblAccount.AutoSize = True
        Me.lblAccount.Location = New System.Drawing.Point(12, 18)
        Me.lblAccount.Name = "lblAccount"
        Me.lblAccount.TabIndex = 1
        Me.lblAccount.Text = "Account:"
        '
        'txtAccountFrom
        '
        Me.txtAccountFrom.Location = New System.Drawing.Point(120, 15)
        Me.txtAccountFrom.MaxLength = 7
        Me.txtAccountFrom.Name = "txtAccountFrom"
        Me.txtAccountFrom.Size = New System.Drawing.Size(52, 20)
        Me.txtAccountFrom.TabIndex = 2
        '
        'btnSearchAccountFrom
        '
        Me.btnSearchAccountFrom.Location = New System.Drawing.Point(175, 14)
        Me.btnSearchAccountFrom.Name = "btnSearchAccountFrom"
        Me.btnSearchAccountFrom.Size = New System.Drawing.Size(24, 22)
        Me.btnSearchAccountFrom.TabIndex = 3
        Me.btnSearchAccountFrom.TabStop = False
        Me.btnSearchAccountFrom.Text = "..."
        Me.btnSearchAccountFrom.UseVisualStyleBackColor = True
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(208, 18)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.TabIndex = 4
        Me.lblTo.Text = "to"
        '
        'txtAccountTo
        '
        Me.txtAccountTo.Location = New System.Drawing.Point(230, 15)
        Me.txtAccountTo.MaxLength = 7
        Me.txtAccountTo.Name = "txtAccountTo"
        Me.txtAccountTo.Size = New System.Drawing.Size(52, 20)
        Me.txtAccountTo.TabIndex = 5
        '
        'btnSearchAccountTo
        '
        Me.btnSearchAccountTo.Location = New System.Drawing.Point(285, 14)
        Me.btnSearchAccountTo.Name = "btnSearchAccountTo"
        Me.btnSearchAccountTo.Size = New System.Drawing.Size(24, 22)
        Me.btnSearchAccountTo.TabIndex = 6
        Me.btnSearchAccountTo.TabStop = False
        Me.btnSearchAccountTo.Text = "..."
        Me.btnSearchAccountTo.UseVisualStyleBackColor = True
        '
        'lblAsAt
        '
        Me.lblAsAt.AutoSize = True
        Me.lblAsAt.Location = New System.Drawing.Point(12, 48)
        Me.lblAsAt.Name = "lblAsAt"
        Me.lblAsAt.TabIndex = 7
        Me.lblAsAt.Text = "As at:"
        '
        'dtpAsAt
        '
        Me.dtpAsAt.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpAsAt.Location = New System.Drawing.Point(120, 45)
        Me.dtpAsAt.Name = "dtpAsAt"
        Me.dtpAsAt.Size = New System.Drawing.Size(100, 20)
        Me.dtpAsAt.TabIndex = 8
        '
        'lblCurrency
        '
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.Location = New System.Drawing.Point(12, 78)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.TabIndex = 9
        Me.lblCurrency.Text = "Currency:"
        '
        'cboCurrency
        '
        Me.cboCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrency.Location = New System.Drawing.Point(120, 75)
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.Size = New System.Drawing.Size(100, 21)
        Me.cboCurrency.TabIndex = 10
        '
        'lblVoucherGroup
        '
        Me.lblVoucherGroup.AutoSize = True
        Me.lblVoucherGroup.Location = New System.Drawing.Point(12, 108)
        Me.lblVoucherGroup.Name = "lblVoucherGroup"
        Me.lblVoucherGroup.TabIndex = 11
        Me.lblVoucherGroup.Text = "Voucher Group:"
        '
        'txtFromVG
        '
        Me.txtFromVG.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtFromVG.Location = New System.Drawing.Point(120, 105)
        Me.txtFromVG.MaxLength = 2
        Me.txtFromVG.Name = "txtFromVG"
        Me.txtFromVG.Size = New System.Drawing.Size(30, 20)
        Me.txtFromVG.TabIndex = 12
        '
        'lblToVG
        '
        Me.lblToVG.AutoSize = True
        Me.lblToVG.Location = New System.Drawing.Point(208, 108)
        Me.lblToVG.Name = "lblToVG"
        Me.lblToVG.TabIndex = 13
        Me.lblToVG.Text = "to"
        '
        'txtToVG
        '
        Me.txtToVG.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtToVG.Location = New System.Drawing.Point(230, 105)
        Me.txtToVG.MaxLength = 2
        Me.txtToVG.Name = "txtToVG"
        Me.txtToVG.Size = New System.Drawing.Size(30, 20)
        Me.txtToVG.TabIndex = 14
        '
        'lblReference
        '
        Me.lblReference.AutoSize = True
        Me.lblReference.Location = New System.Drawing.Point(12, 138)
        Me.lblReference.Name = "lblReference"
        Me.lblReference.TabIndex = 15
        Me.lblReference.Text = "Reference:"
        '
        'txtReference
        '
        Me.txtReference.Location = New System.Drawing.Point(120, 135)
        Me.txtReference.MaxLength = 12
        Me.txtReference.Name = "txtReference"
        Me.txtReference.Size = New System.Drawing.Size(100, 20)
        Me.txtReference.TabIndex = 16
        '
        'lblClientAccount
        '
        Me.lblClientAccount.AutoSize = True
        Me.lblClientAccount.Location = New System.Drawing.Point(12, 168)
        Me.lblClientAccount.Name = "lblClientAccount"
        Me.lblClientAccount.TabIndex = 17
        Me.lblClientAccount.Text = "Client Account:"
        '
        'txtClientAccountFrom
        '
        Me.txtClientAccountFrom.Location = New System.Drawing.Point(120, 165)
        Me.txtClientAccountFrom.MaxLength = 7
        Me.txtClientAccountFrom.Name = "txtClientAccountFrom"
        Me.txtClientAccountFrom.Size = New System.Drawing.Size(52, 20)
        Me.txtClientAccountFrom.TabIndex = 18
        '
        'lblToClient
        '
        Me.lblToClient.AutoSize = True
        Me.lblToClient.Location = New System.Drawing.Point(208, 168)
        Me.lblToClient.Name = "lblToClient"
        Me.lblToClient.TabIndex = 19
        Me.lblToClient.Text = "to"
        '
        'txtClientAccountTo
        '
        Me.txtClientAccountTo.Location = New System.Drawing.Point(230, 165)
        Me.txtClientAccountTo.MaxLength = 7
        Me.txtClientAccountTo.Name = "txtClientAccountTo"
        Me.txtClientAccountTo.Size = New System.Drawing.Size(52, 20)
        Me.txtClientAccountTo.TabIndex = 20
        '
        'chkExternal
        '
        Me.chkExternal.AutoSize = True
        Me.chkExternal.Location = New System.Drawing.Point(330, 17)
        Me.chkExternal.Name = "chkExternal"
        Me.chkExternal.TabIndex = 21
        Me.chkExternal.Text = "External"
        Me.chkExternal.UseVisualStyleBackColor = True
        '
        'chkCombined
        '
        Me.chkCombined.AutoSize = True
        Me.chkCombined.Location = New System.Drawing.Point(330, 47)
        Me.chkCombined.Name = "chkCombined"
        Me.chkCombined.TabIndex = 22
        Me.chkCombined.Text = "Combined"
        Me.chkCombined.UseVisualStyleBackColor = True
        '
        'chkFlaggedItems
        '
        Me.chkFlaggedItems.AutoSize = True
        Me.chkFlaggedItems.Location = New System.Drawing.Point(330, 77)
        Me.chkFlaggedItems.Name = "chkFlaggedItems"
        Me.chkFlaggedItems.TabIndex = 23
        Me.chkFlaggedItems.Text = "Flagged items"
        Me.chkFlaggedItems.UseVisualStyleBackColor = True
        '
        'chkExtraVouchers
        '
        Me.chkExtraVouchers.AutoSize = True
        Me.chkExtraVouchers.Location = New System.Drawing.Point(330, 107)
        Me.chkExtraVouchers.Name = "chkExtraVouchers"
        Me.chkExtraVouchers.TabIndex = 24
        Me.chkExtraVouchers.Text = "Extra vouchers"
        Me.chkExtraVouchers.UseVisualStyleBackColor = True
        '
        'btnExtraVouchers
        '
        Me.btnExtraVouchers.Location = New System.Drawing.Point(330, 132)
        Me.btnExtraVouchers.Name = "btnExtraVouchers"
        Me.btnExtraVouchers.Size = New System.Drawing.Size(100, 23)
        Me.btnExtraVouchers.TabIndex = 25
        Me.btnExtraVouchers.Text = "Extra &Vouchers..."
        Me.btnExtraVouchers.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(12, 210)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 23)
        Me.btnClear.TabIndex = 26
        Me.btnClear.Text = "&Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(274, 210)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(75, 23)
        Me.btnExport.TabIndex = 27
        Me.btnExport.Text = "&Export"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(355, 210)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(75, 23)
        Me.btnPreview.TabIndex = 28
        Me.btnPreview.Text = "&Preview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'frmFilter
        '
        Me.AcceptButton = Me.btnPreview
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 245)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.pnlMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmFilter"
        Me.Tag = "Statements"
        Me.Text = "Statements"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents lblAccount As System.Windows.Forms.Label
    Friend WithEvents txtAccountFrom As System.Windows.Forms.TextBox
    Friend WithEvents btnSearchAccountFrom As System.Windows.Forms.Button
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents txtAccountTo As System.Windows.Forms.TextBox
    Friend WithEvents btnSearchAccountTo As System.Windows.Forms.Button
    Friend WithEvents lblAsAt As System.Windows.Forms.Label
    Friend WithEvents dtpAsAt As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents lblVoucherGroup As System.Windows.Forms.Label
    Friend WithEvents txtFromVG As System.Windows.Forms.TextBox
    Friend WithEvents lblToVG As System.Windows.Forms.Label
    Friend WithEvents txtToVG As System.Windows.Forms.TextBox
    Friend WithEvents lblReference As System.Windows.Forms.Label
    Friend WithEvents txtReference As System.Windows.Forms.TextBox
    Friend WithEvents lblClientAccount As System.Windows.Forms.Label
    Friend WithEvents txtClientAccountFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblToClient As System.Windows.Forms.Label
    Friend WithEvents txtClientAccountTo As System.Windows.Forms.TextBox
    Friend WithEvents chkExternal As System.Windows.Forms.CheckBox
    Friend WithEvents chkCombined As System.Windows.Forms.CheckBox
    Friend WithEvents chkFlaggedItems As System.Windows.Forms.CheckBox
    Friend WithEvents chkExtraVouchers As System.Windows.Forms.CheckBox
    Friend WithEvents btnExtraVouchers As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnPreview As System.Windows.Forms.Button
End Class
