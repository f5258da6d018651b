<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFMASearch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucFMASearch))
        Me.pnlGridContain = New System.Windows.Forms.Panel()
        Me.txtAddressDrop = New System.Windows.Forms.TextBox()
        Me.fgData = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnEscape = New System.Windows.Forms.Button()
        Me.btnFindNow = New System.Windows.Forms.Button()
        Me.btnNewSearch = New System.Windows.Forms.Button()
        Me.grpSearch = New System.Windows.Forms.GroupBox()
        Me.pnlAssLedger = New System.Windows.Forms.Panel()
        Me.txtAssLedger = New System.Windows.Forms.TextBox()
        Me.lblAssetLedgerDesc = New System.Windows.Forms.Label()
        Me.lblAssLedger = New System.Windows.Forms.Label()
        Me.pnlAccount_All = New System.Windows.Forms.Panel()
        Me.optAccountType_1 = New System.Windows.Forms.RadioButton()
        Me.optAccountType_0 = New System.Windows.Forms.RadioButton()
        Me.pnlSearchString = New System.Windows.Forms.Panel()
        Me.txtSearchString = New System.Windows.Forms.TextBox()
        Me.lblSearchString = New System.Windows.Forms.Label()
        Me.pnlAccountSubLedgerPCodePhone = New System.Windows.Forms.Panel()
        Me.txtVATReg = New System.Windows.Forms.TextBox()
        Me.txtAccountPhone = New System.Windows.Forms.TextBox()
        Me.txtAccountPostcode = New System.Windows.Forms.TextBox()
        Me.lblVAT = New System.Windows.Forms.Label()
        Me.lblTelephone = New System.Windows.Forms.Label()
        Me.lblPostcode = New System.Windows.Forms.Label()
        Me.pnlStatus = New System.Windows.Forms.Panel()
        Me.chkStatus_2 = New System.Windows.Forms.CheckBox()
        Me.chkStatus_3 = New System.Windows.Forms.CheckBox()
        Me.chkStatus_1 = New System.Windows.Forms.CheckBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.pnlAccountSearchRange = New System.Windows.Forms.Panel()
        Me.optAccountSearchWithin_1 = New System.Windows.Forms.RadioButton()
        Me.optAccountSearchWithin_0 = New System.Windows.Forms.RadioButton()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.pnlAccountLedgers = New System.Windows.Forms.Panel()
        Me.chkAccountCreditors = New System.Windows.Forms.CheckBox()
        Me.chkAccountDebtors = New System.Windows.Forms.CheckBox()
        Me.chkAccountLedger_9 = New System.Windows.Forms.CheckBox()
        Me.chkAccountLedger_8 = New System.Windows.Forms.CheckBox()
        Me.chkAccountLedger_7 = New System.Windows.Forms.CheckBox()
        Me.chkAccountLedger_6 = New System.Windows.Forms.CheckBox()
        Me.chkAccountLedger_5 = New System.Windows.Forms.CheckBox()
        Me.chkAccountLedger_4 = New System.Windows.Forms.CheckBox()
        Me.chkAccountLedger_3 = New System.Windows.Forms.CheckBox()
        Me.chkAccountLedger_2 = New System.Windows.Forms.CheckBox()
        Me.chkAccountLedger_1 = New System.Windows.Forms.CheckBox()
        Me.lblSubledgers = New System.Windows.Forms.Label()
        Me.tjclStatus = New ucTJContlsLine()
        Me.tjclAccountLedgers2 = New ucTJContlsLine()
        Me.tjclAccountLedgers1 = New ucTJContlsLine()
        Me.pnlGridContain.SuspendLayout()
        CType(Me.fgData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        Me.grpSearch.SuspendLayout()
        Me.pnlAssLedger.SuspendLayout()
        Me.pnlAccount_All.SuspendLayout()
        Me.pnlSearchString.SuspendLayout()
        Me.pnlAccountSubLedgerPCodePhone.SuspendLayout()
        Me.pnlStatus.SuspendLayout()
        Me.pnlAccountSearchRange.SuspendLayout()
        Me.pnlAccountLedgers.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlGridContain
        '
        Me.pnlGridContain.Controls.Add(Me.txtAddressDrop)
        Me.pnlGridContain.Controls.Add(Me.fgData)
        Me.pnlGridContain.Location = New System.Drawing.Point(10, 430)
        Me.pnlGridContain.Name = "pnlGridContain"
        Me.pnlGridContain.Size = New System.Drawing.Size(360, 144)
        Me.pnlGridContain.TabIndex = 74
        Me.pnlGridContain.Visible = False
        '
        'txtAddressDrop
        '
        Me.txtAddressDrop.AcceptsReturn = True
        Me.txtAddressDrop.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddressDrop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAddressDrop.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAddressDrop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAddressDrop.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAddressDrop.Location = New System.Drawing.Point(228, 1)
        Me.txtAddressDrop.MaxLength = 0
        Me.txtAddressDrop.Multiline = True
        Me.txtAddressDrop.Name = "txtAddressDrop"
        Me.txtAddressDrop.ReadOnly = True
        Me.txtAddressDrop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAddressDrop.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddressDrop.Size = New System.Drawing.Size(103, 95)
        Me.txtAddressDrop.TabIndex = 33
        Me.txtAddressDrop.TabStop = False
        Me.txtAddressDrop.Visible = False
        '
        'fgData
        '
        Me.fgData.AllowEditing = False
        Me.fgData.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.fgData.ColumnInfo = "2,1,1,0,0,85,Columns:"
        Me.fgData.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
        Me.fgData.Location = New System.Drawing.Point(0, 0)
        Me.fgData.Name = "fgData"
        Me.fgData.Rows.Count = 3
        Me.fgData.Rows.DefaultSize = 17
        Me.fgData.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
        Me.fgData.Size = New System.Drawing.Size(187, 71)
        Me.fgData.StyleInfo = resources.GetString("fgData.StyleInfo")
        Me.fgData.TabIndex = 32
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.SystemColors.Control
        Me.pnlButtons.Controls.Add(Me.btnStop)
        Me.pnlButtons.Controls.Add(Me.btnEscape)
        Me.pnlButtons.Controls.Add(Me.btnFindNow)
        Me.pnlButtons.Controls.Add(Me.btnNewSearch)
        Me.pnlButtons.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlButtons.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlButtons.Location = New System.Drawing.Point(550, 10)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlButtons.Size = New System.Drawing.Size(80, 93)
        Me.pnlButtons.TabIndex = 73
        '
        'btnStop
        '
        Me.btnStop.BackColor = System.Drawing.SystemColors.Control
        Me.btnStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnStop.Enabled = False
        Me.btnStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnStop.Location = New System.Drawing.Point(0, 30)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnStop.Size = New System.Drawing.Size(80, 25)
        Me.btnStop.TabIndex = 31
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = False
        '
        'btnEscape
        '
        Me.btnEscape.BackColor = System.Drawing.SystemColors.Control
        Me.btnEscape.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEscape.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnEscape.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEscape.Location = New System.Drawing.Point(0, 93)
        Me.btnEscape.Name = "btnEscape"
        Me.btnEscape.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnEscape.Size = New System.Drawing.Size(80, 21)
        Me.btnEscape.TabIndex = 46
        Me.btnEscape.TabStop = False
        Me.btnEscape.Text = "(Cancel) button"
        Me.btnEscape.UseVisualStyleBackColor = False
        '
        'btnFindNow
        '
        Me.btnFindNow.BackColor = System.Drawing.SystemColors.Control
        Me.btnFindNow.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFindNow.Enabled = False
        Me.btnFindNow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFindNow.Location = New System.Drawing.Point(0, 0)
        Me.btnFindNow.Name = "btnFindNow"
        Me.btnFindNow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFindNow.Size = New System.Drawing.Size(80, 25)
        Me.btnFindNow.TabIndex = 30
        Me.btnFindNow.Text = "Search Now"
        Me.btnFindNow.UseVisualStyleBackColor = False
        '
        'btnNewSearch
        '
        Me.btnNewSearch.BackColor = System.Drawing.SystemColors.Control
        Me.btnNewSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnNewSearch.Enabled = False
        Me.btnNewSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnNewSearch.Location = New System.Drawing.Point(0, 60)
        Me.btnNewSearch.Name = "btnNewSearch"
        Me.btnNewSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnNewSearch.Size = New System.Drawing.Size(80, 25)
        Me.btnNewSearch.TabIndex = 32
        Me.btnNewSearch.Text = "Ne&w Search"
        Me.btnNewSearch.UseVisualStyleBackColor = False
        '
        'grpSearch
        '
        Me.grpSearch.Controls.Add(Me.pnlAssLedger)
        Me.grpSearch.Controls.Add(Me.pnlAccount_All)
        Me.grpSearch.Controls.Add(Me.pnlSearchString)
        Me.grpSearch.Controls.Add(Me.pnlAccountSubLedgerPCodePhone)
        Me.grpSearch.Controls.Add(Me.pnlStatus)
        Me.grpSearch.Controls.Add(Me.pnlAccountSearchRange)
        Me.grpSearch.Controls.Add(Me.pnlAccountLedgers)
        Me.grpSearch.Location = New System.Drawing.Point(10, 5)
        Me.grpSearch.Name = "grpSearch"
        Me.grpSearch.Size = New System.Drawing.Size(530, 419)
        Me.grpSearch.TabIndex = 75
        Me.grpSearch.TabStop = False
        '
        'pnlAssLedger
        '
        Me.pnlAssLedger.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAssLedger.Controls.Add(Me.txtAssLedger)
        Me.pnlAssLedger.Controls.Add(Me.lblAssetLedgerDesc)
        Me.pnlAssLedger.Controls.Add(Me.lblAssLedger)
        Me.pnlAssLedger.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlAssLedger.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAssLedger.Location = New System.Drawing.Point(9, 359)
        Me.pnlAssLedger.Name = "pnlAssLedger"
        Me.pnlAssLedger.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlAssLedger.Size = New System.Drawing.Size(377, 33)
        Me.pnlAssLedger.TabIndex = 55
        Me.pnlAssLedger.Visible = False
        '
        'txtAssLedger
        '
        Me.txtAssLedger.AcceptsReturn = True
        Me.txtAssLedger.BackColor = System.Drawing.SystemColors.Window
        Me.txtAssLedger.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAssLedger.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAssLedger.Location = New System.Drawing.Point(80, 0)
        Me.txtAssLedger.MaxLength = 3
        Me.txtAssLedger.Name = "txtAssLedger"
        Me.txtAssLedger.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAssLedger.Size = New System.Drawing.Size(33, 20)
        Me.txtAssLedger.TabIndex = 29
        '
        'lblAssetLedgerDesc
        '
        Me.lblAssetLedgerDesc.AutoSize = True
        Me.lblAssetLedgerDesc.BackColor = System.Drawing.Color.Transparent
        Me.lblAssetLedgerDesc.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAssetLedgerDesc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAssetLedgerDesc.Location = New System.Drawing.Point(128, 3)
        Me.lblAssetLedgerDesc.Name = "lblAssetLedgerDesc"
        Me.lblAssetLedgerDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAssetLedgerDesc.Size = New System.Drawing.Size(0, 13)
        Me.lblAssetLedgerDesc.TabIndex = 48
        '
        'lblAssLedger
        '
        Me.lblAssLedger.AutoSize = True
        Me.lblAssLedger.BackColor = System.Drawing.Color.Transparent
        Me.lblAssLedger.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAssLedger.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAssLedger.Location = New System.Drawing.Point(0, 3)
        Me.lblAssLedger.Name = "lblAssLedger"
        Me.lblAssLedger.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAssLedger.Size = New System.Drawing.Size(72, 13)
        Me.lblAssLedger.TabIndex = 28
        Me.lblAssLedger.Text = "Asset &Ledger:"
        '
        'pnlAccount_All
        '
        Me.pnlAccount_All.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAccount_All.Controls.Add(Me.optAccountType_1)
        Me.pnlAccount_All.Controls.Add(Me.optAccountType_0)
        Me.pnlAccount_All.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlAccount_All.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAccount_All.Location = New System.Drawing.Point(9, 310)
        Me.pnlAccount_All.Name = "pnlAccount_All"
        Me.pnlAccount_All.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlAccount_All.Size = New System.Drawing.Size(369, 30)
        Me.pnlAccount_All.TabIndex = 50
        Me.pnlAccount_All.Visible = False
        '
        'optAccountType_1
        '
        Me.optAccountType_1.AutoSize = True
        Me.optAccountType_1.BackColor = System.Drawing.SystemColors.Control
        Me.optAccountType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAccountType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAccountType_1.Location = New System.Drawing.Point(121, 0)
        Me.optAccountType_1.Name = "optAccountType_1"
        Me.optAccountType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAccountType_1.Size = New System.Drawing.Size(84, 17)
        Me.optAccountType_1.TabIndex = 27
        Me.optAccountType_1.TabStop = True
        Me.optAccountType_1.Text = "&Subledger(s)"
        Me.optAccountType_1.UseVisualStyleBackColor = False
        '
        'optAccountType_0
        '
        Me.optAccountType_0.AutoSize = True
        Me.optAccountType_0.BackColor = System.Drawing.SystemColors.Control
        Me.optAccountType_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAccountType_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAccountType_0.Location = New System.Drawing.Point(0, 0)
        Me.optAccountType_0.Name = "optAccountType_0"
        Me.optAccountType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAccountType_0.Size = New System.Drawing.Size(99, 17)
        Me.optAccountType_0.TabIndex = 26
        Me.optAccountType_0.TabStop = True
        Me.optAccountType_0.Text = "&Nominal Ledger"
        Me.optAccountType_0.UseVisualStyleBackColor = False
        '
        'pnlSearchString
        '
        Me.pnlSearchString.BackColor = System.Drawing.SystemColors.Control
        Me.pnlSearchString.Controls.Add(Me.txtSearchString)
        Me.pnlSearchString.Controls.Add(Me.lblSearchString)
        Me.pnlSearchString.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlSearchString.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlSearchString.Location = New System.Drawing.Point(10, 146)
        Me.pnlSearchString.Name = "pnlSearchString"
        Me.pnlSearchString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlSearchString.Size = New System.Drawing.Size(517, 33)
        Me.pnlSearchString.TabIndex = 21
        '
        'txtSearchString
        '
        Me.txtSearchString.AcceptsReturn = True
        Me.txtSearchString.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearchString.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearchString.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearchString.Location = New System.Drawing.Point(80, 0)
        Me.txtSearchString.MaxLength = 0
        Me.txtSearchString.Name = "txtSearchString"
        Me.txtSearchString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearchString.Size = New System.Drawing.Size(430, 20)
        Me.txtSearchString.TabIndex = 15
        '
        'lblSearchString
        '
        Me.lblSearchString.AutoSize = True
        Me.lblSearchString.BackColor = System.Drawing.Color.Transparent
        Me.lblSearchString.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSearchString.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSearchString.Location = New System.Drawing.Point(0, 3)
        Me.lblSearchString.Name = "lblSearchString"
        Me.lblSearchString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSearchString.Size = New System.Drawing.Size(71, 13)
        Me.lblSearchString.TabIndex = 14
        Me.lblSearchString.Text = "This changes"
        '
        'pnlAccountSubLedgerPCodePhone
        '
        Me.pnlAccountSubLedgerPCodePhone.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAccountSubLedgerPCodePhone.Controls.Add(Me.txtVATReg)
        Me.pnlAccountSubLedgerPCodePhone.Controls.Add(Me.txtAccountPhone)
        Me.pnlAccountSubLedgerPCodePhone.Controls.Add(Me.txtAccountPostcode)
        Me.pnlAccountSubLedgerPCodePhone.Controls.Add(Me.lblVAT)
        Me.pnlAccountSubLedgerPCodePhone.Controls.Add(Me.lblTelephone)
        Me.pnlAccountSubLedgerPCodePhone.Controls.Add(Me.lblPostcode)
        Me.pnlAccountSubLedgerPCodePhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlAccountSubLedgerPCodePhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAccountSubLedgerPCodePhone.Location = New System.Drawing.Point(10, 198)
        Me.pnlAccountSubLedgerPCodePhone.Name = "pnlAccountSubLedgerPCodePhone"
        Me.pnlAccountSubLedgerPCodePhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlAccountSubLedgerPCodePhone.Size = New System.Drawing.Size(517, 33)
        Me.pnlAccountSubLedgerPCodePhone.TabIndex = 22
        Me.pnlAccountSubLedgerPCodePhone.Visible = False
        '
        'txtVATReg
        '
        Me.txtVATReg.AcceptsReturn = True
        Me.txtVATReg.BackColor = System.Drawing.SystemColors.Window
        Me.txtVATReg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVATReg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVATReg.Location = New System.Drawing.Point(235, 0)
        Me.txtVATReg.MaxLength = 0
        Me.txtVATReg.Name = "txtVATReg"
        Me.txtVATReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVATReg.Size = New System.Drawing.Size(100, 20)
        Me.txtVATReg.TabIndex = 19
        '
        'txtAccountPhone
        '
        Me.txtAccountPhone.AcceptsReturn = True
        Me.txtAccountPhone.BackColor = System.Drawing.SystemColors.Window
        Me.txtAccountPhone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAccountPhone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAccountPhone.Location = New System.Drawing.Point(416, 0)
        Me.txtAccountPhone.MaxLength = 0
        Me.txtAccountPhone.Name = "txtAccountPhone"
        Me.txtAccountPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAccountPhone.Size = New System.Drawing.Size(95, 20)
        Me.txtAccountPhone.TabIndex = 21
        '
        'txtAccountPostcode
        '
        Me.txtAccountPostcode.AcceptsReturn = True
        Me.txtAccountPostcode.BackColor = System.Drawing.SystemColors.Window
        Me.txtAccountPostcode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAccountPostcode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAccountPostcode.Location = New System.Drawing.Point(80, 0)
        Me.txtAccountPostcode.MaxLength = 0
        Me.txtAccountPostcode.Name = "txtAccountPostcode"
        Me.txtAccountPostcode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAccountPostcode.Size = New System.Drawing.Size(75, 20)
        Me.txtAccountPostcode.TabIndex = 17
        '
        'lblVAT
        '
        Me.lblVAT.AutoSize = True
        Me.lblVAT.BackColor = System.Drawing.Color.Transparent
        Me.lblVAT.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVAT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVAT.Location = New System.Drawing.Point(165, 3)
        Me.lblVAT.Name = "lblVAT"
        Me.lblVAT.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVAT.Size = New System.Drawing.Size(60, 13)
        Me.lblVAT.TabIndex = 18
        Me.lblVAT.Text = "&V.A.T. No.:"
        Me.lblVAT.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTelephone
        '
        Me.lblTelephone.AutoSize = True
        Me.lblTelephone.BackColor = System.Drawing.Color.Transparent
        Me.lblTelephone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTelephone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTelephone.Location = New System.Drawing.Point(345, 3)
        Me.lblTelephone.Name = "lblTelephone"
        Me.lblTelephone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTelephone.Size = New System.Drawing.Size(61, 13)
        Me.lblTelephone.TabIndex = 20
        Me.lblTelephone.Text = "&Telephone:"
        Me.lblTelephone.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPostcode
        '
        Me.lblPostcode.AutoSize = True
        Me.lblPostcode.BackColor = System.Drawing.Color.Transparent
        Me.lblPostcode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPostcode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPostcode.Location = New System.Drawing.Point(0, 3)
        Me.lblPostcode.Name = "lblPostcode"
        Me.lblPostcode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPostcode.Size = New System.Drawing.Size(55, 13)
        Me.lblPostcode.TabIndex = 16
        Me.lblPostcode.Text = "&Postcode:"
        '
        'pnlStatus
        '
        Me.pnlStatus.BackColor = System.Drawing.SystemColors.Control
        Me.pnlStatus.Controls.Add(Me.tjclStatus)
        Me.pnlStatus.Controls.Add(Me.chkStatus_2)
        Me.pnlStatus.Controls.Add(Me.chkStatus_3)
        Me.pnlStatus.Controls.Add(Me.chkStatus_1)
        Me.pnlStatus.Controls.Add(Me.lblStatus)
        Me.pnlStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlStatus.Location = New System.Drawing.Point(10, 248)
        Me.pnlStatus.Name = "pnlStatus"
        Me.pnlStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlStatus.Size = New System.Drawing.Size(369, 40)
        Me.pnlStatus.TabIndex = 23
        '
        'chkStatus_2
        '
        Me.chkStatus_2.AutoSize = True
        Me.chkStatus_2.BackColor = System.Drawing.SystemColors.Control
        Me.chkStatus_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStatus_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStatus_2.Location = New System.Drawing.Point(240, 10)
        Me.chkStatus_2.Name = "chkStatus_2"
        Me.chkStatus_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStatus_2.Size = New System.Drawing.Size(58, 17)
        Me.chkStatus_2.TabIndex = 25
        Me.chkStatus_2.Text = "Closed"
        Me.chkStatus_2.UseVisualStyleBackColor = False
        '
        'chkStatus_3
        '
        Me.chkStatus_3.AutoSize = True
        Me.chkStatus_3.BackColor = System.Drawing.SystemColors.Control
        Me.chkStatus_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStatus_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStatus_3.Location = New System.Drawing.Point(160, 10)
        Me.chkStatus_3.Name = "chkStatus_3"
        Me.chkStatus_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStatus_3.Size = New System.Drawing.Size(64, 17)
        Me.chkStatus_3.TabIndex = 24
        Me.chkStatus_3.Text = "Inactive"
        Me.chkStatus_3.UseVisualStyleBackColor = False
        '
        'chkStatus_1
        '
        Me.chkStatus_1.AutoSize = True
        Me.chkStatus_1.BackColor = System.Drawing.SystemColors.Control
        Me.chkStatus_1.Checked = True
        Me.chkStatus_1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStatus_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStatus_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStatus_1.Location = New System.Drawing.Point(80, 10)
        Me.chkStatus_1.Name = "chkStatus_1"
        Me.chkStatus_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStatus_1.Size = New System.Drawing.Size(56, 17)
        Me.chkStatus_1.TabIndex = 23
        Me.chkStatus_1.Text = "Active"
        Me.chkStatus_1.UseVisualStyleBackColor = False
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(0, 13)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(40, 13)
        Me.lblStatus.TabIndex = 22
        Me.lblStatus.Text = "Stat&us:"
        '
        'pnlAccountSearchRange
        '
        Me.pnlAccountSearchRange.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAccountSearchRange.Controls.Add(Me.optAccountSearchWithin_1)
        Me.pnlAccountSearchRange.Controls.Add(Me.optAccountSearchWithin_0)
        Me.pnlAccountSearchRange.Controls.Add(Me.lblSearch)
        Me.pnlAccountSearchRange.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlAccountSearchRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAccountSearchRange.Location = New System.Drawing.Point(10, 103)
        Me.pnlAccountSearchRange.Name = "pnlAccountSearchRange"
        Me.pnlAccountSearchRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlAccountSearchRange.Size = New System.Drawing.Size(413, 23)
        Me.pnlAccountSearchRange.TabIndex = 20
        Me.pnlAccountSearchRange.Visible = False
        '
        'optAccountSearchWithin_1
        '
        Me.optAccountSearchWithin_1.AutoSize = True
        Me.optAccountSearchWithin_1.BackColor = System.Drawing.SystemColors.Control
        Me.optAccountSearchWithin_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAccountSearchWithin_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAccountSearchWithin_1.Location = New System.Drawing.Point(240, 0)
        Me.optAccountSearchWithin_1.Name = "optAccountSearchWithin_1"
        Me.optAccountSearchWithin_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAccountSearchWithin_1.Size = New System.Drawing.Size(115, 17)
        Me.optAccountSearchWithin_1.TabIndex = 13
        Me.optAccountSearchWithin_1.TabStop = True
        Me.optAccountSearchWithin_1.Text = "Name and &Address"
        Me.optAccountSearchWithin_1.UseVisualStyleBackColor = False
        '
        'optAccountSearchWithin_0
        '
        Me.optAccountSearchWithin_0.AutoSize = True
        Me.optAccountSearchWithin_0.BackColor = System.Drawing.SystemColors.Control
        Me.optAccountSearchWithin_0.Checked = True
        Me.optAccountSearchWithin_0.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAccountSearchWithin_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAccountSearchWithin_0.Location = New System.Drawing.Point(80, 0)
        Me.optAccountSearchWithin_0.Name = "optAccountSearchWithin_0"
        Me.optAccountSearchWithin_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAccountSearchWithin_0.Size = New System.Drawing.Size(53, 17)
        Me.optAccountSearchWithin_0.TabIndex = 12
        Me.optAccountSearchWithin_0.TabStop = True
        Me.optAccountSearchWithin_0.Text = "Na&me"
        Me.optAccountSearchWithin_0.UseVisualStyleBackColor = False
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSearch.Location = New System.Drawing.Point(0, 3)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSearch.Size = New System.Drawing.Size(44, 13)
        Me.lblSearch.TabIndex = 11
        Me.lblSearch.Text = "Search:"
        '
        'pnlAccountLedgers
        '
        Me.pnlAccountLedgers.Controls.Add(Me.tjclAccountLedgers2)
        Me.pnlAccountLedgers.Controls.Add(Me.chkAccountCreditors)
        Me.pnlAccountLedgers.Controls.Add(Me.chkAccountLedger_9)
        Me.pnlAccountLedgers.Controls.Add(Me.chkAccountLedger_8)
        Me.pnlAccountLedgers.Controls.Add(Me.chkAccountLedger_7)
        Me.pnlAccountLedgers.Controls.Add(Me.chkAccountLedger_6)
        Me.pnlAccountLedgers.Controls.Add(Me.chkAccountLedger_5)
        Me.pnlAccountLedgers.Controls.Add(Me.chkAccountLedger_4)
        Me.pnlAccountLedgers.Controls.Add(Me.chkAccountLedger_3)
        Me.pnlAccountLedgers.Controls.Add(Me.chkAccountLedger_2)
        Me.pnlAccountLedgers.Controls.Add(Me.chkAccountLedger_1)
        Me.pnlAccountLedgers.Controls.Add(Me.lblSubledgers)
        Me.pnlAccountLedgers.Controls.Add(Me.tjclAccountLedgers1)
        Me.pnlAccountLedgers.Controls.Add(Me.chkAccountDebtors)
        Me.pnlAccountLedgers.Location = New System.Drawing.Point(10, 15)
        Me.pnlAccountLedgers.Name = "pnlAccountLedgers"
        Me.pnlAccountLedgers.Size = New System.Drawing.Size(401, 73)
        Me.pnlAccountLedgers.TabIndex = 99
        Me.pnlAccountLedgers.Visible = False
        '
        'chkAccountCreditors
        '
        Me.chkAccountCreditors.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountCreditors.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccountCreditors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccountCreditors.Location = New System.Drawing.Point(81, 20)
        Me.chkAccountCreditors.Name = "chkAccountCreditors"
        Me.chkAccountCreditors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccountCreditors.Size = New System.Drawing.Size(77, 17)
        Me.chkAccountCreditors.TabIndex = 1
        Me.chkAccountCreditors.Text = "&Creditors"
        Me.chkAccountCreditors.UseVisualStyleBackColor = False
        '
        'chkAccountDebtors
        '
        Me.chkAccountDebtors.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountDebtors.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccountDebtors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccountDebtors.Location = New System.Drawing.Point(1, 20)
        Me.chkAccountDebtors.Name = "chkAccountDebtors"
        Me.chkAccountDebtors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccountDebtors.Size = New System.Drawing.Size(88, 17)
        Me.chkAccountDebtors.TabIndex = 0
        Me.chkAccountDebtors.Text = "&Debtors"
        Me.chkAccountDebtors.UseVisualStyleBackColor = False
        '
        'chkAccountLedger_9
        '
        Me.chkAccountLedger_9.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountLedger_9.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccountLedger_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccountLedger_9.Location = New System.Drawing.Point(317, 40)
        Me.chkAccountLedger_9.Name = "chkAccountLedger_9"
        Me.chkAccountLedger_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccountLedger_9.Size = New System.Drawing.Size(33, 17)
        Me.chkAccountLedger_9.TabIndex = 10
        Me.chkAccountLedger_9.Text = "&9"
        Me.chkAccountLedger_9.UseVisualStyleBackColor = False
        '
        'chkAccountLedger_8
        '
        Me.chkAccountLedger_8.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountLedger_8.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccountLedger_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccountLedger_8.Location = New System.Drawing.Point(281, 40)
        Me.chkAccountLedger_8.Name = "chkAccountLedger_8"
        Me.chkAccountLedger_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccountLedger_8.Size = New System.Drawing.Size(33, 17)
        Me.chkAccountLedger_8.TabIndex = 9
        Me.chkAccountLedger_8.Text = "&8"
        Me.chkAccountLedger_8.UseVisualStyleBackColor = False
        '
        'chkAccountLedger_7
        '
        Me.chkAccountLedger_7.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountLedger_7.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccountLedger_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccountLedger_7.Location = New System.Drawing.Point(241, 40)
        Me.chkAccountLedger_7.Name = "chkAccountLedger_7"
        Me.chkAccountLedger_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccountLedger_7.Size = New System.Drawing.Size(33, 17)
        Me.chkAccountLedger_7.TabIndex = 8
        Me.chkAccountLedger_7.Text = "&7"
        Me.chkAccountLedger_7.UseVisualStyleBackColor = False
        '
        'chkAccountLedger_6
        '
        Me.chkAccountLedger_6.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountLedger_6.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccountLedger_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccountLedger_6.Location = New System.Drawing.Point(201, 40)
        Me.chkAccountLedger_6.Name = "chkAccountLedger_6"
        Me.chkAccountLedger_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccountLedger_6.Size = New System.Drawing.Size(33, 17)
        Me.chkAccountLedger_6.TabIndex = 7
        Me.chkAccountLedger_6.Text = "&6"
        Me.chkAccountLedger_6.UseVisualStyleBackColor = False
        '
        'chkAccountLedger_5
        '
        Me.chkAccountLedger_5.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountLedger_5.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccountLedger_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccountLedger_5.Location = New System.Drawing.Point(161, 40)
        Me.chkAccountLedger_5.Name = "chkAccountLedger_5"
        Me.chkAccountLedger_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccountLedger_5.Size = New System.Drawing.Size(33, 17)
        Me.chkAccountLedger_5.TabIndex = 6
        Me.chkAccountLedger_5.Text = "&5"
        Me.chkAccountLedger_5.UseVisualStyleBackColor = False
        '
        'chkAccountLedger_4
        '
        Me.chkAccountLedger_4.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountLedger_4.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccountLedger_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccountLedger_4.Location = New System.Drawing.Point(121, 40)
        Me.chkAccountLedger_4.Name = "chkAccountLedger_4"
        Me.chkAccountLedger_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccountLedger_4.Size = New System.Drawing.Size(33, 17)
        Me.chkAccountLedger_4.TabIndex = 5
        Me.chkAccountLedger_4.Text = "&4"
        Me.chkAccountLedger_4.UseVisualStyleBackColor = False
        '
        'chkAccountLedger_3
        '
        Me.chkAccountLedger_3.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountLedger_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccountLedger_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccountLedger_3.Location = New System.Drawing.Point(81, 40)
        Me.chkAccountLedger_3.Name = "chkAccountLedger_3"
        Me.chkAccountLedger_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccountLedger_3.Size = New System.Drawing.Size(33, 17)
        Me.chkAccountLedger_3.TabIndex = 4
        Me.chkAccountLedger_3.Text = "&3"
        Me.chkAccountLedger_3.UseVisualStyleBackColor = False
        '
        'chkAccountLedger_2
        '
        Me.chkAccountLedger_2.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountLedger_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccountLedger_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccountLedger_2.Location = New System.Drawing.Point(41, 40)
        Me.chkAccountLedger_2.Name = "chkAccountLedger_2"
        Me.chkAccountLedger_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccountLedger_2.Size = New System.Drawing.Size(33, 17)
        Me.chkAccountLedger_2.TabIndex = 3
        Me.chkAccountLedger_2.Text = "&2"
        Me.chkAccountLedger_2.UseVisualStyleBackColor = False
        '
        'chkAccountLedger_1
        '
        Me.chkAccountLedger_1.BackColor = System.Drawing.SystemColors.Control
        Me.chkAccountLedger_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAccountLedger_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAccountLedger_1.Location = New System.Drawing.Point(1, 40)
        Me.chkAccountLedger_1.Name = "chkAccountLedger_1"
        Me.chkAccountLedger_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAccountLedger_1.Size = New System.Drawing.Size(33, 17)
        Me.chkAccountLedger_1.TabIndex = 2
        Me.chkAccountLedger_1.Text = "&1"
        Me.chkAccountLedger_1.UseVisualStyleBackColor = False
        '
        'lblSubledgers
        '
        Me.lblSubledgers.AutoSize = True
        Me.lblSubledgers.Location = New System.Drawing.Point(0, 0)
        Me.lblSubledgers.Name = "lblSubledgers"
        Me.lblSubledgers.Size = New System.Drawing.Size(45, 13)
        Me.lblSubledgers.TabIndex = 82
        Me.lblSubledgers.Text = "Legders"
        '
        'tjclStatus
        '
        Me.tjclStatus.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tjclStatus.ColourDarkLine = System.Drawing.SystemColors.ButtonShadow
        Me.tjclStatus.ColourLightLine = System.Drawing.SystemColors.ButtonHighlight
        Me.tjclStatus.LineStyle = ucTJContlsLine.TJLineStylesEnum.LS_Horizontal
        Me.tjclStatus.Location = New System.Drawing.Point(0, 0)
        Me.tjclStatus.Name = "tjclStatus"
        Me.tjclStatus.Size = New System.Drawing.Size(300, 2)
        Me.tjclStatus.TabIndex = 96
        Me.tjclStatus.TabStop = False
        '
        'tjclAccountLedgers2
        '
        Me.tjclAccountLedgers2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tjclAccountLedgers2.ColourDarkLine = System.Drawing.SystemColors.ButtonShadow
        Me.tjclAccountLedgers2.ColourLightLine = System.Drawing.SystemColors.ButtonHighlight
        Me.tjclAccountLedgers2.LineStyle = ucTJContlsLine.TJLineStylesEnum.LS_Horizontal
        Me.tjclAccountLedgers2.Location = New System.Drawing.Point(0, 65)
        Me.tjclAccountLedgers2.Name = "tjclAccountLedgers2"
        Me.tjclAccountLedgers2.Size = New System.Drawing.Size(300, 2)
        Me.tjclAccountLedgers2.TabIndex = 95
        Me.tjclAccountLedgers2.TabStop = False
        '
        'tjclAccountLedgers1
        '
        Me.tjclAccountLedgers1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tjclAccountLedgers1.ColourDarkLine = System.Drawing.SystemColors.ButtonShadow
        Me.tjclAccountLedgers1.ColourLightLine = System.Drawing.SystemColors.ButtonHighlight
        Me.tjclAccountLedgers1.LineStyle = ucTJContlsLine.TJLineStylesEnum.LS_Horizontal
        Me.tjclAccountLedgers1.Location = New System.Drawing.Point(0, 7)
        Me.tjclAccountLedgers1.Name = "tjclAccountLedgers1"
        Me.tjclAccountLedgers1.Size = New System.Drawing.Size(300, 2)
        Me.tjclAccountLedgers1.TabIndex = 83
        Me.tjclAccountLedgers1.TabStop = False
        '
        'ucFMASearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpSearch)
        Me.Controls.Add(Me.pnlGridContain)
        Me.Controls.Add(Me.pnlButtons)
        Me.DoubleBuffered = True
        Me.Name = "ucFMASearch"
        Me.Size = New System.Drawing.Size(640, 600)
        Me.pnlGridContain.ResumeLayout(False)
        Me.pnlGridContain.PerformLayout()
        CType(Me.fgData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        Me.grpSearch.ResumeLayout(False)
        Me.pnlAssLedger.ResumeLayout(False)
        Me.pnlAssLedger.PerformLayout()
        Me.pnlAccount_All.ResumeLayout(False)
        Me.pnlAccount_All.PerformLayout()
        Me.pnlSearchString.ResumeLayout(False)
        Me.pnlSearchString.PerformLayout()
        Me.pnlAccountSubLedgerPCodePhone.ResumeLayout(False)
        Me.pnlAccountSubLedgerPCodePhone.PerformLayout()
        Me.pnlStatus.ResumeLayout(False)
        Me.pnlStatus.PerformLayout()
        Me.pnlAccountSearchRange.ResumeLayout(False)
        Me.pnlAccountSearchRange.PerformLayout()
        Me.pnlAccountLedgers.ResumeLayout(False)
        Me.pnlAccountLedgers.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlGridContain As System.Windows.Forms.Panel
    Public WithEvents txtAddressDrop As System.Windows.Forms.TextBox
    Friend WithEvents fgData As C1.Win.C1FlexGrid.C1FlexGrid
    Public WithEvents pnlButtons As System.Windows.Forms.Panel
    Public WithEvents btnFindNow As System.Windows.Forms.Button
    Public WithEvents btnNewSearch As System.Windows.Forms.Button
    Friend WithEvents grpSearch As System.Windows.Forms.GroupBox
    Friend WithEvents pnlAccountLedgers As System.Windows.Forms.Panel
    Friend WithEvents lblSubledgers As System.Windows.Forms.Label
    Friend WithEvents tjclAccountLedgers1 As ucTJContlsLine
    Public WithEvents chkAccountCreditors As System.Windows.Forms.CheckBox
    Public WithEvents chkAccountDebtors As System.Windows.Forms.CheckBox
    Public WithEvents chkAccountLedger_9 As System.Windows.Forms.CheckBox
    Public WithEvents chkAccountLedger_8 As System.Windows.Forms.CheckBox
    Public WithEvents chkAccountLedger_7 As System.Windows.Forms.CheckBox
    Public WithEvents chkAccountLedger_6 As System.Windows.Forms.CheckBox
    Public WithEvents chkAccountLedger_5 As System.Windows.Forms.CheckBox
    Public WithEvents chkAccountLedger_4 As System.Windows.Forms.CheckBox
    Public WithEvents chkAccountLedger_3 As System.Windows.Forms.CheckBox
    Public WithEvents chkAccountLedger_2 As System.Windows.Forms.CheckBox
    Public WithEvents chkAccountLedger_1 As System.Windows.Forms.CheckBox
    Friend WithEvents tjclAccountLedgers2 As ucTJContlsLine
    Public WithEvents pnlSearchString As System.Windows.Forms.Panel
    Public WithEvents txtSearchString As System.Windows.Forms.TextBox
    Public WithEvents lblSearchString As System.Windows.Forms.Label
    Public WithEvents pnlAccountSubLedgerPCodePhone As System.Windows.Forms.Panel
    Public WithEvents txtVATReg As System.Windows.Forms.TextBox
    Public WithEvents txtAccountPhone As System.Windows.Forms.TextBox
    Public WithEvents txtAccountPostcode As System.Windows.Forms.TextBox
    Public WithEvents lblVAT As System.Windows.Forms.Label
    Public WithEvents lblTelephone As System.Windows.Forms.Label
    Public WithEvents lblPostcode As System.Windows.Forms.Label
    Public WithEvents pnlStatus As System.Windows.Forms.Panel
    Public WithEvents chkStatus_2 As System.Windows.Forms.CheckBox
    Public WithEvents chkStatus_3 As System.Windows.Forms.CheckBox
    Public WithEvents chkStatus_1 As System.Windows.Forms.CheckBox
    Public WithEvents lblStatus As System.Windows.Forms.Label
    Public WithEvents pnlAccountSearchRange As System.Windows.Forms.Panel
    Public WithEvents optAccountSearchWithin_1 As System.Windows.Forms.RadioButton
    Public WithEvents optAccountSearchWithin_0 As System.Windows.Forms.RadioButton
    Public WithEvents lblSearch As System.Windows.Forms.Label
    Public WithEvents pnlAccount_All As System.Windows.Forms.Panel
    Public WithEvents optAccountType_1 As System.Windows.Forms.RadioButton
    Public WithEvents optAccountType_0 As System.Windows.Forms.RadioButton
    Public WithEvents pnlAssLedger As System.Windows.Forms.Panel
    Public WithEvents txtAssLedger As System.Windows.Forms.TextBox
    Public WithEvents lblAssetLedgerDesc As System.Windows.Forms.Label
    Public WithEvents lblAssLedger As System.Windows.Forms.Label
    Public WithEvents btnEscape As System.Windows.Forms.Button
    Friend WithEvents tjclStatus As ucTJContlsLine
    Public WithEvents btnStop As System.Windows.Forms.Button
End Class
