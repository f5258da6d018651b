' Collects account, book-date and voucher-group filters and exports open-item balances per account
' and currency, split into flagged and unflagged amounts, to a new Excel workbook through
' late-bound COM calls. Export first runs ValidData, then GenerateExportNew, which builds one SQL
' statement from AccountSQL, DateSQL and VoucherSQL and writes the rows cell by cell. A shared
' search dialog fills the From or To account box. Which box it fills is held in
' ctlAccountSearchControl, set by the button click before the dialog is shown and read when the
' dialog returns a value. The filters are reset on load and by Clear.
Imports System.ComponentModel
Imports System.IO
Public Class frmFlaggedUnflaggedBalances

    ''' <summary>
    ''' Late-bound calls can't see Excel's enumerations, so the Excel values the code needs are
    ''' declared here as plain numbers.
    ''' </summary>
    Public Const xlExcel12 As Long = 50
    Public Const xlOpenXMLWorkbook As Long = 51
    Public Const xlOpenXMLWorkbookMacroEnabled As Long = 52
    Public Const xlExcel8 As Long = 56
    Enum xlDataType As Integer
        xlDelimited = 1
        xlFixedWidth
    End Enum

    Public Const xlMaximized As Long = -4137
    Public Const xlNone As Long = -4142
    Public Const xlNormal As Long = -4143
    Public Const xlContinuous As Long = 1
    Public Const xlThin As Long = 2

    Public Const xlHAlignCenter As Long = -4108
    Public Const xlHAlignLeft As Long = -4131
    Public Const xlHAlignRight As Long = -4152

    Public Const xlInsideVertical As Long = 11
    Public Const xlInsideHorizontal As Long = 12


    Public Const xlDown As Long = -4121


    ''' <summary>
    ''' Current-user registry location that GetDefaultPath reads and SetDefaultPath writes for the
    ''' DefaultExportPath value.
    ''' </summary>
    Const Registry_Key = "HKEY_CURRENT_USER\SOFTWARE\VELMENEX Systems\FMAExternalApps\FlaggedUnflaggedBalances"

    ''' <summary>
    ''' Declared WithEvents so FMASearch_ReturnField receives the chosen account; SetupSearch
    ''' creates it on first use and again after it has been closed.
    ''' </summary>
    Private WithEvents FMASearch As frmFMASearch

    ''' <summary>
    ''' Target text box for the next value the search dialog returns.
    ''' </summary>
    Private ctlAccountSearchControl As Control

    Private mdateBookFrom As Date
    Private mdateBookTo As Date

    Private Sub frmFlaggedUnflaggedBalances_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Appends the company code and company name to the designer caption.
        Me.Text = Me.Text & " - (" & User.Company & ") " & gApp.CurrentFMAUser.Company.Name
        InitialiseFilters()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click

        ' The button and cursor are restored on both exits: by hand when validation fails, and in
        ' Finally after the export.
        btnExport.Enabled = False
        Me.Cursor = Cursors.WaitCursor


        If Not ValidData() Then
            Me.Cursor = Cursors.Default
            btnExport.Enabled = True
            Return
        End If

        Try
            GenerateExportNew()
        Finally
            Me.Cursor = Cursors.Default
            btnExport.Enabled = True
        End Try
    End Sub

    Private Sub GenerateExportNew()
        Dim objExcel = New clsExcel
        Dim objApp, objBook, objSheet, objRange As Object

        Dim strSQL As String

        ' The innermost query gives one row per item with its amount split. The middle query sums
        ' per account key and currency. The outer query adds the account name and a currency
        ' symbol. Code '00' takes the company's home currency from T90 and the home amount
        ' OPEN_AMOUNT; other codes take T55's symbol and OPEN_AMOUNT_CURR.
        strSQL = "SELECT SUBSTR(BAL.G01_DBKEY ,4,7) ACCOUNT_NUMBER, FMA_APPS_READ_TRANSLATE(G01.ACCOUNT_NAME) ACCOUNT_NAME, " &
                 " (CASE WHEN BAL.CURRENCY_CODE = '00' THEN T90.T90_HOME_CURRENCY ELSE T55.T55_SYMBOL END) AS CURRENCY_SYMBOL, " &
                 " FLAGGED_CURRENCY_AMOUNT, UNFLAGGED_CURRENCY_AMOUNT, TOTAL_CURRENCY_AMOUNT FROM "
        strSQL = strSQL & "(SELECT G01_DBKEY, CURRENCY_CODE, " & "SUM(FLAGGED_CURRENCY_AMOUNT) FLAGGED_CURRENCY_AMOUNT, SUM(UNFLAGGED_CURRENCY_AMOUNT) UNFLAGGED_CURRENCY_AMOUNT, SUM(TOTAL_CURRENCY_AMOUNT) TOTAL_CURRENCY_AMOUNT FROM (SELECT G01_DBKEY, "
        ' Amounts are held in hundredths, so 12345 becomes 123.45. The SQL Server branch casts to
        ' Decimal first, because dividing one integer by another there would drop the cents. An
        ' item counts as flagged when its history row has a nonzero PERCENTAGE. With no history
        ' row the LEFT JOIN yields NULL, NVL turns it into 0, and the item counts as unflagged.
        ' Each amount lands in exactly one of the two columns, so Flagged plus Unflagged equals
        ' Total.
        If DBIsSQLServer() Then
            strSQL = strSQL & "     (CASE WHEN G04.CURRENCY_CODE = '00' THEN " &
                    "(CAST(OPEN_AMOUNT AS Decimal)/100) ELSE (CAST(OPEN_AMOUNT_CURR AS Decimal)/100) END) AS TOTAL_CURRENCY_AMOUNT, " &
                    "     (CASE WHEN NVL(HIS.PERCENTAGE,0) = 0 THEN 0 ELSE CASE WHEN G04.CURRENCY_CODE = '00' THEN " &
                    "(CAST(OPEN_AMOUNT AS Decimal)/100) ELSE (CAST(OPEN_AMOUNT_CURR AS Decimal)/100) END END) AS FLAGGED_CURRENCY_AMOUNT, " &
                    "     (CASE WHEN NVL(HIS.PERCENTAGE,0) = 0 THEN CASE WHEN G04.CURRENCY_CODE = '00' THEN " &
                    "(CAST(OPEN_AMOUNT AS Decimal)/100) ELSE (CAST(OPEN_AMOUNT_CURR AS Decimal)/100) END ELSE 0 END) AS UNFLAGGED_CURRENCY_AMOUNT, "
        Else
            strSQL = strSQL & "     (CASE WHEN G04.CURRENCY_CODE = '00' THEN " &
                    "(OPEN_AMOUNT/100) ELSE (OPEN_AMOUNT_CURR/100) END) AS TOTAL_CURRENCY_AMOUNT, " &
                    "     (CASE WHEN NVL(HIS.PERCENTAGE,0) = 0 THEN 0 ELSE CASE WHEN G04.CURRENCY_CODE = '00' THEN " &
                    "(OPEN_AMOUNT/100) ELSE (OPEN_AMOUNT_CURR/100) END END) AS FLAGGED_CURRENCY_AMOUNT, " &
                    "     (CASE WHEN NVL(HIS.PERCENTAGE,0) = 0 THEN CASE WHEN G04.CURRENCY_CODE = '00' THEN " &
                    "(OPEN_AMOUNT/100) ELSE (OPEN_AMOUNT_CURR/100) END ELSE 0 END) AS UNFLAGGED_CURRENCY_AMOUNT, "
        End If
        ' The history voucher key is rebuilt from the company prefix, characters 7–14 of the sub
        ' key and a trailing '0'. AccountSQL must come first in the WHERE clause because it always
        ' returns a condition with no leading And, while the other two start with " And".
        strSQL = strSQL & "     G04.CURRENCY_CODE CURRENCY_CODE FROM EUROBS.ESPG04D G04 " &
                    "LEFT JOIN ENKHIS.ENK_HISTORY_D HIS ON SUBSTR(G01_DBKEY ,1,3)||" &
                    "SUBSTR(G04_SUB_KEY,7,8)||'0' = HIS_DBKEY_VOU AND SUBSTR(G04.G01_DBKEY,4,7) = SUBSTR(HIS.HIS_DBKEY_ACC,4,7) AND " &
                    "G04.SERIAL_VOU_NO = HIS.SERIAL_VOU_NO WHERE " & AccountSQL() & DateSQL() & VoucherSQL() & ") bal " &
                    "GROUP BY G01_DBKEY, CURRENCY_CODE) BAL " &
                    "JOIN EUROBS.ESPG01 G01 ON BAL.G01_DBKEY = G01.G01_DBKEY " &
                    "JOIN FMAVIEW.T90_VIEW T90 ON T90.T90_CO = SUBSTR(BAL.G01_DBKEY,1,3) " &
                    "LEFT JOIN FMAVIEW.T55_VIEW_ALL_CO T55 ON T55.T55_SHORT_CODE = BAL.CURRENCY_CODE AND " &
                    "T55.T55_CO = SUBSTR(BAL.G01_DBKEY,1,3) " &
                    "ORDER BY BAL.G01_DBKEY, BAL.CURRENCY_CODE"

        Dim rsExcel As DataView = GetView(strSQL)

        ' Stops before Excel is started when the filters match nothing.
        If rsExcel.Count = 0 Then
            MsgBoxTJ("There are no items for the specified criteria.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
            Exit Sub
        End If

        objApp = objExcel.GetNewExcelObject()

        'Save the current Culture setting
        Dim cultureOnEntry As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        'Set the Culture to US English
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        ' The culture is restored in Finally, so the thread keeps its original culture even if an
        ' Excel call throws.
        Try
            objBook = objApp.Workbooks.Add
            objSheet = objBook.Sheets.Item(1)
            ' Excel stays hidden while cells are filled. Only at the end is it shown and handed to
            ' the user with UserControl, which keeps it open after the references are released.
            objApp.Visible = False

            Dim ws As Object = objSheet

            'Title
            objRange = ws.Columns("A:F")
            objRange.ClearFormats()

            Dim intRow As Integer = 1

            For intCol As Integer = 0 To 5
                ' Chr(intCol + 65) maps column index 0–5 to letters A–F, giving single-cell ranges
                ' such as "C1:C1".
                objRange = ws.Range(Chr(intCol + 1 + 64) & intRow & ":" & Chr(intCol + 1 + 64) & intRow)
                objRange.Font.Bold = True

                Select Case intCol
                    Case 0
                        objRange.Value = "Account"
                        objRange.HorizontalAlignment = xlHAlignLeft
                    Case 1
                        objRange.Value = "Account Name"
                        objRange.HorizontalAlignment = xlHAlignLeft
                    Case 2
                        objRange.Value = "Currency"
                        objRange.HorizontalAlignment = xlHAlignLeft
                    Case 3
                        objRange.Value = "Flagged"
                        objRange.HorizontalAlignment = xlHAlignRight
                    Case 4
                        objRange.Value = "Unflagged"
                        objRange.HorizontalAlignment = xlHAlignRight
                    Case 5
                        objRange.Value = "Total"
                        objRange.HorizontalAlignment = xlHAlignRight
                End Select
            Next

            intRow += 1

            ' Data starts on row 2, and row fields 0–5 follow the SELECT order: account, name,
            ' currency symbol, flagged, unflagged, total.
            For Each rsRow As DataRowView In rsExcel
                For intCol As Integer = 0 To 5
                    objRange = ws.Range(Chr(intCol + 1 + 64) & intRow & ":" & Chr(intCol + 1 + 64) & intRow)
                    If intCol = 0 Then
                        ' The leading apostrophe makes Excel store the account as text, keeping
                        ' leading zeros, and a dot goes after the first digit, so "0123456" shows
                        ' as 0.123456.
                        objRange.Value = "'" & rsRow(0).ToString.Substring(0, 1) & "." & rsRow(0).ToString.Substring(1)
                        objRange.HorizontalAlignment = xlHAlignLeft
                    Else
                        objRange.Value = rsRow(intCol)
                    End If
                Next
                intRow += 1
            Next

            ' Text format is applied after the values are written, so the apostrophe above is what
            ' keeps the accounts as text.
            objRange = ws.Columns("A:C")
            objRange.NumberFormat = "@"
            objRange = ws.Columns("D:F")
            ' NumberFormat always takes en-US separators; Excel shows them in the user's own.
            ' Negatives are shown in parentheses.
            objRange.NumberFormat = "_(#,##0.00_);(#,##0.00)"

            objRange = ws.Columns("A:F")
            objRange.Columns.AutoFit()

            ws = Nothing

            objApp.Visible = True
            objApp.UserControl = True
        Finally
            'Restore the Culture setting
            Threading.Thread.CurrentThread.CurrentCulture = cultureOnEntry

            ' Sheet, book and application are released in the reverse order of their creation.
            objExcel.releaseObject(objSheet)
            objExcel.releaseObject(objBook)
            objExcel.releaseObject(objApp)
        End Try

    End Sub

    Public Function FileIsNotInUse(ByRef sName As String) As Boolean
        Try
            ' FileShare.None makes the open fail if any other process holds the file. Any
            ' exception, including a missing file or denied access, is reported and gives False.
            File.Open(sName, FileMode.Open, FileAccess.Read, FileShare.None).Close()
            Return True
        Catch ex As Exception
            MsgBoxTJ("Unable to access the file." & ControlChars.CrLf & ControlChars.CrLf & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
            Return False
        End Try
    End Function

    Private Function GetDefaultPath() As String
        Dim DefaultExportPath As String = ""

        DefaultExportPath = My.Computer.Registry.GetValue(Registry_Key, "DefaultExportPath", "")
        ' Registry.GetValue returns the "" default when only the value is missing, but Nothing
        ' when the key itself doesn't exist.
        If DefaultExportPath Is Nothing Then
            DefaultExportPath = ""
        End If
        Return DefaultExportPath
    End Function

    Private Sub SetDefaultPath(ByRef FilePath As String)
        My.Computer.Registry.SetValue(Registry_Key, "DefaultExportPath", FilePath)
    End Sub

    ''' <summary>
    ''' Keys are company code + 7-digit account + "00". For company "001" and account 1234567 that
    ''' is '001123456700'. Two bounds give BETWEEN, a single bound gives an exact match, and no
    ''' bounds give the company's whole range. Quotes are doubled to keep the literal intact.
    ''' </summary>
    Private Function AccountSQL() As String

        If txtAccountFrom.Text.Trim.Length > 0 And txtAccountTo.Text.Trim.Length > 0 Then
            Return "G01_DBKEY BETWEEN '" & User.Company & txtAccountFrom.Text.Replace("'", "''") & "00' " &
                "And '" & User.Company & txtAccountTo.Text.Replace("'", "''") & "00' "
        ElseIf txtAccountFrom.Text.Trim.Length > 0 Then
            Return "G01_DBKEY = '" & User.Company & txtAccountFrom.Text.Replace("'", "''") & "00' "
        ElseIf txtAccountTo.Text.Trim.Length > 0 Then
            Return "G01_DBKEY = '" & User.Company & txtAccountTo.Text.Replace("'", "''") & "00' "
        Else
            Return "G01_DBKEY BETWEEN '" & User.Company & "000000000' " &
                "And '" & User.Company & "999999900' "
        End If
    End Function

    Private Function DateSQL() As String

        Dim dFrom As Date
        Dim dTo As Date

        ' An empty date edit leaves that end open, using 1/1/1900 or 12/31/9999 as the bound.
        If IsDBNull(c1deBookDateFrom.Value) Then
            dFrom = #1/1/1900#
        Else
            dFrom = CDate(c1deBookDateFrom.Value)
        End If

        If IsDBNull(c1deBookDateTo.Value) Then
            dTo = #12/31/9999#
        Else
            dTo = CDate(c1deBookDateTo.Value)
        End If

        If DBIsSQLServer() Then
            Return " And " + DateToSQLServer("G04.BOOK_DATE") + " Between CONVERT(DATETIME, '" + Format(dFrom, "yyyyMMdd") + "', 112) And CONVERT(DATETIME, '" + Format(dTo, "yyyyMMdd") + "', 112)"
        Else
            ' On Oracle, BOOK_DATE is text: letters A–E are turned into digits 0–4, and the result
            ' is parsed as RRMMDD before the comparison.
            Return " And TO_DATE(TRANSLATE(G04.BOOK_DATE,'ABCDE','01234'),'RRMMDD') Between " & DateToOra(Format(dFrom, "yyyyMMdd")) & " And " & DateToOra(Format(dTo, "yyyyMMdd"))
        End If
    End Function

    ''' <summary>
    ''' The voucher group is the two characters at position 7 of G04_SUB_KEY, filtered like the
    ''' accounts. With both boxes empty it returns "", so no condition is added.
    ''' </summary>
    Private Function VoucherSQL() As String

        If txtFromVG.Text.Trim.Length > 0 And txtToVG.Text.Trim.Length > 0 Then

            Return " And SUBSTR(G04_SUB_KEY,7,2) BETWEEN '" + txtFromVG.Text.Trim().Replace("'", "''") + "' AND '" + txtToVG.Text.Trim().Replace("'", "''") + "'"
        ElseIf txtFromVG.Text.Trim.Length > 0 Then
            Return " And SUBSTR(G04_SUB_KEY,7,2) = '" + txtFromVG.Text.Trim().Replace("'", "''") + "'"
        ElseIf txtToVG.Text.Trim.Length > 0 Then
            Return " And SUBSTR(G04_SUB_KEY,7,2) = '" + txtToVG.Text.Trim().Replace("'", "''") + "'"
        Else
            Return ""
        End If


    End Function

    Private Function ValidData() As Boolean

        ' Accounts are compared as strings. Validating limits them to 7 digits, so string order
        ' matches numeric order. Each check returns False at the first bad range and moves focus
        ' to its From field.
        If txtAccountFrom.Text.Trim.Length > 0 And txtAccountTo.Text.Trim.Length > 0 AndAlso txtAccountFrom.Text > txtAccountTo.Text Then
            MsgBoxTJ("Account: Invalid range", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
            txtAccountFrom.Focus()
            Return False
        ElseIf Not (IsDBNull(c1deBookDateFrom.Value)) And Not (IsDBNull(c1deBookDateTo.Value)) AndAlso c1deBookDateFrom.Value > c1deBookDateTo.Value Then
            MsgBoxTJ("Book Date: Invalid range", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
            c1deBookDateFrom.Focus()
            Return False
        ElseIf txtFromVG.Text.Trim.Length > 0 And txtToVG.Text.Trim.Length > 0 AndAlso txtFromVG.Text.Trim > txtToVG.Text.Trim() Then
            MsgBoxTJ("Voucher Group: Invalid range", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
            txtFromVG.Focus()
            Return False
        Else
            Return True
        End If

    End Function

    Private Sub SetupSearch()
        ' An existing dialog is reused so its state survives between searches. Once the user
        ' closes it, it is disposed and a new one is built for the current company.
        If FMASearch Is Nothing OrElse FMASearch.IsDisposed Then
            FMASearch = New frmFMASearch
            FMASearch.Company = gApp.CurrentFMAUser.Company.Number
            FMASearch.SearchMode = SearchModes.SEARCH_MODE_SELECT
            FMASearch.SearchType = SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT
        End If
    End Sub

    Private Sub btnSearchAccount_Click(sender As Object, e As EventArgs) Handles btnSearchAccountFrom.Click, btnSearchAccountTo.Click

        SetupSearch()
        ' Name.Substring(16) removes "btnSearchAccount", so btnSearchAccountTo maps to
        ' txtAccountTo. Renaming either control breaks this lookup.
        ctlAccountSearchControl = Controls.Item("txtAccount" + DirectCast(sender, Button).Name.Substring(16))

        ' A dialog that is already open is brought forward instead of shown again; Show(Me) makes
        ' this form its owner.
        If FMASearch.IsHandleCreated And FMASearch.Visible Then
            FMASearch.Focus()
        Else
            FMASearch.Show(Me)
        End If

    End Sub

    Private Sub FMASearch_ReturnField(ByVal value As String) Handles FMASearch.ReturnField
        CType(ctlAccountSearchControl, TextBox).Text = value
    End Sub

    Private Sub txtAccount_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles txtAccountFrom.Validating, txtAccountTo.Validating
        With CType(sender, TextBox)
            ' And binds tighter than Or, so an empty box or exactly 7 characters accepted by
            ' IsNumber passes. Otherwise Cancel keeps the focus in the box.
            e.Cancel = Not (IsNumber(.Text) And .Text.Length = 7 Or .Text.Length = 0)
        End With
        If e.Cancel Then
            MsgBoxTJ("Account Number must 7 digits.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me.Text)
        End If
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        InitialiseFilters()
    End Sub

    ''' <summary>
    ''' Shared by Load and Clear, so the starting state and the cleared state stay the same.
    ''' </summary>
    Private Sub InitialiseFilters()
        c1deBookDateFrom.Value = "0"
        c1deBookDateTo.Value = "0"
        txtAccountFrom.Text = ""
        txtAccountTo.Text = ""
        txtFromVG.Text = ""
        txtToVG.Text = ""
    End Sub

End Class
