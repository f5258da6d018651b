Imports ALVEVIK
Imports Xunit

Public Class StatementTests
    Implements IDisposable

    Private ReadOnly fma As FMAClient_Interface = Component.Start()

    Public Sub Dispose() Implements IDisposable.Dispose
        fma.Quit()
    End Sub

    ''' <summary>
    ''' Every global filter input that VoucherSQL reads is reset here, because these globals are
    ''' shared between tests and would otherwise carry values from one test into the next.
    ''' </summary>
    Private Shared Sub SetFilter(ByVal AccountFrom As String, ByVal AccountTo As String)
        gstrAccountFrom = AccountFrom
        gstrAccountTo = AccountTo
        gdateBookTo = #12/1/2026#
        gstrCurrency = Nothing
        gblnExternal = False
        gblnCombined = False
        gblnFlaggedItems = False
        gblnExtraVouchers = False
        gstrVoucherGroupFrom = "" : gstrVoucherGroupTo = "" : gstrReference = ""
        gstrClientAccountFrom = "" : gstrClientAccountTo = ""
        ' The extra-voucher tables live in the shared gdsFilter data set, so they are emptied as
        ' well.
        gdsFilter.Tables("ExtraVouchers").Clear()
        gdsFilter.Tables("ExtraVoucherGrps").Clear()
    End Sub

    Private Shared Function Vouchers() As String()
        ' Runs VoucherSQL and returns each row as group.number, sorted, so the comparison does not
        ' depend on the order the query returns.
        Return GetView(New clsStatementDocument().VoucherSQL).Table.Rows.Cast(Of DataRow).Select(Function(r) r("VOUCHER_GROUP").ToString & "." & r("VOUCHER_NUMBER").ToString).OrderBy(Function(s) s).ToArray
    End Function

    <Fact>
    Public Sub VoucherSQLKeepsAccountsAndAsAtDate()
        SetFilter("1000001", "1000002")
        Assert.Equal({"AB.300001", "CL.200001", "PR.100001", "PR.100002", "PR.100003", "RI.400001"}, Vouchers())
        ' An earlier as-at date drops AB.300001, PR.100003 and RI.400001, leaving three vouchers.
        gdateBookTo = #3/31/2026#
        Assert.Equal({"CL.200001", "PR.100001", "PR.100002"}, Vouchers())
    End Sub

    <Fact>
    Public Sub VoucherSQLFilters()
        SetFilter("1000001", "1000002")
        ' The EUR currency filter keeps only CL.200001 and RI.400001 of the six vouchers.
        gstrCurrency = "EUR"
        Assert.Equal({"CL.200001", "RI.400001"}, Vouchers())

        SetFilter("1000001", "1000002")
        gblnFlaggedItems = True
        ' Flagged items only: PR.100002, AB.300001 and RI.400001 drop out.
        Assert.Equal({"CL.200001", "PR.100001", "PR.100003"}, Vouchers())

        SetFilter("1000001", "1000002")
        ' The voucher group range is inclusive at both ends, so PR through RI keeps every PR
        ' voucher and RI.400001.
        gstrVoucherGroupFrom = "PR" : gstrVoucherGroupTo = "RI"
        Assert.Equal({"PR.100001", "PR.100002", "PR.100003", "RI.400001"}, Vouchers())

        SetFilter("1000001", "1000002")
        gstrReference = "POL"
        Assert.Equal({"PR.100001", "PR.100002", "PR.100003"}, Vouchers())

        SetFilter("1000001", "1000002")
        ' Setting only the lower client account bound to 3000002 keeps the two vouchers that carry
        ' that client account.
        gstrClientAccountFrom = "3000002"
        Assert.Equal({"CL.200001", "RI.400001"}, Vouchers())
    End Sub

    <Fact>
    Public Sub ExtraVouchersComeOutsideTheOtherFilters()
        SetFilter("1000001", "1000002")
        gstrCurrency = "EUR"
        ' Extra vouchers are added even though the EUR filter would exclude them. Each row holds
        ' group and number in one string, so ZZ900001 appears as ZZ.900001.
        gblnExtraVouchers = True
        gdsFilter.Tables("ExtraVouchers").Rows.Add("ZZ900001")
        Assert.Equal({"CL.200001", "RI.400001", "ZZ.900001"}, Vouchers())
        gdsFilter.Tables("ExtraVouchers").Clear()
        ' A row in ExtraVoucherGrps brings in every voucher of that group, here AB.300001, again
        ' past the currency filter.
        gdsFilter.Tables("ExtraVoucherGrps").Rows.Add("AB")
        Assert.Equal({"AB.300001", "CL.200001", "RI.400001"}, Vouchers())
    End Sub

    <Fact>
    Public Sub HeaderSQLGivesCompanyAndAccountAddress()
        SetFilter("1000001", "1000002")
        ' HeaderSQL returns one row per account, and Select picks out the row for 1000001.
        Dim dr As DataRow = GetView(New clsStatementDocument().HeaderSQL).Table.Select("ACCOUNT_NUMBER = '1000001'").Single
        Assert.Equal({"Valdetia Insurance Group", "10 Harbour Road", "1.000001", "ACME INSURANCE LTD", "1 High Street", "London", "EC1A 1AA", "Clients", "Direct Clients", "Jane Smith", "United Kingdom"},
                     {"COMPANY_NAME", "CO_ADDRESS_LINE_2", "ACCNoWithDot", "FULL_NAME", "ADDRESS_LINE_1", "ADDRESS_LINE_2", "POSTCODE", "LEDGER_NAME", "T62_GROUP", "T77_CONTACT_NAME", "COUNTRY"}.Select(Function(c) dr(c).ToString))
    End Sub

    <Fact>
    Public Sub GetReportCountsRowsAndNamesTheOutline()
        SetFilter("1000001", "1000002")
        ' With gblnExternal set the report is expected in landscape.
        gblnExternal = True
        Dim doc As New clsStatementDocument
        Dim rpt As C1.C1Report.C1Report = doc.GetReport()
        rpt.Render()
        ' RowsReturned is six, the same six vouchers that the unfiltered VoucherSQL query returns
        ' for these two accounts.
        Assert.Equal(6, doc.RowsReturned)
        Assert.Equal(C1.C1Report.OrientationEnum.Landscape, rpt.Layout.Orientation)
        Assert.Equal({"1.000001", "1.000002"}, rpt.Outline.Select(Function(o) o.Text))
        ' The outline nests account, then non-technical items and each client account, then
        ' currency under each client account.
        Assert.Equal({"Non-technical items", "3.000001", "3.000002"}, rpt.Outline(0).Children.Select(Function(o) o.Text))
        Assert.Equal({"GBP"}, rpt.Outline(0).Children(1).Children.Select(Function(o) o.Text))
        Assert.Equal({"EUR"}, rpt.Outline(0).Children(2).Children.Select(Function(o) o.Text))
        Assert.Contains(rpt.Lines, Function(l) l.Contains("GBP total") AndAlso l.Contains("1,750.50"))

        ' Setting gblnCombined merges the client accounts into one Combined Clients node, and its
        ' currencies follow in GBP then EUR order.
        gblnCombined = True
        rpt = doc.GetReport()
        rpt.Render()
        Assert.Equal({"Combined Clients"}, rpt.Outline(0).Children.Select(Function(o) o.Text))
        Assert.Equal({"GBP", "EUR"}, rpt.Outline(0).Children(0).Children.Select(Function(o) o.Text))
    End Sub

End Class
