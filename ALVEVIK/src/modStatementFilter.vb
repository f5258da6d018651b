''' <summary>
''' The Statements filter's values, set by frmFilter and read by clsStatementDocument, and the SQL
''' pieces built from them. Each piece is "" when its field is empty, else starts with " And ".
''' </summary>
Module modStatementFilter

    Public gstrAccountFrom As String
    Public gstrAccountTo As String
    Public gdateBookTo As Date
    ''' <summary>
    ''' Nothing for all currencies, else the currency symbol.
    ''' </summary>
    Public gstrCurrency As String
    Public gblnExternal As Boolean
    Public gblnCombined As Boolean
    Public gblnFlaggedItems As Boolean
    Public gblnExtraVouchers As Boolean
    Public gblnNoRows As Boolean
    Public gstrVoucherGroupFrom As String = ""
    Public gstrVoucherGroupTo As String = ""
    Public gstrReference As String = ""
    Public gstrClientAccountFrom As String = ""
    Public gstrClientAccountTo As String = ""

    ''' <summary>
    ''' The extra vouchers ("ExtraVouchers", group and number without the dot) and extra voucher
    ''' groups ("ExtraVoucherGrps") that frmExtraVouchers keeps.
    ''' </summary>
    Public gdsFilter As DataSet = NewFilterDataSet()

    Private Function NewFilterDataSet() As DataSet
        Dim ds As New DataSet
        ds.Tables.Add("ExtraVouchers").Columns.Add("Voucher")
        ds.Tables.Add("ExtraVoucherGrps").Columns.Add("VoucherGroup")
        Return ds
    End Function

    ''' <summary>
    ''' The book date up to the as-at date, on an unqualified BOOK_DATE.
    ''' </summary>
    Public Function DateSQLG04() As String
        If DBIsSQLServer() Then
            Return " And " & DateToSQLServer("BOOK_DATE") & " <= CONVERT(DATETIME, '" & Format(gdateBookTo, "yyyyMMdd") & "', 112)"
        Else
            Return " And TO_DATE(TRANSLATE(BOOK_DATE,'ABCDE','01234'),'RRMMDD') <= " & DateToOra(Format(gdateBookTo, "yyyyMMdd"))
        End If
    End Function

    ''' <summary>
    ''' The voucher group range on the voucher, or with History on the history row's voucher key
    ''' (company, then group and number). One bound alone is that one group.
    ''' </summary>
    Public Function VoucherGroupsSQL(ByVal History As Boolean) As String
        Return RangeSQL(If(History, "SUBSTR(HIS.HIS_DBKEY_VOU,4,2)", "SUBSTR(G04_SUB_KEY,7,2)"), gstrVoucherGroupFrom, gstrVoucherGroupTo)
    End Function

    ''' <summary>
    ''' The voucher's reference, starting with the text given.
    ''' </summary>
    Public Function ReferenceSQL() As String
        If gstrReference.Length = 0 Then Return ""
        Return " And SUBSTR(G04_DATA_1,33,12) LIKE '" & gstrReference.Replace("'", "''") & "%'"
    End Function

    ''' <summary>
    ''' The client (contra) account range of the voucher's history row. A voucher without one has
    ''' no contra account and falls outside the range, whether or not the SQL already keeps to
    ''' history rows (SQLHasLEDG).
    ''' </summary>
    Public Function ClientAccountSQL(ByVal SQLHasLEDG As Boolean) As String
        Return RangeSQL("HIS.CONTRA_ACCOUNT", gstrClientAccountFrom, gstrClientAccountTo)
    End Function

    Private Function RangeSQL(ByVal Field As String, ByVal ValueFrom As String, ByVal ValueTo As String) As String
        If ValueFrom.Length > 0 And ValueTo.Length > 0 Then
            Return " And " & Field & " BETWEEN '" & ValueFrom.Replace("'", "''") & "' AND '" & ValueTo.Replace("'", "''") & "'"
        ElseIf ValueFrom.Length > 0 Or ValueTo.Length > 0 Then
            Return " And " & Field & " = '" & (ValueFrom & ValueTo).Replace("'", "''") & "'"
        End If
        Return ""
    End Function

    ''' <summary>
    ''' " UNION " and strSQL_Temp kept to the extra vouchers and voucher groups in gdsFilter, on the
    ''' voucher's key or with History on the history row's; "" when there are none.
    ''' </summary>
    Public Function ExtraVoucherSQL(ByVal strSQL_Temp As String, ByVal History As Boolean) As String
        Dim lstConditions As New List(Of String)
        Dim strKey As String = If(History, "SUBSTR(HIS.HIS_DBKEY_VOU,4,{0})", "SUBSTR(G04_SUB_KEY,7,{0})")

        For Each kvp In {New KeyValuePair(Of String, Integer)("ExtraVouchers", 8), New KeyValuePair(Of String, Integer)("ExtraVoucherGrps", 2)}
            Dim strValues() As String = gdsFilter.Tables(kvp.Key).Rows.Cast(Of DataRow).Select(Function(r) "'" & r(0).ToString.Replace("'", "''") & "'").ToArray
            If strValues.Length > 0 Then lstConditions.Add(String.Format(strKey, kvp.Value) & " IN (" & String.Join(",", strValues) & ")")
        Next
        If lstConditions.Count = 0 Then Return ""
        Return " UNION " & strSQL_Temp & " And (" & String.Join(" Or ", lstConditions) & ")"
    End Function

End Module
