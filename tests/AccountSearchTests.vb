Imports ALVEVIK
Imports Xunit

Public Class AccountSearchTests
    Implements IDisposable

    Private ReadOnly fma As FMAClient_Interface = Component.Start()
    Private ReadOnly frmBalances As frmFlaggedUnflaggedBalances
    Private ReadOnly ucSearch As ucFMASearch

    ''' <summary>
    ''' The search as the balances' From button opens it, with its options as a new user has them.
    ''' </summary>
    Public Sub New()
        ' Deleting this key before each test keeps any setting saved by an earlier run from being
        ' read, and False lets an absent key pass without an error.
        My.Computer.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\ElteFen", False)
        fma.Communicate(False, "1")
        ' Single fails the test if the call above opened no balances form or more than one.
        frmBalances = Application.OpenForms.OfType(Of frmFlaggedUnflaggedBalances).Single
        frmBalances.btnSearchAccountFrom.PerformClick()
        ucSearch = CType(Application.OpenForms("frmFMASearch"), frmFMASearch).ucFMASearch
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        fma.Quit()
    End Sub

    ''' <summary>
    ''' The accounts found, in the grid's order.
    ''' </summary>
    Private Function Search(ByVal Text As String, Optional ByVal Postcode As String = "") As String()
        ucSearch.txtSearchString.Text = Text
        ucSearch.txtAccountPostcode.Text = Postcode
        Using msgs As New MessageBoxes
            ucSearch.btnFindNow.PerformClick()
            Assert.Empty(msgs.Texts)
        End Using
        Dim intCol As Integer = ucSearch.fgData.Cols("ACCOUNT_NUMBER").Index
        ' Rows below Fixed are headers, so with one fixed row and a Count of 3 this reads rows 1
        ' and 2, each as its ACCOUNT_NUMBER text.
        Return Enumerable.Range(ucSearch.fgData.Rows.Fixed, ucSearch.fgData.Rows.Count - ucSearch.fgData.Rows.Fixed).Select(Function(r) CStr(ucSearch.fgData(r, intCol))).ToArray
    End Function

    <Fact>
    Public Sub DebtorsByNameThenEnterReturnsTheAccount()
        ' Find Now stays disabled until an account type is ticked, and ticking Debtors also ticks
        ' ledger 1 and leaves ledger 3 clear.
        Assert.False(ucSearch.btnFindNow.Enabled)
        Raise(ucSearch.chkAccountDebtors, "OnClick", EventArgs.Empty)
        Assert.True(ucSearch.btnFindNow.Enabled)
        Assert.True(ucSearch.chkAccountLedger_1.Checked)
        Assert.False(ucSearch.chkAccountLedger_3.Checked)

        Assert.Equal({"1.000001", "1.000002"}, Search("a"))
        Assert.Equal("Account Name", ucSearch.fgData.Cols("ACCOUNT_NAME").Caption)
        Assert.Equal("ACME INSURANCE LTD" & vbCrLf & "1 High Street" & vbCrLf & "London" & vbCrLf & "EC1A 1AA", ucSearch.fgData(1, ucSearch.fgData.Cols("NAME_ADDRESS").Index))

        ' The name and address cell's button drops the whole address down.
        Dim rectCell As Rectangle = ucSearch.fgData.GetCellRect(1, ucSearch.fgData.Cols("NAME_ADDRESS").Index)
        ' The first press lands on the cell's text, and the second lands 5 pixels inside its right
        ' edge, where the button sits.
        Raise(ucSearch.fgData, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, rectCell.X + 5, rectCell.Y + 5, 0))
        Raise(ucSearch.fgData, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, rectCell.Right - 5, rectCell.Y + 5, 0))
        Assert.True(ucSearch.txtAddressDrop.Visible)
        ' There are four lines, one for each part of the address asserted above.
        Assert.Equal(4, ucSearch.txtAddressDrop.Lines.Length)

        ucSearch.fgData.Select(2, 1)
        Raise(ucSearch.fgData, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        ' Enter on the second account puts it into the From box without the dot, so 1.000002
        ' becomes 1000002, and it hides the search form.
        Assert.Equal("1000002", frmBalances.txtAccountFrom.Text)
        Assert.False(ucSearch.ParentForm.Visible)
    End Sub

    <Fact>
    Public Sub AddressPostcodeStatusAndLedgers()
        Raise(ucSearch.chkAccountDebtors, "OnClick", EventArgs.Empty)
        Raise(ucSearch.chkAccountCreditors, "OnClick", EventArgs.Empty)
        Assert.Equal({"3.000001", "3.000002"}, Search("re"))

        ucSearch.optAccountSearchWithin_1.Checked = True
        Assert.Equal({"1.000001", "1.000002", "3.000002"}, Search("street"))
        Assert.Equal({"1.000002"}, Search("", "BS1*"))

        ' 1.000003 is found only with status 3 ticked, and unticking it afterwards restores the
        ' default statuses for the searches below.
        ucSearch.chkStatus_3.Checked = True
        Assert.Equal({"1.000003"}, Search("CARTER"))
        ucSearch.chkStatus_3.Checked = False

        Raise(ucSearch.chkAccountLedger_1, "OnClick", EventArgs.Empty)
        ' Clicking ledger 1 clears it and unticks Debtors with it, so the wildcard search returns
        ' only ledger 3 accounts.
        Assert.Equal(CheckState.Unchecked, ucSearch.chkAccountDebtors.CheckState)
        Assert.Equal({"3.000001", "3.000002"}, Search("*"))

        ' Search allows no recorded message, so the empty result is reported in the first item of
        ' the status strip.
        Search("NOBODY")
        Assert.Equal("No records found.", ucSearch.ParentForm.Controls.OfType(Of StatusStrip).Single.Items(0).Text)
    End Sub

End Class
