' Opens and holds the module-wide OleDb connection and provides helpers that run SQL into DataSets
' or DataTables and convert dates and nulls between .NET and SQL text. OpenConnection must succeed
' before GetDataSet, GetDataTable or LoadCompanyMasterData are used, since they all use gcon.
' gdsCompany holds the company master data loaded by LoadCompanyMasterData.
Imports System.Configuration
Imports System.Data
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Threading



Module modDatabaseConnection
    Public gcon As OleDbConnection = New OleDbConnection
    Public gdsCompany As DataSet = New DataSet
    ''' <summary>
    ''' Connection string precedence: an explicit string, then an /OracleAlias command-line alias,
    ''' then a configured string matched by company. Any runtime error, including a failed Open,
    ''' jumps to ErrHandler and returns False with a message.
    ''' </summary>
    Public Function OpenConnection(ByVal ConnectionString As String, ByRef ErrMessage As String) As Boolean

        gcon = New OleDbConnection
        Dim intLoop As Integer
        Dim fConnected As Boolean = False

        On Error GoTo ErrHandler
        Dim strOracleAlias As String = ""
        strOracleAlias = FMAInfo.GetCommandLineSetting("/OracleAlias", "")
        Dim strCompany As String = FMAInfo.GetCommandLineSetting("/Company", "")
        If Len(Trim(strCompany)) = 0 Then
            strCompany = User.Company
        End If
        If Len(ConnectionString) > 0 Then
            ConnectionString = ConnectionString & AddUserInfoToConnection()
            gcon.ConnectionString = ConnectionString
        ElseIf Len(strOracleAlias) > 0 Then
            gcon.ConnectionString = "Provider=MSDAORA;"
            gcon.ConnectionString &= "Data Source=" & strOracleAlias & ";"
            gcon.ConnectionString &= AddUserInfoToConnection()
        Else
            Select Case strCompany
                Case Is <> ""
                    Dim css As ConnectionStringSettingsCollection = ConfigurationManager.ConnectionStrings

                    For intLoop = 0 To css.Count - 1

                        ' The company code is the three characters at index 32–34 of the
                        ' configured name, so only names longer than 36 characters are considered.
                        If css(intLoop).Name.Length > 36 Then
                            If strCompany = css(intLoop).Name.Substring(32, 3) Then
                                gcon.ConnectionString = ConfigurationManager.ConnectionStrings(intLoop).ConnectionString
                                fConnected = True
                                Exit For
                            End If
                        End If
                    Next ' -- intLoop
                    If Not fConnected Then
                        ErrMessage = "Company " & strCompany & " is not defined for " & My.Application.Info.ProductName & "."
                        Return False
                    End If

                ' With no company from the command line or user, False is returned and ErrMessage
                ' is left untouched.
                Case ""

                    Return False
            End Select
        End If

        gcon.Open()

        ' Polls every half second until Open reports Open.
        While Not (gcon.State = ConnectionState.Open)
            ' Loop while we wait for the connection to be established.
            ' Thread.Sleep suspends the process a specified period for
            ' each loop and gives the connection time ta open. Necessary
            ' since the connection is established asynchronously.
            Thread.Sleep(500)
        End While

        Return True
ErrHandler:
        ErrMessage = My.Application.Info.ProductName & " was unable to connect to the specified company." & vbNewLine & vbNewLine & Err.Description
        Return False

    End Function

    Private Function AddUserInfoToConnection() As String

        AddUserInfoToConnection = "Persist Security Info=True;Password=PASSWORD_PLACEHOLDER;User ID=USER_PLACEHOLDER"
    End Function

    Public Function GetDataSet(ByVal Sql As String, ByVal TableName As String) As DataSet


        Dim ds As DataSet = New DataSet
        Dim da As OleDbDataAdapter
        da = New OleDbDataAdapter(SQLSpecificDB(Sql), gcon)

        ' Fill opens and closes gcon itself if the connection is closed; the first result table
        ' gets the requested name.
        da.Fill(ds)
        ds.Tables(0).TableName = TableName
        GetDataSet = ds
    End Function

    Public Function GetDataTable(ByVal Sql As String, ByVal TableName As String) As DataTable


        Dim dt As DataTable = New DataTable
        Dim da As OleDbDataAdapter
        da = New OleDbDataAdapter(SQLSpecificDB(Sql), gcon)
        da.Fill(dt)
        dt.TableName = TableName
        GetDataTable = dt
    End Function

    ''' <summary>
    ''' DBNull becomes 0; any other value is converted implicitly, so a non-numeric value raises a
    ''' conversion error.
    ''' </summary>
    Public Function CNullLng(ByVal Value As Object) As Long
        If Not IsDBNull(Value) Then
            CNullLng = Value
        Else
            CNullLng = 0
        End If
    End Function

    ''' <summary>
    ''' Builds an Oracle TO_DATE expression with single quotes doubled in both parts, e.g.
    ''' "20240131" gives TO_DATE('20240131','yyyyMMdd').
    ''' </summary>
    Public Function DateToOra(ByVal DateIn As String, Optional ByVal Format As String = "") As String
        If Len(Format) = 0 Then Format = "yyyyMMdd"
        DateToOra = "TO_DATE('" & Replace(DateIn, "'", "''") & "','" & Replace(Format, "'", "''") & "')"
    End Function

    ''' <summary>
    ''' Builds a SQL Server expression for a six-character date column: '000000' and '999999' become
    ''' NULL, a leading letter A–E becomes a century prefix ("A40315" becomes "20040315"), and
    ''' anything else gets "19" prepended ("990101" becomes "19990101").
    ''' </summary>
    Function DateToSQLServer(ByVal DateField As String) As String

        Return " CONVERT( " _
                & "    DATETIME, " _
                & "    CASE " & DateField _
                & "         WHEN '000000' THEN NULL " _
                & "        WHEN '999999' THEN NULL " _
                & "        ELSE CASE SUBSTRING(" & DateField & ", 1, 1) " _
                & "            WHEN 'A' THEN '200' + SUBSTRING(" & DateField & ", 2, 5) " _
                & "            WHEN 'B' THEN '201' + SUBSTRING(" & DateField & ", 2, 5) " _
                & "            WHEN 'C' THEN '202' + SUBSTRING(" & DateField & ", 2, 5) " _
                & "            WHEN 'D' THEN '203' + SUBSTRING(" & DateField & ", 2, 5) " _
                & "            WHEN 'E' THEN '204' + SUBSTRING(" & DateField & ", 2, 5) " _
                & "            ELSE '19' + " & DateField & _
                "             END " & _
                "    END) "

    End Function

    Public Function OraToDate(ByVal DateIn As String) As Date
        ' Throws a FormatException unless the text is exactly eight digits in yyyyMMdd form.
        OraToDate = Date.ParseExact(DateIn, "yyyyMMdd", CultureInfo.GetCultureInfo("en-GB"))
    End Function

    Public Sub LoadCompanyMasterData(ByVal CompanyNumber As String)
        ' Replaces the shared gdsCompany with a new DataSet whose table is named COMPANY; the
        ' company number has quotes doubled before being placed in the query.
        gdsCompany = GetDataSet("Select * From FMAVIEW.COMPANY_MASTER_DATA Where COMPANY_NUMBER = '" & Replace(CompanyNumber, "'", "''") & "'", "COMPANY")


    End Sub

End Module
