Imports System.ComponentModel
Imports System.Data.OleDb

''' <summary>
''' The Statements filter: the values the statement report reads, then Preview or Export.
''' </summary>
Public Class frmFilter

    ''' <summary>
    ''' Item 0 of cboCurrency. SetFilter turns index 0 into a Nothing gstrCurrency, which means all
    ''' currencies, so this entry must stay first.
    ''' </summary>
    Private Const AllCurrencies As String = "(All)"

    ''' <summary>
    ''' The voucher history columns that only the "S" start exports.
    ''' </summary>
    Private ReadOnly HistoryColumns() As String = {"CLIENT_REFERENCE", "ORIG_REINS", "CLIENT_MATCH_NO", "DUE_FUND", "PERCENTAGE", "PPW_TYPE", "PPW_DATE", "HIS_DBKEY_RISK"}

    ''' <summary>
    ''' A single search window serves both account buttons. It is rebuilt only once it has been
    ''' disposed, and its mode and type are set only when it is created.
    ''' </summary>
    Private WithEvents FMASearch As frmFMASearch
    ''' <summary>
    ''' The text box that the next ReturnField fills. It is set on every search button click, so a
    ''' result goes to whichever box was asked for last.
    ''' </summary>
    Private ctlAccountSearchControl As Control

    ''' <summary>
    ''' Set by Communicate("S"): Export then carries the voucher history columns too.
    ''' </summary>
    Public Property AdditionalColumns As Boolean

    Private Sub frmFilter_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = Me.Text & " - (" & User.Company & ") " & gApp.CurrentFMAUser.Company.Name
        ' Currencies must be loaded before InitialiseFilters, which sets SelectedIndex to 0. An
        ' empty list has no index 0 and would raise an error.
        LoadCurrencies()
        InitialiseFilters()
    End Sub

    ''' <summary>
    ''' The home currency and the company's other currency symbols, after "(All)".
    ''' </summary>
    Private Sub LoadCurrencies()
        Dim dt As New DataTable
        Using cnConn As New OleDbConnection(ConnectionString)
            ' OleDb "?" parameters are bound by position, not by name, so the two AddWithValue
            ' calls must stay in this order. UNION drops duplicates, so a home currency that is
            ' also in T55 is listed once.
            Dim oclDataAdapter As New OleDbDataAdapter("SELECT T90_HOME_CURRENCY FROM FMAVIEW.T90_VIEW WHERE T90_CO = ? UNION SELECT T55_SYMBOL FROM FMAVIEW.T55_VIEW_ALL_CO WHERE T55_CO = ?", cnConn)
            oclDataAdapter.SelectCommand.Parameters.AddWithValue("T90_CO", User.Company)
            oclDataAdapter.SelectCommand.Parameters.AddWithValue("T55_CO", User.Company)
            oclDataAdapter.Fill(dt)
        End Using
        cboCurrency.Items.Clear()
        cboCurrency.Items.Add(AllCurrencies)
        For Each dr As DataRow In dt.Rows
            cboCurrency.Items.Add(dr(0).ToString)
        Next
    End Sub

    Private Sub InitialiseFilters()
        ' OfType only looks at the direct children of pnlMain, so boxes inside a nested container
        ' keep their values.
        For Each txt As TextBox In pnlMain.Controls.OfType(Of TextBox)()
            txt.Text = ""
        Next
        For Each chk As CheckBox In pnlMain.Controls.OfType(Of CheckBox)()
            chk.Checked = False
        Next
        dtpAsAt.Value = DefaultBookDateTo
        cboCurrency.SelectedIndex = 0
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        InitialiseFilters()
    End Sub

    ''' <summary>
    ''' Enables the buttons; the Extra Vouchers dialog turns them off while it is open.
    ''' </summary>
    Public Sub EnableControls(ByVal Enabled As Boolean)
        btnPreview.Enabled = Enabled
        btnExport.Enabled = Enabled
        btnClear.Enabled = Enabled
    End Sub

    ''' <summary>
    ''' Checks the ranges and sets the values the statement reads. An empty "to" account takes the
    ''' "from" one.
    ''' </summary>
    Private Function SetFilter() As Boolean
        ' This runs before the checks, so a lone "from" account such as 1234567 becomes the range
        ' 1234567 to 1234567.
        If txtAccountTo.Text.Length = 0 Then txtAccountTo.Text = txtAccountFrom.Text
        If txtAccountFrom.Text.Length = 0 Then
            MsgBoxTJ("Account: Please enter an account.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
            txtAccountFrom.Focus()
            Return False
        ElseIf txtAccountFrom.Text > txtAccountTo.Text Then
            MsgBoxTJ("Account: Invalid range", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
            txtAccountFrom.Focus()
            Return False
        ElseIf Not IsAccountRangeAllowed(txtAccountFrom.Text, txtAccountTo.Text) Then
            MsgBoxTJ("Account: You are not allowed to view accounts in this range.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
            txtAccountFrom.Focus()
            Return False
        ElseIf txtFromVG.Text.Length > 0 And txtToVG.Text.Length > 0 AndAlso txtFromVG.Text > txtToVG.Text Then
            MsgBoxTJ("Voucher Group: Invalid range", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
            txtFromVG.Focus()
            Return False
        ElseIf txtClientAccountFrom.Text.Length > 0 And txtClientAccountTo.Text.Length > 0 AndAlso txtClientAccountFrom.Text > txtClientAccountTo.Text Then
            MsgBoxTJ("Client Account: Invalid range", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
            txtClientAccountFrom.Focus()
            Return False
        End If

        ' These globals are written only after every check has passed. A refused filter leaves the
        ' previous values in place.
        gstrAccountFrom = txtAccountFrom.Text
        gstrAccountTo = txtAccountTo.Text
        gdateBookTo = dtpAsAt.Value.Date
        gstrCurrency = If(cboCurrency.SelectedIndex > 0, cboCurrency.Text, Nothing)
        gblnExternal = chkExternal.Checked
        gblnCombined = chkCombined.Checked
        gblnFlaggedItems = chkFlaggedItems.Checked
        gblnExtraVouchers = chkExtraVouchers.Checked
        gstrVoucherGroupFrom = txtFromVG.Text
        gstrVoucherGroupTo = txtToVG.Text
        gstrReference = txtReference.Text
        gstrClientAccountFrom = txtClientAccountFrom.Text
        gstrClientAccountTo = txtClientAccountTo.Text
        Return True
    End Function

    ''' <summary>
    ''' The preview replaces the filter, which it shows again when it closes.
    ''' </summary>
    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        If Not SetFilter() Then Exit Sub
        Cursor = Cursors.WaitCursor
        Dim frmPreview As New frmStatementPreview
        Hide()
        frmPreview.Show()
        Cursor = Cursors.Default
        ' gblnNoRows is read after Show has run. When it is set, the preview is closed and the
        ' message is shown instead.
        If gblnNoRows Then
            frmPreview.Close()
            MsgBoxTJ("There are no items for the specified criteria.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
        End If
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        If Not SetFilter() Then Exit Sub
        Cursor = Cursors.WaitCursor
        ' Export runs the same voucher SQL that the statement builds from the filter globals set
        ' above.
        Dim ds As DataSet = GetDS(New clsStatementDocument().VoucherSQL, Nothing, "Statement")
        If ds.Tables(0).Rows.Count = 0 Then
            Cursor = Cursors.Default
            MsgBoxTJ("There are no items for the specified criteria.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
            Exit Sub
        End If
        If Not AdditionalColumns Then
            ' All eight names must be columns of the result, because Columns.Remove raises an
            ' error for a missing one.
            For Each strColumn As String In HistoryColumns
                ds.Tables(0).Columns.Remove(strColumn)
            Next
        End If
        Call New clsExcel().GenerateExcelExport(ds)
        Cursor = Cursors.Default
    End Sub

    Private Sub btnExtraVouchers_Click(sender As Object, e As EventArgs) Handles btnExtraVouchers.Click
        EnableControls(False)
        ' The panel is disabled here too, although EnableControls only sets the three buttons.
        pnlMain.Enabled = False
        ' The dialog is modeless and owned by this form, so it stays above it.
        Call New frmExtraVouchers().Show(Me)
    End Sub

    Private Sub btnSearchAccount_Click(sender As Object, e As EventArgs) Handles btnSearchAccountFrom.Click, btnSearchAccountTo.Click
        ' The Disposed check is needed because closing the search window disposes it while
        ' FMASearch still refers to it.
        If FMASearch Is Nothing OrElse FMASearch.IsDisposed Then
            FMASearch = New frmFMASearch
            FMASearch.Company = gApp.CurrentFMAUser.Company.Number
            FMASearch.SearchMode = SearchModes.SEARCH_MODE_SELECT
            FMASearch.SearchType = SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT
        End If
        ' "btnSearchAccount" is 16 characters: the rest names the box to fill.
        ctlAccountSearchControl = pnlMain.Controls.Item("txtAccount" + DirectCast(sender, Button).Name.Substring(16))

        ' A visible window is only focused. Otherwise it is shown, owned by this form.
        If FMASearch.IsHandleCreated And FMASearch.Visible Then
            FMASearch.Focus()
        Else
            FMASearch.Show(Me)
        End If
    End Sub

    Private Sub FMASearch_ReturnField(ByVal value As String) Handles FMASearch.ReturnField
        CType(ctlAccountSearchControl, TextBox).Text = value
    End Sub

    Private Sub txtAccount_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtAccountFrom.Validating, txtAccountTo.Validating, txtClientAccountFrom.Validating, txtClientAccountTo.Validating
        With CType(sender, TextBox)
            ' And binds tighter than Or, so this means (digits And length 7) Or empty: "1234567"
            ' and "" pass, "123456" fails. Cancel keeps the focus in the box.
            e.Cancel = Not (IsNumber(.Text) And .Text.Length = 7 Or .Text.Length = 0)
        End With
        If e.Cancel Then
            MsgBoxTJ("Account Number must 7 digits.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
        End If
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' When the help handler takes the key, the base is skipped and the function returns its
        ' default, False.
        If Not ProcessCmdKeyForHelp(keyData, Me) Then
            ProcessCmdKey = MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

End Class
