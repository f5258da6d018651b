Imports ALVEVIK
Imports Xunit

Public Class StatementTests
    Implements IDisposable

    Private ReadOnly fma As FMAClient_Interface = Component.Start()

    Public Sub Dispose() Implements IDisposable.Dispose
        fma.Quit()
    End Sub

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
        gdsFilter.Tables("ExtraVouchers").Clear()
        gdsFilter.Tables("ExtraVoucherGrps").Clear()
    End Sub

    Private Shared Function Vouchers() As String()
        Return GetView(New clsStatementDocument().VoucherSQL).Table.Rows.Cast(Of DataRow).Select(Function(r) r("VOUCHER_GROUP").ToString & "." & r("VOUCHER_NUMBER").ToString).OrderBy(Function(s) s).ToArray
    End Function

    <Fact>
    Public Sub VoucherSQLKeepsAccountsAndAsAtDate()
        SetFilter("1000001", "1000002")
        Assert.Equal({"AB.300001", "CL.200001", "PR.100001", "PR.100002", "PR.100003", "RI.400001"}, Vouchers())
    End Sub

    <Fact>
    Public Sub GetReportRendersAccountsWithOutline()
        SetFilter("1000001", "1000002")
        Dim doc As New clsStatementDocument
        Dim rpt = doc.GetReport()
        rpt.Render()
        Assert.Equal(6, doc.RowsReturned)
        Assert.Equal({"1.000001", "1.000002"}, rpt.Outline.Select(Function(o) o.Text))
        Console.WriteLine(String.Join(vbLf, rpt.Lines))
    End Sub

End Class
