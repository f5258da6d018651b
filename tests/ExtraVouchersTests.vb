Imports ALVEVIK
Imports Xunit

Public Class ExtraVouchersTests
    Implements IDisposable

    Private ReadOnly fma As FMAClient_Interface = Component.Start()
    Private ReadOnly frmStatements As frmFilter

    Public Sub New()
        ' The stored groups and vouchers are cleared first, so a test sees only what it adds
        ' itself.
        gdsFilter.Tables("ExtraVouchers").Clear()
        gdsFilter.Tables("ExtraVoucherGrps").Clear()
        ' An empty second argument opens the statements filter form, which Single below requires
        ' to be the only one open.
        fma.Communicate(False, "")
        frmStatements = Application.OpenForms.OfType(Of frmFilter).Single
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        fma.Quit()
    End Sub

    Private Function OpenDialog() As frmExtraVouchers
        frmStatements.btnExtraVouchers.PerformClick()
        ' While the dialog is open, the main panel of the statements form is disabled.
        Assert.False(frmStatements.pnlMain.Enabled)
        Return Application.OpenForms.OfType(Of frmExtraVouchers).Single
    End Function

    Private Shared Sub Type(ByVal txt As TextBox, ByVal Text As String, Optional ByVal Key As Keys = Keys.A)
        txt.Text = Text
        ' The text is set before the key is raised so the form's key up handling sees the new
        ' value, and tests pass Enter where the typed voucher should be added.
        Raise(txt, "OnKeyUp", New KeyEventArgs(Key))
    End Sub

    ''' <summary>
    ''' Types a voucher into the extra vouchers grid's row, as the user does in its editor.
    ''' </summary>
    Private Shared Sub TypeVoucher(ByVal frm As frmExtraVouchers, ByVal Row As Integer, ByVal Text As String)
        frm.fgExtraVouchers.Select(Row, 0)
        ' A key press on the selected cell opens the grid's editor, a TextBox child that Single
        ' requires to be the only one, and Enter in it commits the text.
        Raise(frm.fgExtraVouchers, "OnKeyPress", New KeyPressEventArgs(Text(0)))
        Type(frm.fgExtraVouchers.Controls.OfType(Of TextBox).Single, Text)
        Raise(frm.fgExtraVouchers.Controls.OfType(Of TextBox).Single, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    Private Shared Function Ticked(ByVal frm As frmExtraVouchers) As String()
        ' Row 0 is the header, column 0 holds the tick and column 1 holds the group code.
        Return Enumerable.Range(1, frm.fgVoucherGroups.Rows.Count - 1).Where(Function(r) frm.fgVoucherGroups.GetCellCheck(r, 0) = CheckEnum.Checked).Select(Function(r) CStr(frm.fgVoucherGroups(r, 1))).ToArray
    End Function

    <Fact>
    Public Sub OkStoresTickedGroupsAndVouchersAndReopeningShowsThem()
        Dim frm As frmExtraVouchers = OpenDialog()
        Assert.Equal({"AB", "CL", "PR", "RI", "ZZ"}, Enumerable.Range(1, frm.fgVoucherGroups.Rows.Count - 1).Select(Function(r) CStr(frm.fgVoucherGroups(r, 1))))

        Type(frm.txtFromVG, "CL")
        Type(frm.txtToVG, "RI")
        Type(frm.txtExtraVG, "ZZ")
        Type(frm.txtExtraVNo, "900001")
        frm.btnOK.PerformClick()

        Assert.True(frmStatements.pnlMain.Enabled And frmStatements.btnPreview.Enabled)
        ' The range CL to RI is stored as its three groups, leaving out AB and ZZ, and the extra
        ' voucher is stored without its dot.
        Assert.Equal({"CL", "PR", "RI"}, gdsFilter.Tables("ExtraVoucherGrps").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal({"ZZ900001"}, gdsFilter.Tables("ExtraVouchers").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))

        frm = OpenDialog()
        Assert.Equal({"CL", "PR", "RI"}, Ticked(frm))
        ' The voucher is stored as ZZ900001 but shown with a dot between the group and the number.
        Assert.Equal("ZZ.900001", frm.fgExtraVouchers(1, 0))
        frm.btnCancel.PerformClick()
    End Sub

    <Fact>
    Public Sub CancelLeavesTheFilterAsItWas()
        gdsFilter.Tables("ExtraVoucherGrps").Rows.Add("AB")
        gdsFilter.Tables("ExtraVouchers").Rows.Add("ZZ900001")
        Dim frm As frmExtraVouchers = OpenDialog()
        ' Only the stored group is ticked on opening, as the filter was set above.
        Assert.Equal({"AB"}, Ticked(frm))
        Type(frm.txtFromVG, "AB")
        Type(frm.txtToVG, "ZZ")
        ' An OK refused for a wrong voucher keeps nothing of what it had begun to store.
        TypeVoucher(frm, 2, "PR.12345")
        Using msgs As New MessageBoxes
            frm.btnOK.PerformClick()
            Assert.Single(msgs.Texts)
        End Using
        frm.btnCancel.PerformClick()
        Assert.Equal({"AB"}, gdsFilter.Tables("ExtraVoucherGrps").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal({"ZZ900001"}, gdsFilter.Tables("ExtraVouchers").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.True(frmStatements.pnlMain.Enabled)
    End Sub

    <Fact>
    Public Sub HeaderTickAndReversedRange()
        Dim frm As frmExtraVouchers = OpenDialog()
        ' Row 0, column 0 is the header's tick, so one press ticks all five groups and a second
        ' press clears them.
        Dim rectTick As Rectangle = frm.fgVoucherGroups.GetCellRect(0, 0)
        Dim eClick As New MouseEventArgs(MouseButtons.Left, 1, rectTick.X + 5, rectTick.Y + 5, 0)
        Raise(frm.fgVoucherGroups, "OnMouseDown", eClick)
        Assert.Equal(5, Ticked(frm).Length)
        Raise(frm.fgVoucherGroups, "OnMouseDown", eClick)
        Assert.Empty(Ticked(frm))

        Using msgs As New MessageBoxes
            Type(frm.txtFromVG, "RI")
            Type(frm.txtToVG, "AB")
            Assert.Equal({"""To"" value is less then ""From"""}, msgs.Texts)
        End Using
        frm.btnCancel.PerformClick()
    End Sub

    <Fact>
    Public Sub VoucherNumberRules()
        Dim frm As frmExtraVouchers = OpenDialog()
        Using msgs As New MessageBoxes
            ' In order, these are a number with no group, a one-letter group, then a letter inside
            ' the number, and each of the three faults gives one message.
            Type(frm.txtExtraVNo, "123456")
            Type(frm.txtExtraVG, "Z")
            Type(frm.txtExtraVNo, "123456")
            Type(frm.txtExtraVG, "AB")
            Type(frm.txtExtraVNo, "12A456")
            Assert.Equal({"Voucher Group is required for the Extra Voucher.", "Voucher Group is invalid for the Extra Voucher.", "Voucher Number is invalid for the Extra Voucher."}, msgs.Texts)
        End Using
        Type(frm.txtExtraVG, "PR")
        Type(frm.txtExtraVNo, "123", Keys.Enter)
        ' Enter adds the voucher to the grid with the number padded to six digits, so 123 becomes
        ' 000123.
        Assert.Equal("PR.000123", frm.fgExtraVouchers(1, 0))

        ' A voucher of the wrong length, typed into the grid, keeps the dialog open at its row.
        TypeVoucher(frm, 2, "PR.12345")
        ' Row 0 is the header, rows 1 and 2 hold the two vouchers, and one more row follows.
        Assert.Equal(4, frm.fgExtraVouchers.Rows.Count)
        Using msgs As New MessageBoxes
            frm.btnOK.PerformClick()
            Assert.Equal({"""Voucher Number"" is Invalid."}, msgs.Texts)
        End Using
        ' The refused OK leaves the grid on row 2, the five-digit voucher.
        Assert.Equal(2, frm.fgExtraVouchers.Row)
        Assert.False(frm.IsDisposed)
        frm.btnCancel.PerformClick()
    End Sub

End Class
