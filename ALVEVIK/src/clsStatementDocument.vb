Imports C1.C1Report
Imports System.Windows.Forms
Imports System.Data.OleDb

''' <summary>
''' Builds a statement report from an embedded layout and binds it to two query results: voucher
''' rows for the body and account header rows for the srHeader subreport. It also rewrites outline
''' labels as the report adds outline entries. Both queries are built from global selections such as
''' the account range, currency, combined, external, flagged and extra-voucher settings, and they
''' branch on DBIsSQLServer wherever the SQL Server and Oracle dialects differ.
''' </summary>
Public Class clsStatementDocument
    Private mdvVouchers As DataView
    Private mdvHeader As DataView

    ''' <summary>
    ''' WithEvents is needed for Report_AddOutlineEntry to be called.
    ''' </summary>
    Private WithEvents Report As New C1Report
    ''' <summary>
    ''' Reset to False on every GroupHeader2 outline entry, and set True only when a blank contra
    ''' label is replaced by a single space.
    ''' </summary>
    Private mblnLastContraAccountOutlineWasBlank As Boolean
    Private strHomeCurrency As String

    ''' <summary>
    ''' Voucher row count from the most recent GetReport call. It stays 0 until GetReport has run.
    ''' </summary>
    Private mintRows As Integer = 0
    ReadOnly Property RowsReturned() As Integer
        Get
            Return mintRows
        End Get
    End Property

    ''' <summary>
    ''' Each call reloads the layout into the same Report instance, so the AddOutlineEntry handler
    ''' stays attached. The connection strings and record sources are then emptied, and the DataView
    ''' results are assigned as recordsets, so the data comes from GetView and not from the layout's
    ''' own source settings.
    ''' </summary>
    Public Function GetReport() As C1Report

        Dim doc As New System.Xml.XmlDocument
        ' The XML resource holds the report definition, and Load picks the report named "VALDETIA
        ' Statement" from it.
        doc.LoadXml(My.Resources.Statement)
        Report.Load(doc, "VALDETIA Statement")
        'Add the data sources to the report
        Report.DataSource.ConnectionString = ""
        ' The main report and the srHeader subreport are both cleared, because each gets its data
        ' through a Recordset assigned below.
        Report.Fields.Item("srHeader").Subreport.DataSource.ConnectionString = ""

        ' Record sources are emptied for both before the recordsets are assigned, so neither keeps
        ' a query from the loaded layout.
        Report.DataSource.RecordSource = ""
        Report.Fields.Item("srHeader").Subreport.DataSource.RecordSource = ""

        ' VoucherSQL is built from the current global selections, so a change to a selection only
        ' shows after GetReport is called again.
        Dim dv As DataView = GetView(VoucherSQL)
        ' RowsReturned counts voucher rows only and is refreshed on each call.
        mintRows = dv.Count
        Report.DataSource.Recordset = dv
        ' The header view uses the same company and account range as the voucher view, so each
        ' account in the range gets its heading data.
        Report.Fields.Item("srHeader").Subreport.DataSource.Recordset = GetView(HeaderSQL)
        ' External statements print landscape, and all others print portrait.
        If gblnExternal Then
            Report.Layout.Orientation = C1.C1Report.OrientationEnum.Landscape
        Else
            Report.Layout.Orientation = C1.C1Report.OrientationEnum.Portrait
        End If

        ' The caller gets the field instance itself, which keeps the report that is rendered the
        ' one whose outline events this class handles.
        Return Report
    End Function

    ''' <summary>
    ''' Produces one row per account in the range. The inner derived table CMD reads account rows
    ''' from ESPG01 and joins them to the company name, ledger title, master address and country.
    ''' The outer query then left-joins the T62 group and the COMD derived table, which holds the
    ''' '0000000' row of the same company. Text columns are passed through FMA_APPS_READ_TRANSLATE
    ''' at the outer level.
    ''' </summary>
    Public Function HeaderSQL() As String
        Dim strSQL As String
        ' ACCNoWithDot takes the first digit, a dot and the next six digits, so "1234567" becomes
        ' "1.234567". The two T77 lookups are used as scalar values, so each must match at most
        ' one row for a given administration code and company.
        strSQL = "SELECT CMD.COMPANY_NUMBER, FMA_APPS_READ_TRANSLATE(CMD.COMPANY_NAME) COMPANY_NAME, " & _
                "FMA_APPS_READ_TRANSLATE(COMD.ADDRESS_LINE_1) CO_ADDRESS_LINE_1, " & _
                "FMA_APPS_READ_TRANSLATE(COMD.ADDRESS_LINE_2) CO_ADDRESS_LINE_2, " & _
                "FMA_APPS_READ_TRANSLATE(COMD.ADDRESS_LINE_3) CO_ADDRESS_LINE_3, " & _
                "FMA_APPS_READ_TRANSLATE(COMD.ADDRESS_LINE_4) CO_ADDRESS_LINE_4, " & _
                "FMA_APPS_READ_TRANSLATE(COMD.POSTCODE) CO_POSTCODE," & _
                "FMA_APPS_READ_TRANSLATE(COMD.TELEPHONE) TELEPHONE, " & _
                "FMA_APPS_READ_TRANSLATE(COMD.FAX) FAX, " & _
                "ACCOUNT_NUMBER, SUBSTR(ACCOUNT_NUMBER,1,1) || '.' || SUBSTR(ACCOUNT_NUMBER,2,6) as ACCNoWithDot, " & _
                "FMA_APPS_READ_TRANSLATE(ACCOUNT_NAME) ACCOUNT_NAME, " & _
                "FMA_APPS_READ_TRANSLATE(CREDITOR_NAME) as FULL_NAME, " & _
                "LEDGER_NUMBER, FMA_APPS_READ_TRANSLATE(LEDGER_NAME) LEDGER_NAME, " & _
                "FMA_APPS_READ_TRANSLATE(CREDITOR_NAME) CREDITOR_NAME, " & _
                "FMA_APPS_READ_TRANSLATE(CMD.ADDRESS_LINE_1) ADDRESS_LINE_1, " & _
                "FMA_APPS_READ_TRANSLATE(CMD.ADDRESS_LINE_2) ADDRESS_LINE_2, " & _
                "FMA_APPS_READ_TRANSLATE(CMD.ADDRESS_LINE_3) ADDRESS_LINE_3, " & _
                "FMA_APPS_READ_TRANSLATE(CMD.ADDRESS_LINE_4) ADDRESS_LINE_4," & _
                "FMA_APPS_READ_TRANSLATE(CMD.POSTCODE) POSTCODE, " & _
                "ACCOUNT_STATUS, " & _
                "(SELECT FMA_APPS_READ_TRANSLATE(T77_ADMINISTRATION_CODE_NAME) FROM FMAVIEW.T77_VIEW_ALL_CO WHERE T77_ADMINISTRATION_CODE = ADMINISTRATION_CODE AND T77_CO = CMD.COMPANY_NUMBER) AS T77_CONTACT_NAME, " & _
                "(SELECT FMA_APPS_READ_TRANSLATE(T77_TELEPHONE) FROM FMAVIEW.T77_VIEW_ALL_CO WHERE T77_ADMINISTRATION_CODE = ADMINISTRATION_CODE AND T77_CO = CMD.COMPANY_NUMBER) AS T77_TELEPHONE_NUMBER, " & _
                "CMD.COUNTRY_CODE, FMA_APPS_READ_TRANSLATE(CMD.COUNTRY) COUNTRY, "

        ' Both branches alias the group column T62_GROUP. On SQL Server it is the first 32
        ' characters of PAR_DATA from the generic PAR_TABLES join below, and on Oracle it comes
        ' from the T62 view's own column.
        If DBIsSQLServer() Then
            strSQL = strSQL & " FMA_APPS_READ_TRANSLATE(SUBSTRING(T62.PAR_DATA,1,32)) T62_GROUP, "
        Else
            strSQL = strSQL & " FMA_APPS_READ_TRANSLATE(T62.T62_GROUP) T62_GROUP, "
        End If
        ' Inside CMD, G01_DBKEY is sliced by position. For the key "001" + "1234567" + "00",
        ' COMPANY_NUMBER is "001", ACCOUNT_NUMBER is "1234567" and LEDGER_NUMBER is "1".
        strSQL = strSQL & " CMD.POSTCODE_LINE, FMA_APPS_READ_TRANSLATE(COMD.COUNTRY) AS CO_COUNTRY, " & _
                "FMA_APPS_READ_TRANSLATE(COMD.EMAIL) AS EMAIL " & _
                "FROM (SELECT SUBSTR(G.G01_DBKEY,1,3) AS COMPANY_NUMBER, " & _
                "R.T90_COMPANY_NAME AS COMPANY_NAME, " & _
                "SUBSTR(G.G01_DBKEY,4,7) AS ACCOUNT_NUMBER, " & _
                "G.ACCOUNT_NAME AS ACCOUNT_NAME, " & _
                "SUBSTR(G.G01_DBKEY,4,1) AS LEDGER_NUMBER, " & _
                "S.T95_TITLE AS LEDGER_NAME,"
        If DBIsSQLServer() Then
            strSQL = strSQL & _
                    " SUBSTRING((SUBSTRING(ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::',1, " & _
                    "    (CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') - 1))),1,32) AS CREDITOR_NAME, " & _
                    "SUBSTRING(	(SUBSTRING(ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::'," & _
                    "	(CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') + 1), " & _
                    "	(CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', " & _
                    "CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') + 1) - " & _
                    "	CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') - 1))),1,32) AS ADDRESS_LINE_1, " & _
                    "SUBSTRING((SUBSTRING(ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::'," & _
                    "	(CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::',CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') + 1) + 1), " & _
                    "	(CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') + 1) + 1) - " & _
                    "	CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::',CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') + 1) - 1))),1,32) AS ADDRESS_LINE_2, " & _
                    "SUBSTRING((SUBSTRING(ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::'," & _
                    "	(CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') + 1) + 1) + 1), " & _
                    "	(CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') + 1) + 1) + 1) - " & _
                    "	CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') + 1) + 1) - 1))),1,32)AS ADDRESS_LINE_3, " & _
                    "SUBSTRING((SUBSTRING(ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::'," & _
                    "	(CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::',CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') + 1) + 1) + 1) + 1), " & _
                    "	(CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') + 1) + 1) + 1) + 1) - " & _
                    "	CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::',CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::', CHARINDEX(':', ISNULL(G.NAME_ADDRESS, '')+ISNULL(M.ADDRESS_LINE_4, '')+ISNULL(M.ADDRESS_LINE_5, '')+'::::::') + 1) + 1) + 1) - 1))),1,32)AS ADDRESS_LINE_4, " & _
                 " (CASE WHEN [TTA_POSTCODE_LINE] IS NULL THEN -1 ELSE RTRIM([TTA_POSTCODE_LINE]) END) AS POSTCODE_LINE, "
        Else
            ' Same split as the SQL Server branch. INSTR's fourth argument picks the nth colon
            ' directly, and Oracle's || treats NULL as empty, so no NVL is needed.
            strSQL = strSQL & " SUBSTR((SUBSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',1,(INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,1) - 1))),1,32) AS CREDITOR_NAME, " & _
                    "SUBSTR((SUBSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',(INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,1) + 1), (INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,2) - INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,1) - 1))),1,32) AS ADDRESS_LINE_1, " & _
                    "SUBSTR((SUBSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',(INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,2) + 1), (INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,3) - INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,2) - 1))),1,32) AS ADDRESS_LINE_2, " & _
                    "SUBSTR((SUBSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',(INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,3) + 1), (INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,4) - INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,3) - 1))),1,32) AS ADDRESS_LINE_3, " & _
                    "SUBSTR((SUBSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',(INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,4) + 1), (INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,5) - INSTR(G.NAME_ADDRESS||M.ADDRESS_LINE_4||M.ADDRESS_LINE_5||'::::::',':',1,4) - 1))),1,32) AS ADDRESS_LINE_4, " & _
                    "NVL(RTRIM(C.TTA_POSTCODE_LINE),-1) POSTCODE_LINE, "
        End If
        ' The INNER JOINs drop an account whose company has no T90 row or whose ledger has no T95
        ' row, while the LEFT JOINs keep accounts that lack a master or country row. The WHERE
        ' keeps keys ending in '00', excludes the '0000000' row that COMD reads separately, and
        ' compares characters 1 to 10 as text. For example, company "001" with the range 1000000
        ' to 1999999 gives BETWEEN '0011000000' AND '0011999999'.
        strSQL = strSQL & _
                 " G.POSTCODE AS POSTCODE, " & _
                    "G.STATUS AS ACCOUNT_STATUS, " & _
                    "G.ADMIN_CODE AS ADMINISTRATION_CODE, " & _
                    "G.COUNTRY AS COUNTRY_CODE, " & _
                    "C.TTA_COUNTRY AS COUNTRY  " & _
                    "FROM EUROBS.ESPG01 G  " & _
                    "INNER JOIN FMAVIEW.T90_VIEW R ON SUBSTR(G.G01_DBKEY,1,3) = R.T90_CO " & _
                    "LEFT JOIN FMAVIEW.MASAS_MASTER_VIEW M ON G.G01_DBKEY = M_G01_DBKEY " & _
                    "INNER JOIN FMAVIEW.T95_VIEW S ON SUBSTR(G.G01_DBKEY,1,3) = S.T95_CO " & _
                    "AND SUBSTR(G.G01_DBKEY,4,1) = S.T95_LEDGER " & _
                    "LEFT JOIN FMAVIEW.TTA_VIEW_ALL_CO C ON SUBSTR(G.G01_DBKEY,1,3) = C.TTA_CO AND G.COUNTRY = C.TTA_CODE " & _
                    "WHERE 	SUBSTR(G.G01_DBKEY,11,2) = '00'  AND  SUBSTR(G.G01_DBKEY,4,7) != '0000000'  " & _
                    " And SUBSTR(G.G01_DBKEY,1,10) between '" & SqlText(User.Company) & SqlText(gstrAccountFrom) & "' And '" & SqlText(User.Company) & SqlText(gstrAccountTo) & "') CMD"

        If DBIsSQLServer() Then
            ' PAR_DBKEY carries the company in characters 2 to 4, the table number '62' in
            ' characters 5 to 6, and a key in characters 7 to 12. That key is matched against the
            ' first three characters of the account number.
            strSQL = strSQL & " Left Join  FMAVIEW.PAR_TABLES T62 On SUBSTRING(T62.PAR_DBKEY,5,2) = '62' AND RTRIM(LTRIM(SUBSTRING(T62.PAR_DBKEY,7,6))) = SUBSTRING(ACCOUNT_NUMBER, 1,3)  AND SUBSTRING(T62.PAR_DBKEY,2,3) = CMD.COMPANY_NUMBER  "
        Else
            ' Both dialects use a LEFT JOIN here, so an account with no matching group row still
            ' appears with a NULL T62_GROUP.
            strSQL = strSQL & " Left Join FMAVIEW.T62_VIEW_ALL_CO T62 On Trim(T62.T62_KEY) = SUBSTR(ACCOUNT_NUMBER, 1,3) and T62.T62_CO = CMD.COMPANY_NUMBER "
        End If
        ' COMD reads only ESPG01 keys whose account part is '0000000' and is joined to CMD by
        ' company number. It supplies the CO_ address lines, telephone, fax, country and email.
        strSQL = strSQL & " Left Join (SELECT SUBSTR(G01_DBKEY,1,3) AS COMPANY_NUMBER, "
        If DBIsSQLServer() Then
            ' A NAME_ADDRESS with no colon becomes ADDRESS_LINE_1 in full, and the later lines
            ' become ''. A line with no closing colon takes the rest of the string, because
            ' LEN(NAME_ADDRESS) - 1 always reaches the end. For example, "HQ:MAIN RD" gives "HQ",
            ' "MAIN RD", "" and "".
            strSQL = strSQL & _
                  "(CASE WHEN  CHARINDEX(':', NAME_ADDRESS) = 0  " & _
                    "THEN      NAME_ADDRESS " & _
                    "ELSE    SUBSTRING(NAME_ADDRESS,1,CHARINDEX(':', NAME_ADDRESS)-1) " & _
                    "END ) AS ADDRESS_LINE_1, " & _
                    "  (CASE WHEN  	CHARINDEX(':', NAME_ADDRESS) = 0 THEN    '' ELSE  " & _
                    "   CASE WHEN         CHARINDEX(':', NAME_ADDRESS, CHARINDEX(':',NAME_ADDRESS) + 1) = 0     " & _
                    "THEN			 		SUBSTRING(NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS)+1, LEN(NAME_ADDRESS) - 1)    " & _
                    " ELSE " & _
                    "		SUBSTRING(NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS)+1, " & _
                    "			(CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS) + 1)-1)-CHARINDEX(':',NAME_ADDRESS) )    " & _
                    " END END ) AS ADDRESS_LINE_2,  " & _
                    "  (CASE WHEN 	CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS) + 1) = 0 " & _
                    "THEN    '' ELSE 	CASE WHEN 		CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS, CHARINDEX(':',NAME_ADDRESS) + 1) + 1) = 0 	" & _
                    "THEN 		SUBSTRING(NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS) + 1) + 1, LEN(NAME_ADDRESS) - 1)    " & _
                    "ELSE 		SUBSTRING(NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS) + 1)+1," & _
                    "(CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS, CHARINDEX(':',NAME_ADDRESS) + 1) + 1)-1)-CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS) + 1))    " & _
                    "END END) AS ADDRESS_LINE_3,  " & _
                    " (CASE WHEN  	CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS, CHARINDEX(':',NAME_ADDRESS) + 1) + 1) = 0" & _
                    " THEN    '' ELSE 	CASE WHEN 		CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS, CHARINDEX(':',NAME_ADDRESS, CHARINDEX(':',NAME_ADDRESS) + 1) + 1) + 1) = 0 	" & _
                    "THEN 		SUBSTRING(NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS, CHARINDEX(':',NAME_ADDRESS) + 1) + 1)+1, LEN(NAME_ADDRESS) - 1)    " & _
                    "ELSE 		SUBSTRING(NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS," & _
                    "CHARINDEX(':',NAME_ADDRESS, CHARINDEX(':',NAME_ADDRESS) + 1) + 1)+1," & _
                   "(CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS, CHARINDEX(':',NAME_ADDRESS, CHARINDEX(':',NAME_ADDRESS) + 1) + 1) + 1)-1)-CHARINDEX(':',NAME_ADDRESS,CHARINDEX(':',NAME_ADDRESS, CHARINDEX(':',NAME_ADDRESS) + 1) + 1))    END END ) AS ADDRESS_LINE_4,  "
        Else
            ' DECODE returns '' for a line when the colon before it is missing, and returns the
            ' rest of the string when the colon after it is missing.
            strSQL = strSQL & " DECODE(INSTR(NAME_ADDRESS,':',1,1), 0,NAME_ADDRESS, SUBSTR(NAME_ADDRESS,1,INSTR(NAME_ADDRESS,':',1,1)-1)) AS ADDRESS_LINE_1, " & _
                   "DECODE(INSTR(NAME_ADDRESS,':',1,1),0,'',DECODE(INSTR(NAME_ADDRESS,':',1,2),0,SUBSTR(NAME_ADDRESS,INSTR(NAME_ADDRESS,':',1,1)+1),SUBSTR(NAME_ADDRESS,INSTR(NAME_ADDRESS,':',1,1)+1,(INSTR(NAME_ADDRESS,':',1,2)-1)-INSTR(NAME_ADDRESS,':',1,1)) )) AS ADDRESS_LINE_2, " & _
                   "DECODE(INSTR(NAME_ADDRESS,':',1,2),0,'',DECODE(INSTR(NAME_ADDRESS,':',1,3),0,SUBSTR(NAME_ADDRESS,INSTR(NAME_ADDRESS,':',1,2)+1),SUBSTR(NAME_ADDRESS,INSTR(NAME_ADDRESS,':',1,2)+1,(INSTR(NAME_ADDRESS,':',1,3)-1)-INSTR(NAME_ADDRESS,':',1,2)) )) AS ADDRESS_LINE_3, " & _
                   "DECODE(INSTR(NAME_ADDRESS,':',1,3),0,'',DECODE(INSTR(NAME_ADDRESS,':',1,4),0,SUBSTR(NAME_ADDRESS,INSTR(NAME_ADDRESS,':',1,3)+1),SUBSTR(NAME_ADDRESS,INSTR(NAME_ADDRESS,':',1,3)+1,(INSTR(NAME_ADDRESS,':',1,4)-1)-INSTR(NAME_ADDRESS,':',1,3)) )) AS ADDRESS_LINE_4,"

        End If

        ' Unlike the CMD split, these columns use NAME_ADDRESS alone, without the master address
        ' lines.
        strSQL = strSQL & " POSTCODE AS POSTCODE, TELEPHONE, " & _
                "FAX, COUNTRY, EMAIL " & _
                "FROM EUROBS.ESPG01 " & _
                "LEFT JOIN FMAVIEW.MASAS_MASTER_VIEW ON MASAS_MASTER_VIEW.M_G01_DBKEY = ESPG01.G01_DBKEY " & _
                "WHERE SUBSTR(ESPG01.G01_DBKEY,4,7) = '0000000' " & _
                ") COMD ON COMD.COMPANY_NUMBER = CMD.COMPANY_NUMBER"

        ' The string embeds User.Company, gstrAccountFrom and gstrAccountTo as literals escaped by
        ' SqlText, and GetReport runs it through GetView.
        Return strSQL
    End Function

    ''' <summary>
    ''' Supplies the select-list item for CONTRA_ACCOUNT, so the voucher result has that column in
    ''' both cases.
    ''' </summary>
    Private Function ContraAccountSQL() As String

        ' Contra accounts are shown only when the statement is not combined and both range ends
        ' start with the same ledger digit, 1, 3, 6 or 8. Both gstrAccountFrom and gstrAccountTo
        ' must be non-empty.
        If gblnCombined Or Not (gstrAccountFrom(0) = gstrAccountTo(0) And "1368".Contains(gstrAccountFrom(0))) Then
            ' This blank form lacks the double-spaced token, so every Replace in VoucherSQL leaves
            ' it unchanged and no filter is folded into it.
            Return " '' AS CONTRA_ACCOUNT"
        Else
            ' A contra account of '0000000' is shown blank. The two spaces round CONTRA_ACCOUNT
            ' are the token VoucherSQL replaces, so they must be kept.
            Return "CASE CONTRA_ACCOUNT WHEN '0000000' THEN '' ELSE  CONTRA_ACCOUNT  END AS CONTRA_ACCOUNT"
        End If

    End Function

    ''' <summary>
    ''' Reads ESPG04D voucher rows for the account range. They are left-joined to history on
    ''' company, voucher group and number, account and serial number, to the contra account's ESPG01
    ''' row for its name, and to T90 and T55 for currency symbols. Filters are appended to strSQL in
    ''' a fixed order. strSQL_Temp starts as an unfiltered copy, and each filter is folded into it
    ''' by replacing "  CONTRA_ACCOUNT  " with a CASE that blanks the contra when the filter fails.
    ''' Because each replacement contains the token again, later filters nest inside earlier ones.
    ''' With currency and flagged items both set, the result is CASE WHEN NOT currency THEN '' ELSE
    ''' CASE WHEN NOT PERCENTAGE = 100 THEN '' ELSE CONTRA_ACCOUNT END END.
    ''' </summary>
    Public Function VoucherSQL() As String
        Dim strSQL As String
        strSQL = "SELECT G04.G01_DBKEY, G04_SUB_KEY, " & _
                "G04_DBKEY, " & _
                "SUBSTR(G04.G01_DBKEY ,1,3) AS COMPANY_NUMBER, " & _
                "SUBSTR(G04.G01_DBKEY ,4,7) AS ACCOUNT_NUMBER, "

        If DBIsSQLServer() Then
            ' The due date is the six characters from position 19 of G04_DATA_1, converted by
            ' DateToSQLServer, which is also used for BOOK_DATE.
            strSQL = strSQL & DateToSQLServer("SUBSTR(G04_DATA_1,19,6)") & " AS DUE_DATE," & DateToSQLServer("G04.BOOK_DATE") & " AS BOOK_DATE, "
        Else
            ' TRANSLATE maps A to 0, B to 1, C to 2, D to 3 and E to 4 before parsing as RRMMDD. A
            ' due date of '000000' becomes NULL instead of failing TO_DATE.
            strSQL = strSQL & " TO_DATE((DECODE(SUBSTR(G04_DATA_1,19,6),'000000', NULL, " & _
                   "(TRANSLATE(SUBSTR(G04_DATA_1,19,6),'ABCDE','01234')))),'RRMMDD') AS DUE_DATE, " & _
                   "TO_DATE(TRANSLATE(G04.BOOK_DATE,'ABCDE','01234'),'RRMMDD') AS BOOK_DATE, "
        End If

        ' VOUCHER_GROUP is characters 7 and 8 of G04_SUB_KEY and VOUCHER_NUMBER is characters 9 to
        ' 14. These are the same eight characters the history join uses. REFERENCE and TEXT are
        ' fixed 12-character slices of G04_DATA_1.
        strSQL = strSQL & " SUBSTR(G04_SUB_KEY,7,2) AS VOUCHER_GROUP, " & _
                "SUBSTR(G04_SUB_KEY,9,6) AS VOUCHER_NUMBER, " & _
                "FMA_APPS_READ_TRANSLATE(SUBSTR(G04_DATA_1,33,12)) AS REFERENCE, " & _
                "FMA_APPS_READ_TRANSLATE(SUBSTR(G04_DATA_1,1,12)) AS TEXT, "

        If DBIsSQLServer() Then
            ' Currency '00' takes the home amount and symbol, and any other code takes the
            ' currency amount and its T55 symbol. Casting before dividing by 100 keeps the
            ' fraction even for integer columns, so 12345 becomes 123.45.
            strSQL = strSQL & " CASE WHEN G04.CURRENCY_CODE = '00' THEN (CAST(OPEN_AMOUNT AS Decimal)/100) ELSE (CAST(OPEN_AMOUNT_CURR AS Decimal)/100) END AS CURRENCY_AMOUNT, " & _
                " CASE WHEN G04.CURRENCY_CODE = '00' THEN '' ELSE G04.CURRENCY_CODE END AS CURRENCY_CODE, " & _
                " CASE WHEN G04.CURRENCY_CODE = '00' THEN T90.T90_HOME_CURRENCY ELSE T55.T55_SYMBOL END AS CURRENCY_SYMBOL, "
        Else
            ' Oracle's NUMBER division keeps the fraction without a cast, so 12345 still becomes
            ' 123.45.
            strSQL = strSQL & " DECODE(G04.CURRENCY_CODE,'00',(OPEN_AMOUNT/100),(OPEN_AMOUNT_CURR/100)) AS CURRENCY_AMOUNT, " & _
                "DECODE(G04.CURRENCY_CODE,'00','',G04.CURRENCY_CODE) AS CURRENCY_CODE, " & _
                "DECODE(G04.CURRENCY_CODE,'00',T90.T90_HOME_CURRENCY,T55.T55_SYMBOL) AS CURRENCY_SYMBOL, "
        End If
        ' Every row carries the same constant EXTERNAL value: 1 when gblnExternal is True and 0
        ' otherwise.
        strSQL = strSQL & -CInt(gblnExternal) & " as "

        If DBIsSQLServer() Then
            ' EXTERNAL is a reserved word in T-SQL, so it needs brackets there.
            strSQL = strSQL & "[EXTERNAL]"
        Else
            strSQL = strSQL & "EXTERNAL"
        End If

        ' A VB True is -1, so negating CInt gives 1 for True and 0 for False. This uses the same
        ' condition as ContraAccountSQL, so COMBINED is 1 exactly when the contra column is blank.
        strSQL = strSQL & ", " & -CInt(gblnCombined Or Not (gstrAccountFrom(0) = gstrAccountTo(0) And "1368".Contains(gstrAccountFrom(0)))) & _
            " as COMBINED, "

        If DBIsSQLServer() Then
            ' Style 112 is yyyymmdd, matching the Format string.
            strSQL = strSQL & "CONVERT(DATETIME, '" & Format(gdateBookTo.Date, "yyyyMMdd") & "', 112) as AsAtDate, "
        Else
            ' DateToOra gets the same yyyyMMdd text as the SQL Server branch. AsAtDate is
            ' therefore gdateBookTo with its time part dropped, on either database.
            strSQL = strSQL & DateToOra(Format(gdateBookTo.Date, "yyyyMMdd"), "") & " as AsAtDate, "
        End If

        ' Because HIS is left-joined, the history columns are NULL for a voucher that has no
        ' history row. ConACCNoWithDot dots the contra account the same way as ACCNoWithDot, so
        ' "3456789" becomes "3.456789".
        strSQL = strSQL & " FMA_APPS_READ_TRANSLATE(HIS.CLIENT_REFERENCE) CLIENT_REFERENCE, " & _
                "FMA_APPS_READ_TRANSLATE(HIS.ORIG_REINS) ORIG_REINS, " & _
                "HIS.CLIENT_MATCH_NO, " & _
                "HIS.DUE_FUND, " & _
                "HIS.PERCENTAGE, " & _
                ContraAccountSQL() & ", " & _
                "FMA_APPS_READ_TRANSLATE(G01_CONTRA.ACCOUNT_NAME) CONTRA_NAME, " & _
                "SUBSTR(HIS.CONTRA_ACCOUNT,1,1) || '.' || SUBSTR(HIS.CONTRA_ACCOUNT,2,6) as ConACCNoWithDot, " & _
                "HIS.HIS_DBKEY_VOU, " & _
                "HIS.REC_TYPE, " & _
                "HIS.PPW_TYPE, "
        If DBIsSQLServer() Then
            ' PPW_DATE is parsed as yyyyMMdd text in both branches, through style 112 on SQL
            ' Server and through the matching format mask on Oracle.
            strSQL = strSQL & " CONVERT(DATETIME, HIS.PPW_DATE, 112) PPW_DATE, "
        Else
            strSQL = strSQL & " TO_DATE(HIS.PPW_DATE,'yyyyMMdd') PPW_DATE, "
        End If
        ' HIS_DBKEY_VOU is built as company, group, number and '0'. For company "001", group "12",
        ' number "345678" and account "1234567", the join key is "001123456780". HIS_G04_DBKEY is
        ' then "001" + "1234567" + "345678" + "0". The contra join matches "001" + contra account
        ' + "00" against the first 12 characters of ESPG01 keys, and the range uses the same
        ' layout, for example from "001" + "1000000" + "00".
        strSQL = strSQL & " SUBSTR(HIS.HIS_DBKEY_RISK,4,12) as HIS_DBKEY_RISK, " & _
                "(SUBSTR(HIS_DBKEY_VOU,1,3) || SUBSTR(HIS_DBKEY_ACC,4,7) || SUBSTR(HIS_DBKEY_VOU,6,6) || '0') AS HIS_G04_DBKEY " & _
                "FROM EUROBS.ESPG04D G04  " & _
                "LEFT JOIN ENKHIS.ENK_HISTORY_D HIS ON SUBSTR(G04.G01_DBKEY ,1,3)||SUBSTR(G04_SUB_KEY,7,8)||'0' = HIS_DBKEY_VOU " & _
                "AND SUBSTR(G04.G01_DBKEY,4,7) = SUBSTR(HIS.HIS_DBKEY_ACC,4,7) " & _
                "AND G04.SERIAL_VOU_NO = HIS.SERIAL_VOU_NO " & _
                " LEFT JOIN EUROBS.ESPG01 G01_CONTRA ON SUBSTR(G01_CONTRA.G01_DBKEY,1,12) = SUBSTR(G04.G01_DBKEY ,1,3)||HIS.CONTRA_ACCOUNT||'00' " & _
                " INNER JOIN FMAVIEW.T90_VIEW T90 ON T90.T90_CO = SUBSTR(G04.G01_DBKEY ,1,3)  " & _
                "LEFT JOIN FMAVIEW.T55_VIEW_ALL_CO T55 ON T55.T55_SHORT_CODE = G04.CURRENCY_CODE AND T55.T55_CO = SUBSTR(G04.G01_DBKEY ,1,3) " & _
                "WHERE G04.G01_DBKEY BETWEEN '" & SqlText(User.Company) & SqlText(gstrAccountFrom) & "00' And '" & SqlText(User.Company) & SqlText(gstrAccountTo) & "00'"

        Dim strSQL_Temp As String
        Dim blnSQLHasLEDG As Boolean
        Dim strVGroupSQL As String
        Dim strRefSQL As String
        ' strField names the account part of the voucher key, characters 4 to 10, for the security
        ' classification call.
        Dim strLEDG As String = "LEDG", strField As String = "SUBSTR(G04.G01_DBKEY ,4,7)"
        GetWhereSQLForSecurityClassification(strLEDG, strField)
        strSQL_Temp = strSQL

        If Not gstrCurrency Is Nothing Then
            ' A Nothing currency means no currency filter. Otherwise, the voucher's resolved
            ' symbol (home currency for '00') must equal the chosen one.
            strSQL = strSQL & " And (CASE WHEN G04.CURRENCY_CODE = '00' THEN  (Select T90_HOME_CURRENCY From FMAVIEW.T90_VIEW Where T90_CO = SUBSTR(G04.G01_DBKEY ,1,3)) ELSE  (Select T55_SYMBOL From FMAVIEW.T55_VIEW_ALL_CO Where T55_SHORT_CODE = G04.CURRENCY_CODE AND T55_CO = SUBSTR(G04.G01_DBKEY ,1,3)) END) = '" & SqlText(gstrCurrency) & "'"
            ' This uses the same currency condition as the filter above, but in the unfiltered
            ' copy it blanks the contra column instead of removing the row.
            strSQL_Temp = strSQL_Temp.Replace("  CONTRA_ACCOUNT  ", " CASE WHEN NOT  (CASE WHEN G04.CURRENCY_CODE = '00' THEN  (Select T90_HOME_CURRENCY From FMAVIEW.T90_VIEW Where T90_CO = SUBSTR(G04.G01_DBKEY ,1,3)) ELSE  (Select T55_SYMBOL From FMAVIEW.T55_VIEW_ALL_CO Where T55_SHORT_CODE = G04.CURRENCY_CODE AND T55_CO = SUBSTR(G04.G01_DBKEY ,1,3)) END) = '" & SqlText(gstrCurrency) & "' THEN '' ELSE  CONTRA_ACCOUNT  END ")
        End If

        blnSQLHasLEDG = False
        ' PERCENTAGE comes from the left-joined history row, so vouchers with no history have a
        ' NULL percentage and fail this test. blnSQLHasLEDG is set only here and is handed to
        ' ClientAccountSQL below.
        If gblnFlaggedItems = True Then
            strSQL = strSQL & " And PERCENTAGE = 100"
            strSQL_Temp = strSQL_Temp.Replace("  CONTRA_ACCOUNT  ", " CASE WHEN NOT PERCENTAGE = 100 THEN '' ELSE  CONTRA_ACCOUNT  END ")
            blnSQLHasLEDG = True
        End If

        ' Client-account filtering only applies when the range stays inside ledger 1, 3, 6 or 8.
        If gstrAccountFrom(0) = gstrAccountTo(0) And "1368".Contains(gstrAccountFrom(0)) Then
            ' Unlike the other filters, the client-account clause has no matching Replace on
            ' strSQL_Temp, so it is added to the main query only.
            Dim strPAY As String = ClientAccountSQL(blnSQLHasLEDG)
            If strPAY.Length > 0 Then strSQL = strSQL & strPAY
        End If

        ' BOOK_DATE exists in both G04 and HIS. It must be qualified or the name is ambiguous once
        ' HIS is joined.
        strSQL = strSQL & DateSQLG04().Replace("BOOK_DATE", "G04.BOOK_DATE")
        ' Substring(5) drops the first five characters of the clause, which assumes it begins with
        ' a five-character connector such as " And ". HIS.BOOK_DATE is used here because the
        ' wrapped condition tests the history row's date.
        strSQL_Temp = strSQL_Temp.Replace("  CONTRA_ACCOUNT  ", " CASE WHEN NOT " & DateSQLG04().Replace("BOOK_DATE", "HIS.BOOK_DATE").Substring(5) & " THEN '' ELSE  CONTRA_ACCOUNT  END ")

        ' The main query uses VoucherGroupsSQL(False), but the folded contra condition calls
        ' VoucherGroupsSQL(True) and strips its first five characters. When the False form is
        ' empty, nothing is added to either string.
        strVGroupSQL = VoucherGroupsSQL(False)
        If strVGroupSQL.Length > 0 Then
            strSQL = strSQL & strVGroupSQL
            strSQL_Temp = strSQL_Temp.Replace("  CONTRA_ACCOUNT  ", " CASE WHEN NOT " & VoucherGroupsSQL(True).Substring(5) & " THEN '' ELSE  CONTRA_ACCOUNT  END ")
        End If

        ' The reference clause is reused as is for folding, so it must begin with the same
        ' five-character connector that Substring(5) removes.
        strRefSQL = ReferenceSQL()
        If strRefSQL.Length > 0 Then
            strSQL = strSQL & strRefSQL
            strSQL_Temp = strSQL_Temp.Replace("  CONTRA_ACCOUNT  ", " CASE WHEN NOT " & strRefSQL.Substring(5) & " THEN '' ELSE  CONTRA_ACCOUNT  END ")
        End If

        ' strSQL_Temp holds the query without the filter clauses, with the filters folded into the
        ' contra column instead.
        If gblnExtraVouchers Then strSQL = strSQL & ExtraVoucherSQL(strSQL_Temp, False)

        ' ExtraVoucherSQL is called only after every Replace, so the copy it receives carries all
        ' folded filters, apart from the client-account clause.
        Return strSQL
    End Function

    ''' <summary>
    ''' Rewrites each outline label by group level. GroupHeader3 turns a currency code into its
    ''' symbol, GroupHeader2 labels or dots the contra account, and GroupHeader1 dots the account
    ''' number. Labels from any other section are left as they are.
    ''' </summary>
    Private Sub Report_AddOutlineEntry(ByVal sender As Object, ByVal e As C1.C1Report.ReportEventArgs) Handles Report.AddOutlineEntry
        Dim strSQL As String
        Dim dvCurrency As DataView

        If e.Section = SectionTypeEnum.GroupHeader3 Then
            ' Home-currency vouchers carry a blank CURRENCY_CODE (see VoucherSQL), so blank is
            ' mapped back to '00' to find the home symbol.
            If e.Text.Length = 0 Then e.Text = "00"
            ' The query unions a '00' row holding the company's home currency with every T55 code
            ' and symbol of the company, and it runs again for each GroupHeader3 entry. When no
            ' row matches, or the symbol is NULL, e.Text keeps the code. A blank code therefore
            ' ends as "00" if the home currency is missing.
            strSQL = "SELECT '00' AS CURRENCY_CODE, (Select T90_HOME_CURRENCY From FMAVIEW.T90_VIEW Where T90_CO = '" & SqlText(User.Company) & "') CURRENCY_SYMBOL "
            ' Oracle needs FROM DUAL for a SELECT without a table.
            If DBIsSQLServer() = False Then
                strSQL = strSQL & "FROM DUAL "
            End If
            strSQL = strSQL & "UNION SELECT T55_SHORT_CODE AS CURRENCY_CODE, T55_SYMBOL AS CURRENCY_SYMBOL " & _
                    "From FMAVIEW.T55_VIEW_ALL_CO Where T55_CO = '" & SqlText(User.Company) & "'"
            dvCurrency = GetView(strSQL)
            ' The DataView filter expression also escapes a single quote by doubling it, so
            ' SqlText suits the RowFilter as well.
            dvCurrency.RowFilter = "CURRENCY_CODE = '" & SqlText(e.Text) & "'"
            If dvCurrency.Count > 0 AndAlso Not IsDBNull(dvCurrency(0).Row.Item("CURRENCY_SYMBOL")) Then
                e.Text = dvCurrency(0).Row.Item("CURRENCY_SYMBOL")
            End If
        ElseIf e.Section = SectionTypeEnum.GroupHeader2 Then
            ' The flag describes only the current contra entry, so it is cleared before each label
            ' is decided.
            mblnLastContraAccountOutlineWasBlank = False
            If e.Text.Length = 0 Then
                ' This is the same ledger test as ContraAccountSQL. Inside ledger 1, 3, 6 or 8, a
                ' blank contra means either a combined statement or an item with no contra
                ' account, and each gets a readable label.
                If gstrAccountFrom(0) = gstrAccountTo(0) And "1368".Contains(gstrAccountFrom(0)) Then
                    If gblnCombined Then
                        e.Text = "Combined Clients"
                    Else
                        e.Text = "Non-technical items"
                    End If
                Else
                    ' A single space is used here instead of an empty label.
                    e.Text = " "
                    mblnLastContraAccountOutlineWasBlank = True
                End If
            Else
                ' Outline labels get the same dot as ACCNoWithDot, so "1234567" becomes
                ' "1.234567". The text must have at least one character.
                e.Text = e.Text.Substring(0, 1) + "." + e.Text.Substring(1)
            End If
        ElseIf e.Section = SectionTypeEnum.GroupHeader1 Then
            ' Account headers get the same dot formatting as contra labels, and the text must
            ' likewise be non-empty.
            e.Text = e.Text.Substring(0, 1) + "." + e.Text.Substring(1)
        End If
    End Sub


    ''' <summary>
    ''' Removes a contra-account node's children when it has exactly one. It also removes the
    ''' account's only contra node when the account has just one.
    ''' </summary>
    Public Sub RemoveSingleOutLines(ByRef OutlineNodes As TreeNodeCollection)
        ' For each account, looks at its contra nodes. A contra node with exactly one child loses
        ' that child. A contra node with one child or none is itself removed when it is the
        ' account's only contra node. For example, an account with one contra node holding one
        ' voucher ends with no children. An account with two contra nodes, each holding one
        ' voucher, keeps both contra nodes but loses their vouchers. ByRef is not needed to change
        ' the collection's contents, since the nodes are edited in place.
        Dim Account As Integer
        Dim ContraAccount As Integer
        With OutlineNodes
            For Account = 0 To .Count - 1
                For ContraAccount = 0 To .Item(Account).Nodes.Count - 1
                    If .Item(Account).Nodes(ContraAccount).Nodes.Count = 1 Then
                        .Item(Account).Nodes(ContraAccount).Nodes.RemoveAt(0)
                        If .Item(Account).Nodes.Count = 1 Then .Item(Account).Nodes.RemoveAt(0)
                    ElseIf .Item(Account).Nodes(ContraAccount).Nodes.Count = 0 Then
                        If .Item(Account).Nodes.Count = 1 Then .Item(Account).Nodes.RemoveAt(0)
                    End If
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Doubles single quotes for SQL literals, so O'Neil becomes O''Neil. Nothing is returned
    ''' unchanged.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        ' When a caller joins the result with &, Nothing reads as an empty string.
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function
End Class
