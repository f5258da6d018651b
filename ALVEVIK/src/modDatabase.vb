' Runs SQL through OLE DB, opening a new connection from ConnectionString for each call. Every
' query first passes through SQLSpecificDB, which rewrites Oracle-style functions into SQL Server
' form when the host is Windows and turns SUBSTRING back into SUBSTR otherwise. GetDS and GetView
' fill a DataSet, GetField reads one value through GetView, and ExecuteSQL runs statements that
' return no rows. CNullStr and CNullInt turn DBNull column values into an empty string or zero.
Imports System.Data.OleDb
Module modDatabase

    ''' <summary>
    ''' Rebuilt on every read: gApp.DBConnectString gets one of two credential pairs appended, the
    ''' first for HOST_HPUX and the second for every other host type.
    ''' </summary>
    Public ReadOnly Property ConnectionString() As String
        Get
            If gApp.HostType = modPublic.HostTypes.HOST_HPUX Then
                ConnectionString = gApp.DBConnectString & "User ID=DB_USER_PLACEHOLDER;password=DB_PASSWORD_PLACEHOLDER;"
            Else
                ConnectionString = gApp.DBConnectString & "User ID=DB_USER_PLACEHOLDER_2;password=DB_PASSWORD_PLACEHOLDER;"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Fills the DataSet the caller passes, or a new one, and also hands it back through ByRef. An
    ''' empty TableName lets the adapter name the table itself. Fill opens and closes the connection
    ''' on its own.
    ''' </summary>
    Function GetDS(ByVal SQL As String, Optional ByRef ds As DataSet = Nothing, Optional ByRef TableName As String = "") As DataSet
        Dim cnConn As OleDbConnection
        Dim oclDataAdapter As OleDbDataAdapter = New OleDbDataAdapter
        If ds Is Nothing Then
            ds = New DataSet
        End If

        cnConn = New OleDbConnection(ConnectionString)
        Dim oclCommand As OleDbCommand = New OleDbCommand(SQLSpecificDB(SQL), cnConn)
        oclDataAdapter.SelectCommand = oclCommand
        If String.IsNullOrEmpty(TableName) Then
            oclDataAdapter.Fill(ds)
        Else
            oclDataAdapter.Fill(ds, TableName)
        End If
        oclDataAdapter.Dispose()
        oclCommand.Dispose()
        cnConn.Close()
        GetDS = ds
    End Function
    ''' <summary>
    ''' Fill builds a table named "Create DataView" in a private DataSet, and the default view of
    ''' its first table is returned.
    ''' </summary>
    Function GetView(ByVal SQL As String) As DataView
        Dim cnConn As OleDbConnection
        Dim oclDataAdapter As OleDbDataAdapter = New OleDbDataAdapter
        Dim oclCommand As OleDbCommand
        Dim ds As DataSet = New DataSet

        GetView = New DataView
        cnConn = New OleDbConnection(ConnectionString)
        oclCommand = New OleDbCommand(SQLSpecificDB(SQL), cnConn)
        oclDataAdapter.SelectCommand = oclCommand
        oclDataAdapter.Fill(ds, "Create DataView")
        oclDataAdapter.Dispose()
        oclCommand.Dispose()
        cnConn.Close()
        GetView = ds.Tables(0).DefaultView

    End Function
    ''' <summary>
    ''' Returns the first column of the first row as text, or "" when there are no rows or that
    ''' value is DBNull.
    ''' </summary>
    Function GetField(ByVal SQL As String) As String
        Dim ov As DataView
        Dim rv As DataRowView
        ov = GetView(SQL)
        If Not ov Is Nothing AndAlso ov.Count > 0 Then
            rv = ov(0)
            If Not IsDBNull(rv(0)) Then
                GetField = rv(0).ToString
            Else
                GetField = ""
            End If
        Else
            GetField = ""
        End If

    End Function
    Function ExecuteSQL(ByVal SQL As String, Optional ByRef ErrorMessage As String = "") As Long
        Dim cnConn As OleDbConnection

        cnConn = New OleDbConnection(ConnectionString)
        ' ExecuteNonQuery needs an open connection, unlike Fill in the functions above.
        cnConn.Open()
        Dim oclCommand As OleDbCommand = New OleDbCommand(SQLSpecificDB(SQL), cnConn)
        Try
            ExecuteSQL = oclCommand.ExecuteNonQuery()
        Catch ex As Exception
            ' -1 marks failure and ErrorMessage gets the reason; ExecuteNonQuery can also return
            ' -1 for statements other than UPDATE, INSERT or DELETE, so ErrorMessage is what tells
            ' the two apart.
            ExecuteSQL = -1
            ErrorMessage = ex.Message
        End Try
        oclCommand.Dispose()
        cnConn.Close()
    End Function
    Function CNullStr(ByVal Value As Object) As String
        If Not IsDBNull(Value) Then
            CNullStr = Value
        Else
            CNullStr = ""
        End If
    End Function
    ''' <summary>
    ''' Returns 0 for DBNull and for non-numeric values: "abc" gives 0, while "12" gives 12.
    ''' </summary>
    Function CNullInt(ByVal Value As Object) As Integer
        If IsDBNull(Value) Then
            CNullInt = 0
        ElseIf IsNumeric(Value) Then
            CNullInt = Value
        Else
            CNullInt = 0
        End If
    End Function
    ''' <summary>
    ''' Only HOST_WINDOWS counts as SQL Server; every other host type takes the Else path in
    ''' SQLSpecificDB.
    ''' </summary>
    Function DBIsSQLServer() As Boolean
        If gApp.HostType = modPublic.HostTypes.HOST_WINDOWS Then
            Return (True)
        Else
            Return (False)
        End If
    End Function

    Function SQLSpecificDB(ByVal SQL As String) As String
        SQLSpecificDB = SQL
        If DBIsSQLServer() Then
            ' Replacements ignore case and apply across the whole text. Example: "SELECT NVL(a,'')
            ' || SUBSTR(b,1,2)" becomes "SELECT ISNULL(a,'') + SUBSTRING(b,1,2)". The
            ' FMA_APPS_READ_TRANSLATE token is removed outright.
            SQLSpecificDB = Replace(SQLSpecificDB, "FMA_APPS_READ_TRANSLATE", "", , , CompareMethod.Text)
            SQLSpecificDB = Replace(SQLSpecificDB, "SUBSTR(", "SUBSTRING(", , , CompareMethod.Text)
            SQLSpecificDB = Replace(SQLSpecificDB, "NLS_UPPER(", "UPPER(", , , CompareMethod.Text)
            SQLSpecificDB = Replace(SQLSpecificDB, "||", "+", , , CompareMethod.Text)
            SQLSpecificDB = Replace(SQLSpecificDB, "NVL", "ISNULL", , , CompareMethod.Text)
        Else
            ' Other hosts only get SUBSTRING( turned back into SUBSTR(; NVL and || pass through
            ' unchanged.
            SQLSpecificDB = Replace(SQLSpecificDB, "SUBSTRING(", "SUBSTR(", , , CompareMethod.Text)
        End If
    End Function
End Module
