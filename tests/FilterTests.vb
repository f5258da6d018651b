Imports ALVEVIK
Imports Xunit

Public Class FilterTests
    Implements IDisposable

    Private ReadOnly fma As FMAClient_Interface = Component.Start()

    Public Sub Dispose() Implements IDisposable.Dispose
        fma.Quit()
    End Sub

    Private Function OpenFilter() As frmFilter
        fma.Communicate(False, "")
        Return Application.OpenForms.OfType(Of frmFilter).Single
    End Function

    <Fact>
    Public Sub PreviewShowsStatementAndClosingBringsFilterBack()
        Dim frm As frmFilter = OpenFilter()
        frm.txtAccountFrom.Text = "1000001"
        frm.txtAccountTo.Text = "1000002"
        frm.dtpAsAt.Value = #12/1/2026#
        Using msgs As New MessageBoxes
            frm.btnPreview.PerformClick()
            Assert.Empty(msgs.Texts)
        End Using
        Dim frmPreview As frmStatementPreview = Application.OpenForms.OfType(Of frmStatementPreview).Single
        Assert.False(frm.Visible)
        Console.WriteLine(frmPreview.c1ppStatement.PreviewPane.Text)
        frmPreview.Close()
        Assert.True(frm.Visible)
    End Sub

End Class
