' Lets the user edit two tables of the shared filter dataset gdsFilter: the voucher groups to
' include (ExtraVoucherGrps) and a list of individual extra voucher numbers (ExtraVouchers). On
' load, the vouchers grid is filled from the table and the groups grid from a database query, with
' groups already in the filter pre-ticked. Groups are ticked by checkbox, by the Y/N keys, by the
' header checkbox or by a From/To range. Vouchers are added as a two-character group plus a
' numeric part. OK writes both grids back, or restores the saved dataset if a voucher is rejected;
' closing in any way re-enables frmFilter.
Imports System.Text.RegularExpressions

Public Class frmExtraVouchers
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub pnlExtraVouchers_Paint(sender As Object, e As PaintEventArgs) Handles pnlExtraVouchers.Paint
        SetPanelBorder(pnlExtraVouchers, BorderStyle.bsRaized)
    End Sub

    ''' <summary>
    ''' Whether closed by OK or Cancel, this re-enables the open frmFilter window and its pnlMain
    ''' panel, then disposes this form.
    ''' </summary>
    Private Sub frmExtraVouchers_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim OpenFilterForm As frmFilter = Application.OpenForms("frmFilter")
        OpenFilterForm.EnableControls(True)
        Application.OpenForms("frmFilter").Controls("pnlMain").Enabled = True
        Dispose()
    End Sub

    Private Sub frmExtraVouchers_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadExtraVouchers()
        LoadVoucherGroups()
    End Sub

    ''' <summary>
    ''' The title-bar help button is routed through the same F1 help handling used by ProcessCmdKey.
    ''' </summary>
    Private Sub frmExtraVouchers_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        ProcessCmdKeyForHelp(Keys.F1, sender)
    End Sub

    ''' <summary>
    ''' Marking the event handled stops the default help behaviour, so help comes only from
    ''' ProcessCmdKeyForHelp.
    ''' </summary>
    Private Sub frmExtraVouchers_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        hlpevent.Handled = True
    End Sub

    ''' <summary>
    ''' Fills fgVoucherGroups with one row per group of the user's company, skipping groups whose
    ''' leading character is 9. Each row is ticked when its code already appears in
    ''' ExtraVoucherGrps.
    ''' </summary>
    Private Sub LoadVoucherGroups()
        Dim sVoucherGrp As String = ""
        Dim sSQL As String
        Dim iRow As Integer
        Dim bChecked As Boolean
        Dim drTemp As DataRowView

        Cursor = Cursors.WaitCursor
        sSQL = "Select T71_VOUCHER_GROUP, T71_VOUCHER_DESC " & _
               "From FMAVIEW.T71_VIEW_ALL_CO " & _
               "Where substr(T71_VOUCHER_GROUP,0,1) <> '9' AND T71_CO = '" & Replace(User.Company, "'", "''") & "'"
        bsVoucherGroups.DataSource = GetDataSet(sSQL, "T71_VIEW")
        bsVoucherGroups.DataMember = "T71_VIEW"
        ' The header check cell (0,0) acts as a select-all toggle, so it starts unticked whatever
        ' the rows hold.
        fgVoucherGroups.SetCellCheck(0, 0, CheckEnum.Unchecked)
        With bsVoucherGroups
            .MoveFirst()
            For intGroup As Integer = 0 To .Count - 1
                drTemp = .Current
                sVoucherGrp = sVoucherGrp & "|" & drTemp.Row.Item("T71_VOUCHER_GROUP")
                bChecked = False
                If gdsFilter.Tables("ExtraVoucherGrps").Rows.Count > 0 Then
                    For iRow = 0 To gdsFilter.Tables("ExtraVoucherGrps").Rows.Count - 1
                        ' Linear search of the saved groups: each group costs one pass over
                        ' ExtraVoucherGrps, stopping at the first match.
                        If gdsFilter.Tables("ExtraVoucherGrps").Rows(iRow).Item(0) = drTemp.Row.Item("T71_VOUCHER_GROUP") Then
                            bChecked = True
                            Exit For
                        End If
                    Next iRow
                End If
                ' The row is built as tab-separated text: the Boolean becomes "True" or "False"
                ' for the check column, then the group code and the description.
                fgVoucherGroups.AddItem(bChecked & vbTab & drTemp.Row.Item("T71_VOUCHER_GROUP") & vbTab & _
                                        drTemp.Row.Item("T71_VOUCHER_DESC"))
                .MoveNext()
            Next
        End With
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rebuilds the display form of each stored voucher: the first two characters, a dot, then six
    ''' characters from index 2. For example, "AB123456" shows as "AB.123456". A stored value
    ''' shorter than 8 characters cannot be split this way.
    ''' </summary>
    Private Sub LoadExtraVouchers()
        Dim iRow As Integer
        Dim dtTemp As DataTable

        ' The new-row line is turned off while rows are appended from code and turned back on
        ' afterwards, so the user can still type new rows.
        fgExtraVouchers.AllowAddNew = False
        dtTemp = gdsFilter.Tables("ExtraVouchers")
        If dtTemp.Rows.Count > 0 Then
            For iRow = 0 To dtTemp.Rows.Count - 1
                fgExtraVouchers.AddItem(dtTemp.Rows(iRow).Item(0).ToString(0) & dtTemp.Rows(iRow).Item(0).ToString(1) & "." & _
                                        dtTemp.Rows(iRow).Item(0).ToString.Substring(2, 6))
            Next iRow
        End If
        dtTemp = Nothing
        fgExtraVouchers.AllowAddNew = True
    End Sub

    Private Sub fgExtraVouchers_BeforeAddRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgExtraVouchers.BeforeAddRow
        ' A new row is refused when its index would be 42.
        If e.Row = 42 Then
            e.Cancel = True
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If UpdateFilterDataSet() Then
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when every non-empty voucher cell passes ValidVoucherNumber. On the first
    ''' failure it returns False (the function's default), and the form stays open.
    ''' </summary>
    Private Function UpdateFilterDataSet() As Boolean
        Dim Voucher(0) As String
        Dim iRow As Integer
        ' Kept so that a rejected voucher puts the filter back as it was, and Cancel then leaves it.
        Dim dsSaved As DataSet = gdsFilter.Copy

        With fgVoucherGroups
            gdsFilter.Tables("ExtraVoucherGrps").Rows.Clear()
            ' Row 0 is the header, so data rows start at 1; only ticked rows have their group code
            ' (column 1) saved.
            For iRow = 1 To .Rows.Count - 1
                If CBool(.Item(iRow, 0)) Then
                    gdsFilter.Tables("ExtraVoucherGrps").Rows.Add(.Item(iRow, 1))
                End If
            Next iRow
        End With

        With fgExtraVouchers
            gdsFilter.Tables("ExtraVouchers").Clear()
            For iRow = 1 To .Rows.Count - 1
                Voucher(0) = .Item(iRow, 0)
                If Not Voucher(0) Is Nothing Then
                    ' The whole dataset is rolled back from the copy, so the group changes made
                    ' just above are undone as well.
                    If Not ValidVoucherNumber(Voucher, iRow) Then
                        gdsFilter.Clear()
                        gdsFilter.Merge(dsSaved)
                        Exit Function
                    End If
                    ' The dot is stripped so the table gets the 8-character form that
                    ' LoadExtraVouchers splits again, e.g. "AB.123456" becomes "AB123456".
                    gdsFilter.Tables("ExtraVouchers").Rows.Add(Replace(Voucher(0), ".", ""))
                End If
            Next iRow
        End With
        Return True
    End Function

    ''' <summary>
    ''' Only the length is checked: 9 characters when a dot is present, otherwise 8. For example,
    ''' "AB.123456" passes and "AB.12345" fails. On failure the message is shown and the offending
    ''' grid row is selected for correction.
    ''' </summary>
    Private Function ValidVoucherNumber(ByVal Voucher As String(), ByVal Row As Integer) As Boolean
        ValidVoucherNumber = True
        If Voucher(0).Contains(".") Then
            If Len(Voucher(0)) <> 9 Then ValidVoucherNumber = False
        Else
            If Len(Voucher(0)) <> 8 Then ValidVoucherNumber = False
        End If
        If Not ValidVoucherNumber Then
            MsgBox("""Voucher Number"" is Invalid.", vbExclamation, My.Application.Info.Title)
            fgExtraVouchers.Focus()
            fgExtraVouchers.Select(Row, 0)
        End If
    End Function

    Private Sub fgVoucherGroups_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgVoucherGroups.AfterEdit
        Dim iRow As Integer

        ' Editing the header checkbox copies its new state to every data row.
        If e.Col = 0 And e.Row = 0 Then
            For iRow = 1 To fgVoucherGroups.Rows.Count - 1
                fgVoucherGroups.SetCellCheck(iRow, 0, fgVoucherGroups.GetCellCheck(0, 0))
            Next iRow
        End If
    End Sub

    ''' <summary>
    ''' Y ticks and N unticks every row between Row and RowSel. When the selection was made upwards,
    ''' for example Row=5 and RowSel=2, the first loop runs zero times and bChecked stays False, so
    ''' the reversed loop from RowSel to Row does the work.
    ''' </summary>
    Private Sub fgVoucherGroups_KeyPress(sender As Object, e As KeyPressEventArgs) Handles fgVoucherGroups.KeyPress
        Dim iRow As Integer
        Dim bChecked As Boolean
        If UCase(e.KeyChar) = "Y" Then
            For iRow = fgVoucherGroups.Row To fgVoucherGroups.RowSel
                fgVoucherGroups.Rows(iRow)(0) = True
                bChecked = True
            Next iRow
            If Not bChecked Then
                For iRow = fgVoucherGroups.RowSel To fgVoucherGroups.Row
                    fgVoucherGroups.Rows(iRow)(0) = True
                Next iRow
            End If
        ElseIf UCase(e.KeyChar) = "N" Then
            For iRow = fgVoucherGroups.Row To fgVoucherGroups.RowSel
                fgVoucherGroups.Rows(iRow)(0) = False
                bChecked = True
            Next iRow
            If Not bChecked Then
                For iRow = fgVoucherGroups.RowSel To fgVoucherGroups.Row
                    fgVoucherGroups.Rows(iRow)(0) = False
                Next iRow
            End If
        End If
    End Sub

    Private Sub frmExtraVouchers_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        BringToFront()
    End Sub


    Private Sub fgVoucherGroups_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgVoucherGroups.SelChange
        ' The selection is kept in the check column, so a multi-row selection always spans the
        ' cells the Y/N keys change.
        fgVoucherGroups.ColSel = 0
    End Sub

    Private Sub btnSelectVG_Click(sender As Object, e As EventArgs)
        SelectVGs()
    End Sub

    ''' <summary>
    ''' Ticks all groups from txtFromVG to txtToVG inclusive, compared as strings on column 1, after
    ''' sorting that column ascending. For example, with groups A1, B2, C3 and D4, From "B0" and To
    ''' "C9" tick B2 and C3. Any sort the user had applied is restored afterwards, and the grid is
    ''' scrolled to the first ticked group.
    ''' </summary>
    Private Sub SelectVGs()
        Dim startRow As Integer = -1
        Dim endRow As Integer = -1
        Dim StartVoucherGroup As String = txtFromVG.Text
        Dim EndVoucherGroup As String = txtToVG.Text
        Dim iRow As Integer
        Dim i As Integer

        Dim col As C1.Win.C1FlexGrid.Column = Nothing
        If Not fgVoucherGroups.SortColumn Is Nothing Then
            col = fgVoucherGroups.SortColumn
        End If
        ' Sort by Voucher Group. Needed to compare with Start and End
        fgVoucherGroups.Sort(SortFlags.Ascending, 1)

        If Len(EndVoucherGroup) > 0 Then
            If StartVoucherGroup <= EndVoucherGroup Then
                For iRow = 1 To fgVoucherGroups.Rows.Count - 1
                    ' Because the rows are sorted, the first row at or above From is the range
                    ' start. StartVoucherGroup is replaced by that row's actual code so the later
                    ' FindRow can find it again after re-sorting.
                    If fgVoucherGroups.Rows(iRow)(1).ToString >= StartVoucherGroup AndAlso startRow = -1 Then
                        startRow = iRow
                        StartVoucherGroup = fgVoucherGroups.Rows(iRow)(1).ToString
                    End If
                    ' Every row at or below To overwrites endRow, so it ends on the last such row
                    ' in sorted order.
                    If fgVoucherGroups.Rows(iRow)(1).ToString <= EndVoucherGroup Then
                        endRow = iRow
                    End If
                Next iRow
            Else
                MsgBox("""To"" value is less then ""From""", vbExclamation, My.Application.Info.Title)
                txtFromVG.Text = ""
                txtToVG.Text = ""
                txtFromVG.Focus()
                Exit Sub
            End If
        End If

        ' When no range scan ran (the To box is empty), both ends fall back to an exact match of
        ' the typed codes.
        If startRow = -1 Then
            startRow = fgVoucherGroups.FindRow(StartVoucherGroup, 1, 1, False)
        End If
        If endRow = -1 Then
            endRow = fgVoucherGroups.FindRow(EndVoucherGroup, 1, 1, False)
        End If

        If startRow > -1 And endRow > -1 And startRow <= endRow Then
            fgVoucherGroups.SetCellCheck(startRow, 0, CheckEnum.Checked)
            For i = startRow To endRow
                fgVoucherGroups.SetCellCheck(i, 0, CheckEnum.Checked)
            Next i
        End If

        If Not col Is Nothing Then
            ' Back to original sort
            fgVoucherGroups.Sort(col.Sort, col.Index)
        End If

        If startRow > -1 Then
            fgVoucherGroups.TopRow = fgVoucherGroups.FindRow(StartVoucherGroup, 1, 1, False)
        End If
        txtFromVG.Text = ""
        txtToVG.Text = ""
        txtFromVG.Focus()
    End Sub

    Private Sub txtFromVG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFromVG.KeyPress
        e.KeyChar = UCase(e.KeyChar)
    End Sub

    Private Sub txtFromVG_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFromVG.KeyUp
        ' Two characters complete a group code, so focus moves on to the To box.
        If Len(txtFromVG.Text) > 1 Then txtToVG.Focus()
    End Sub

    Private Sub txtToVG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToVG.KeyPress
        e.KeyChar = UCase(e.KeyChar)
    End Sub

    Private Sub txtToVG_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtToVG.KeyUp
        ' Typing the second character of To runs the range selection immediately.
        If Len(txtToVG.Text) > 1 And Len(txtToVG.Text) < 3 Then SelectVGs()
    End Sub

    Private Sub txtExtraVNo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtExtraVNo.KeyUp
        ' Six digits are a complete number and are added at once. Pressing Enter earlier left-pads
        ' with zeros, so "42" becomes "000042".
        If Len(txtExtraVNo.Text) > 5 And Len(txtExtraVNo.Text) < 7 Then
            AddExtraVoucher()
        ElseIf e.KeyValue = Keys.Enter Then
            txtExtraVNo.Text = txtExtraVNo.Text.PadLeft(6, "0")
            AddExtraVoucher()
        End If
    End Sub

    ''' <summary>
    ''' Adds "GG.NNNNNN" to the vouchers grid when the group is exactly two characters of A–Z or 0–9
    ''' and the number is digits only. Both boxes are cleared and focus returns to the group box
    ''' whether or not the entry was accepted.
    ''' </summary>
    Private Sub AddExtraVoucher()
        Dim rRegex As New Regex("^[0-9]+$")
        Dim rRegexAlphaNum As New Regex("^[A-Z0-9]+$")
        If Not rRegexAlphaNum.IsMatch(txtExtraVG.Text) _
            Or Not Len(txtExtraVG.Text) = 2 Then
            If Len(txtExtraVG.Text) = 0 Then
                MsgBox("Voucher Group is required for the Extra Voucher.", vbExclamation, My.Application.Info.Title)
            Else
                MsgBox("Voucher Group is invalid for the Extra Voucher.", vbExclamation, My.Application.Info.Title)
            End If
        Else
            If rRegex.IsMatch(txtExtraVNo.Text) Then
                fgExtraVouchers.AllowAddNew = False
                fgExtraVouchers.AddItem(txtExtraVG.Text & "." & txtExtraVNo.Text)
                fgExtraVouchers.AllowAddNew = True
            Else
                MsgBox("Voucher Number is invalid for the Extra Voucher.", vbExclamation, My.Application.Info.Title)
            End If
        End If
        txtExtraVNo.Text = ""
        txtExtraVG.Text = ""
        txtExtraVG.Focus()
    End Sub

    Private Sub txtExtraVG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtExtraVG.KeyPress
        e.KeyChar = UCase(e.KeyChar)
    End Sub

    Private Sub txtExtraVG_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtExtraVG.KeyUp
        ' A two-character group is complete, so focus moves to the voucher number box.
        If Len(txtExtraVG.Text) > 1 Then txtExtraVNo.Focus()
    End Sub

    ''' <summary>
    ''' Help keys are handled first. Other keys go to the base implementation, and when the help
    ''' handler consumes the key the function returns False, its default.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If Not ProcessCmdKeyForHelp(keyData, Me) Then
            ProcessCmdKey = MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

End Class
