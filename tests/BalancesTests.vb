Imports System.IO
Imports ALVEVIK
Imports Xunit

Public Class BalancesTests
    Implements IDisposable

    Private ReadOnly fma As FMAClient_Interface = Component.Start()
    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath, "ALVEVIKExcel")

    Public Sub New()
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
        Return File.ReadAllLines(Path.Combine(strFolder, "Book1_Sheet1.txt"))
    End Function

    <Fact>
    Public Sub ExportSplitsFlaggedAndUnflaggedByCurrency()
        Dim frm As frmFlaggedUnflaggedBalances = OpenBalances()
        frm.txtAccountFrom.Text = "1000001"
        frm.txtAccountTo.Text = "1000002"
        Assert.Equal({"Account" & vbTab & "Account Name" & vbTab & "Currency" & vbTab & "Flagged" & vbTab & "Unflagged" & vbTab & "Total",
                      "1.000001" & vbTab & "ACME INSURANCE LTD" & vbTab & "GBP" & vbTab & "1500" & vbTab & "230.24" & vbTab & "1730.24",
                      "1.000001" & vbTab & "ACME INSURANCE LTD" & vbTab & "EUR" & vbTab & "800" & vbTab & "0" & vbTab & "800",
                      "1.000002" & vbTab & "BALTIC MARINE AGENCY" & vbTab & "GBP" & vbTab & "2000" & vbTab & "0" & vbTab & "2000",
                      "1.000002" & vbTab & "BALTIC MARINE AGENCY" & vbTab & "EUR" & vbTab & "300" & vbTab & "0" & vbTab & "300"}, Export(frm))
    End Sub

End Class
