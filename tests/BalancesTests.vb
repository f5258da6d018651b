Imports System.IO
Imports ALVEVIK
Imports Xunit

Public Class BalancesTests
    Implements IDisposable

    Private ReadOnly fma As FMAClient_Interface = Component.Start()
    ''' <summary>
    ''' This is the folder the Excel Application writes each sheet into once it is made visible,
    ''' because the constructor points EXCEL_STANDIN_FOLDER at it.
    ''' </summary>
    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath, "ALVEVIKExcel")

    Public Sub New()
        ' The folder is emptied for each test, so files left by an earlier test cannot be read by
        ' Export or counted by the last check of RangeChecksAndNoRows.
        If Directory.Exists(strFolder) Then Directory.Delete(strFolder, True)
        Directory.CreateDirectory(strFolder)
        Environment.SetEnvironmentVariable("EXCEL_STANDIN_FOLDER", strFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        fma.Quit()
    End Sub

    Private Function OpenBalances() As frmFlaggedUnflaggedBalances
        fma.Communicate(False, "1")
        Return Application.OpenForms.OfType(Of frmFlaggedUnflaggedBalances).Single
    End Function

    ''' <summary>
    ''' The exported sheet's lines, the header first.
    ''' </summary>
    Private Function Export(ByVal frm As frmFlaggedUnflaggedBalances) As String()
        frm.btnExport.PerformClick()
        ' Files are named Book{n}_{sheet}.txt, so this reads Sheet1 of the first workbook, and a
        ' second export in the same test is read from that same name.
        Return File.ReadAllLines(Path.Combine(strFolder, "Book1_Sheet1.txt"))
    End Function

    <Fact>
    Public Sub ExportSplitsFlaggedAndUnflaggedByCurrency()
        Dim frm As frmFlaggedUnflaggedBalances = OpenBalances()
        frm.txtAccountFrom.Text = "1000001"
        frm.txtAccountTo.Text = "1000002"
        ' There is one row per account and currency, and the total is flagged plus unflagged, for
        ' example 1500 + 230.24 = 1730.24.
        Assert.Equal({"Account" & vbTab & "Account Name" & vbTab & "Currency" & vbTab & "Flagged" & vbTab & "Unflagged" & vbTab & "Total",
                      "1.000001" & vbTab & "ACME INSURANCE LTD" & vbTab & "GBP" & vbTab & "1500" & vbTab & "230.24" & vbTab & "1730.24",
                      "1.000001" & vbTab & "ACME INSURANCE LTD" & vbTab & "EUR" & vbTab & "800" & vbTab & "0" & vbTab & "800",
                      "1.000002" & vbTab & "BALTIC MARINE AGENCY" & vbTab & "GBP" & vbTab & "2000" & vbTab & "0" & vbTab & "2000",
                      "1.000002" & vbTab & "BALTIC MARINE AGENCY" & vbTab & "EUR" & vbTab & "300" & vbTab & "0" & vbTab & "300"}, Export(frm))
    End Sub

    <Fact>
    Public Sub ExportKeepsToBookDateAndVoucherGroupAndOneBound()
        Dim frm As frmFlaggedUnflaggedBalances = OpenBalances()
        ' With only the To bound filled, the account range is open below, and the book date window
        ' leaves just the EUR row of 1.000001.
        frm.txtAccountTo.Text = "1000001"
        frm.c1deBookDateFrom.Text = "01/03/26"
        frm.c1deBookDateTo.Text = "30/06/26"
        Assert.Equal({"1.000001" & vbTab & "ACME INSURANCE LTD" & vbTab & "EUR" & vbTab & "800" & vbTab & "0" & vbTab & "800"}, Export(frm).Skip(1))

        ' Clear comes first so the account and date bounds set above do not carry into the second
        ' export.
        frm.btnClear.PerformClick()
        frm.txtAccountFrom.Text = "1000001"
        frm.txtFromVG.Text = "PR"
        frm.txtToVG.Text = "PR"
        Assert.Equal({"1.000001" & vbTab & "ACME INSURANCE LTD" & vbTab & "GBP" & vbTab & "1500" & vbTab & "250.5" & vbTab & "1750.5"}, Export(frm).Skip(1))
    End Sub

    <Fact>
    Public Sub RangeChecksAndNoRows()
        Dim frm As frmFlaggedUnflaggedBalances = OpenBalances()
        Using msgs As New MessageBoxes
            frm.txtAccountFrom.Text = "100000"
            Dim e As New System.ComponentModel.CancelEventArgs
            ' A six-digit account fails validation, which cancels the event and gives the first
            ' message.
            Raise(frm.txtAccountFrom, "OnValidating", e)
            Assert.True(e.Cancel)
            frm.txtAccountFrom.Text = "1000002"
            frm.txtAccountTo.Text = "1000001"
            frm.btnExport.PerformClick()
            frm.txtAccountTo.Text = ""
            frm.c1deBookDateFrom.Text = "02/01/26"
            frm.c1deBookDateTo.Text = "01/01/26"
            frm.btnExport.PerformClick()
            ' The next export reports only the voucher group range, so the From date set here no
            ' longer fails the book date check.
            frm.c1deBookDateFrom.Value = "0"
            frm.txtFromVG.Text = "RI"
            frm.txtToVG.Text = "AB"
            frm.btnExport.PerformClick()
            ' ZZ with no To bound is accepted as a range, yet it matches no items, which gives the
            ' last message.
            frm.txtFromVG.Text = "ZZ"
            frm.txtToVG.Text = ""
            frm.btnExport.PerformClick()
            Assert.Equal({"Account Number must 7 digits.", "Account: Invalid range", "Book Date: Invalid range", "Voucher Group: Invalid range", "There are no items for the specified criteria."}, msgs.Texts)
        End Using
        ' Every export above was refused, so no sheet was written.
        Assert.Empty(Directory.GetFiles(strFolder))
    End Sub

End Class
