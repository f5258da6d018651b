''' <summary>
''' Shows a generated statement document in a print preview and hands control back to the filter
''' form when closed. Load builds the report under the document culture format, then switches the
''' thread back to the UI culture format. Closing reshows the filter form, saves this form's size
''' and disposes it.
''' </summary>
Public Class frmStatementPreview

    Private Sub frmStatementPreview_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim objForm As Form

        ' reshow the filter form
        objForm = Application.OpenForms.Item("frmFilter")
        objForm.Show()   ' sfr7392  if showing maximized form then showing can result in jumpy presentation
        ' A minimized filter form is restored so that it is visible again.
        If objForm.WindowState = FormWindowState.Minimized Then
            objForm.WindowState = FormWindowState.Normal
        End If
        ' focus on the first textbox
        Dim ctrl = objForm.Controls.Item("pnlMain")
        ' The account textbox sits inside the panel, so it is found through the panel's Controls
        ' rather than the form's.
        ctrl = ctrl.Controls.Item("txtAccountFrom")
        ctrl.Focus()

        SaveFormSize(Me)
        MyBase.Dispose()

    End Sub

    Private Sub frmStatementPreview_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim objStatement As New clsStatementDocument
        Const PANE_INDEX_TEXT_SEARCH = 0

        ' The text search pane is at index 0 of the navigation panel and is removed.
        c1ppStatement.PreviewNavigationPanel.Controls.RemoveAt(PANE_INDEX_TEXT_SEARCH)

        Dim objThread As Threading.Thread = Threading.Thread.CurrentThread
        Dim objCulture As Globalization.CultureInfo = objThread.CurrentCulture
        ' The culture is set before GetReport runs so the report's dates and numbers use the
        ' document format.
        SetFMADocsCultureFormat(objCulture)
        objThread.CurrentCulture = objCulture

        c1ppStatement.Document = objStatement.GetReport

        ' This runs after the document is assigned, because the outline nodes come from the
        ' generated report.
        objStatement.RemoveSingleOutLines(c1ppStatement.PreviewOutlineView.Nodes)   '  #3806

        'Latest dates/times obtained. Revert to UI culture for the thread.
        objThread = Threading.Thread.CurrentThread
        objCulture = objThread.CurrentCulture
        SetUICultureFormat(objCulture)
        objThread.CurrentCulture = objCulture

        ' The flag is True only when the statement returned zero rows.
        gblnNoRows = objStatement.RowsReturned = 0
        ApplyFormSize(Me)

    End Sub


    ''' <summary>
    ''' Capture the F1 key and show the help
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, _
                                                ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' Returning True marks F1 as handled, so it is not processed further.
        If keyData = Keys.F1 Then
            DisplayHelp(TJHelpArguments("AsDocuments"))
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)

    End Function
End Class
