Imports System.IO
Imports ALVEVIK
Imports Xunit

Public Class FilterTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test and calls Dispose after it, so every test gets its
    ''' own started component and Quit always closes it again.
    ''' </summary>
    Private ReadOnly fma As FMAClient_Interface = Component.Start()

    Public Sub Dispose() Implements IDisposable.Dispose
        fma.Quit()
    End Sub

    Private Function OpenFilter() As frmFilter
        ' Communicate with False and an empty parameter opens the filter screen. Single fails the
        ' test unless exactly one filter form is open afterwards.
        fma.Communicate(False, "")
        Return Application.OpenForms.OfType(Of frmFilter).Single
    End Function

    <Fact>
    Public Sub PreviewShowsStatementAndClosingBringsFilterBack()
        Dim frm As frmFilter = OpenFilter()
        frm.txtAccountFrom.Text = "1000001"
        frm.txtAccountTo.Text = "1000002"
        frm.dtpAsAt.Value = #12/1/2026#
        ' MessageBoxes closes any message box the click raises and keeps its text, so an empty
        ' list means the filter accepted the input.
        Using msgs As New MessageBoxes
            frm.btnPreview.PerformClick()
            Assert.Empty(msgs.Texts)
        End Using
        Dim frmPreview As frmStatementPreview = Application.OpenForms.OfType(Of frmStatementPreview).Single
        ' While the preview is open the filter form is hidden, and closing the preview must show
        ' it again.
        Assert.False(frm.Visible)
        ' Account numbers appear in the preview with a dot after the first digit, so 1000002 shows
        ' as 1.000002.
        Assert.Contains("STATEMENT   Account 1.000002", frmPreview.c1ppStatement.PreviewPane.Text)
        frmPreview.Close()
        Assert.True(frm.Visible)
    End Sub

    <Fact>
    Public Sub RangeChecksAndNoRowsSaySo()
        Dim frm As frmFilter = OpenFilter()
        ' Each key holds the from and to accounts joined by a bar, and each value is the single
        ' message expected. The last case leaves the upper bound empty.
        For Each kvp In {New KeyValuePair(Of String, String)("1000002|1000001", "Account: Invalid range"),
                         New KeyValuePair(Of String, String)("3000001|3000002", "Account: You are not allowed to view accounts in this range."),
                         New KeyValuePair(Of String, String)("1000003|", "There are no items for the specified criteria.")}
            frm.txtAccountFrom.Text = kvp.Key.Split("|"c)(0)
            frm.txtAccountTo.Text = kvp.Key.Split("|"c)(1)
            Using msgs As New MessageBoxes
                frm.btnPreview.PerformClick()
                Assert.Equal({kvp.Value}, msgs.Texts)
            End Using
            Assert.True(frm.Visible)
            Assert.Empty(Application.OpenForms.OfType(Of frmStatementPreview))
        Next
        ' After the last case the To box holds 1000003, so an empty upper bound is filled from the
        ' lower one.
        Assert.Equal("1000003", frm.txtAccountTo.Text)
    End Sub

    <Fact>
    Public Sub ExportThatFailsGivesTheCultureBack()
        ' The thread culture is saved here and put back in Finally, so later tests on this thread
        ' do not run under de-DE.
        Dim ciBefore As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim ciUser As New Globalization.CultureInfo("de-DE")
        Threading.Thread.CurrentThread.CurrentCulture = ciUser
        Dim ds As New DataSet
        ds.Tables.Add("Statement").Columns.Add("ACCOUNT_NUMBER")
        ds.Tables(0).Columns.Add("TEXT")
        Try
            ' One column type for two columns: the export fails part way.
            Assert.ThrowsAny(Of Exception)(Sub() Call New clsExcel().GenerateExcelExport(ds, "Text"))
            ' Assert.Same checks that the caller's own culture object is back in place after the
            ' export throws, not merely an equal culture.
            Assert.Same(ciUser, Threading.Thread.CurrentThread.CurrentCulture)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = ciBefore
        End Try
    End Sub

    <Fact>
    Public Sub ExportCarriesHistoryColumnsOnlyFromS()
        Dim strFolder As String = Path.Combine(Path.GetTempPath, "ALVEVIKExcel")
        Directory.CreateDirectory(strFolder)
        ' The export writes its workbook as tab-separated text into the folder named by this
        ' variable, and the test reads that file back below.
        Environment.SetEnvironmentVariable("EXCEL_STANDIN_FOLDER", strFolder)
        ' The same export runs once with an empty parameter and once with "S". Only the "S" run
        ' may put CLIENT_REFERENCE in the header line.
        For Each strParameter As String In {"", "S"}
            fma.Communicate(False, strParameter)
            Dim frm As frmFilter = Application.OpenForms.OfType(Of frmFilter).Single
            frm.txtAccountFrom.Text = "1000001"
            frm.dtpAsAt.Value = #12/1/2026#
            frm.btnExport.PerformClick()
            Dim strLines() As String = File.ReadAllLines(Path.Combine(strFolder, "Book1_Statement.txt"))
            Assert.Equal(5, strLines.Length)
            Assert.Equal(strParameter = "S", strLines(0).Split(CChar(vbTab)).Contains("CLIENT_REFERENCE"))
        Next
    End Sub

End Class
