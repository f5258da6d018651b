' Stand-in for System.Data.OleDb, which Mono does not implement: compiled into the component as
' source when not building on Windows, so it is taken over the framework's types. It hands on to
' SQLite (Mono.Data.Sqlite): the Data Source of the connect string is the main file, and each schema
' the SQL names (EUROBS, FMAVIEW, ENKHIS, LOGS) is a file beside it, attached. The Oracle functions
' the SQL calls are registered, and Oracle's (+) outer-join marker becomes the LEFT JOIN it means.

Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private Shared ReadOnly Schemas() As String = {"EUROBS", "FMAVIEW", "ENKHIS", "LOGS"}
        Friend Sqlite As SqliteConnection
        Public Property ConnectionString As String

        Shared Sub New()
            For Each typFunction As Type In GetType(OracleFunction).GetNestedTypes(Reflection.BindingFlags.NonPublic)
                SqliteFunction.RegisterFunction(typFunction)
            Next
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(ByVal ConnectionString As String)
            Me.ConnectionString = ConnectionString
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                Return If(Sqlite Is Nothing, ConnectionState.Closed, Sqlite.State)
            End Get
        End Property

        ''' <summary>
        ''' Fails, as a server would, when the main file is not there.
        ''' </summary>
        Public Sub Open()
            Dim csb As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            Dim strMain As String = CStr(csb("Data Source"))
            If Not File.Exists(strMain) Then Throw New IOException("The database " & strMain & " cannot be opened.")
            ' Opening again replaces the SQLite connection in this stub, whereas the framework's
            ' OleDbConnection throws InvalidOperationException when Open is called on a connection
            ' that is already open.
            Sqlite = New SqliteConnection("Data Source=" & strMain)
            Sqlite.Open()
            For Each strSchema As String In Schemas
                Using cmd As New SqliteCommand(String.Format("ATTACH DATABASE '{0}' AS {1}", Path.Combine(Path.GetDirectoryName(strMain), strSchema & ".db").Replace("'", "''"), strSchema), Sqlite)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Dispose()
            Sqlite = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        ''' <summary>
        ''' The name is ignored and nothing is returned, unlike the framework's AddWithValue, which
        ''' returns the OleDbParameter it adds; values bind to the ? marks purely in the order they
        ''' were added.
        ''' </summary>
        Public Sub AddWithValue(ByVal Name As String, ByVal Value As Object)
            Values.Add(Value)
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            Me.CommandText = CommandText
            Me.Connection = Connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = ToSqlite()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>
        ''' The SQLite command of this text, with its ? parameters in order.
        ''' </summary>
        Friend Function ToSqlite() As SqliteCommand
            ' The framework hands CommandText to the provider unchanged, while this stub first
            ' rewrites Oracle (+) outer joins into LEFT JOIN clauses.
            Dim cmd As New SqliteCommand(OuterJoins(CommandText), Connection.Sqlite)
            For Each objValue As Object In Parameters.Values
                cmd.Parameters.Add(New SqliteParameter With {.Value = objValue})
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' "FROM A, B M1 WHERE ... And A.K = M1.K (+) And M1.N (+) = '11'" becomes
        ''' "FROM A LEFT JOIN B M1 ON A.K = M1.K AND M1.N = '11' WHERE ...".
        ''' </summary>
        Private Shared Function OuterJoins(ByVal strSQL As String) As String
            If Not strSQL.Contains("(+)") Then Return strSQL
            Dim dicConditions As New Dictionary(Of String, List(Of String))
            ' Each "And x = y" condition with a (+) on either side is removed from the WHERE
            ' clause and filed under the alias of the marked side: in "And A.K = M1.K (+)" the
            ' mark follows group 3, so the condition "A.K = M1.K" goes under M1.
            strSQL = Regex.Replace(strSQL, "\s+And\s+([\w.]+)\s*(\(\+\))?\s*=\s*([\w.']+)(\s*\(\+\))?", Function(m)
                                                                                                      If Not (m.Groups(2).Success OrElse m.Groups(4).Success) Then Return m.Value
                                                                                                      Dim strAlias As String = If(m.Groups(2).Success, m.Groups(1), m.Groups(3)).Value.Split("."c)(0)
                                                                                                      If Not dicConditions.ContainsKey(strAlias) Then dicConditions(strAlias) = New List(Of String)
                                                                                                      dicConditions(strAlias).Add(m.Groups(1).Value & " = " & m.Groups(3).Value)
                                                                                                      Return " "
                                                                                                  End Function, RegexOptions.IgnoreCase)
            Dim strJoins As String = ""
            For Each kvp As KeyValuePair(Of String, List(Of String)) In dicConditions
                ' The ", table alias" entry for that alias is cut from the FROM list, and all of
                ' that alias's conditions are joined with AND after ON; the joins go in just
                ' before the first " WHERE ".
                Dim mtchTable As Match = Regex.Match(strSQL, ",\s*([\w.]+)\s+" & kvp.Key & "\b")
                strSQL = strSQL.Remove(mtchTable.Index, mtchTable.Length)
                strJoins &= " LEFT JOIN " & mtchTable.Groups(1).Value & " " & kvp.Key & " ON " & String.Join(" AND ", kvp.Value)
            Next
            Dim intWhere As Integer = CultureInfo.InvariantCulture.CompareInfo.IndexOf(strSQL, " WHERE ", CompareOptions.IgnoreCase)
            Return strSQL.Insert(intWhere, strJoins)
        End Function

        ''' <summary>
        ''' This is an empty body, unlike the framework's OleDbCommand, whose Dispose releases the
        ''' command.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal SelectCommandText As String, ByVal SelectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(SelectCommandText, SelectConnection)
        End Sub

        Public Function Fill(ByVal ds As DataSet) As Integer
            Return Fill(ds, "Table")
        End Function

        Public Function Fill(ByVal ds As DataSet, ByVal TableName As String) As Integer
            If Not ds.Tables.Contains(TableName) Then ds.Tables.Add(TableName)
            Return Fill(ds.Tables(TableName))
        End Function

        ''' <summary>
        ''' Opens and closes the connection itself when it is closed, as OleDb does. TO_DATE's
        ''' values come back as dates.
        ''' </summary>
        Public Function Fill(ByVal dt As DataTable) As Integer
            Dim blnOpened As Boolean = SelectCommand.Connection.State <> ConnectionState.Open
            If blnOpened Then SelectCommand.Connection.Open()
            Try
                Using cmd As SqliteCommand = SelectCommand.ToSqlite(), da As New SqliteDataAdapter(cmd)
                    Fill = da.Fill(dt)
                End Using
            Finally
                If blnOpened Then SelectCommand.Connection.Close()
            End Try
            ' The framework's Fill leaves column types as the provider reports them. Here, a text
            ' column whose non-null values all read as yyyy-MM-dd HH:mm:ss (as TO_DATE returns
            ' them), with at least one non-null value, is replaced in place by a Date column of
            ' the same name and position.
            For Each col As DataColumn In dt.Columns.Cast(Of DataColumn).ToList
                If col.DataType Is GetType(String) AndAlso dt.Rows.Count > 0 AndAlso dt.Rows.Cast(Of DataRow).All(Function(r) IsDBNull(r(col)) OrElse OracleFunction.IsDate(CStr(r(col)))) AndAlso dt.Rows.Cast(Of DataRow).Any(Function(r) Not IsDBNull(r(col))) Then
                    Dim colDate As DataColumn = dt.Columns.Add(col.ColumnName & "#", GetType(Date))
                    For Each r As DataRow In dt.Rows
                        If Not IsDBNull(r(col)) Then r(colDate) = Date.ParseExact(CStr(r(col)), OracleFunction.DateFormat, CultureInfo.InvariantCulture)
                    Next
                    colDate.SetOrdinal(col.Ordinal)
                    dt.Columns.Remove(col)
                    colDate.ColumnName = col.ColumnName
                End If
            Next
            dt.AcceptChanges()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>
    ''' The Oracle functions the component's SQL calls, doing their Oracle work.
    ''' </summary>
    Friend Class OracleFunction
        Friend Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"

        Friend Shared Function IsDate(ByVal Text As String) As Boolean
            Return Regex.IsMatch(Text, "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$")
        End Function

        Private Shared Function Str(ByVal Value As Object) As String
            If Value Is Nothing OrElse IsDBNull(Value) Then Return Nothing
            Return Convert.ToString(Value, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Position 0 counts as 1; a negative one counts from the end.
        ''' </summary>
        <SqliteFunction(Name:="SUBSTR", Arguments:=-1, FuncType:=FunctionType.Scalar)>
        Private Class SubstrFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim strValue As String = Str(args(0))
                If strValue Is Nothing OrElse IsDBNull(args(1)) Then Return Nothing
                Dim intPos As Integer = Convert.ToInt32(args(1))
                If intPos = 0 Then intPos = 1
                If intPos < 0 Then intPos = strValue.Length + intPos + 1
                If intPos < 1 OrElse intPos > strValue.Length Then Return Nothing
                Dim intLength As Integer = strValue.Length - intPos + 1
                If args.Length > 2 Then intLength = Math.Min(intLength, Convert.ToInt32(args(2)))
                If intLength < 1 Then Return Nothing
                Return strValue.Substring(intPos - 1, intLength)
            End Function
        End Class

        <SqliteFunction(Name:="NVL", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class NvlFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Return If(IsDBNull(args(0)), args(1), args(0))
            End Function
        End Class

        ''' <summary>
        ''' DECODE(expr, search, result, ..., [default]); nulls match each other.
        ''' </summary>
        <SqliteFunction(Name:="DECODE", Arguments:=-1, FuncType:=FunctionType.Scalar)>
        Private Class DecodeFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                For intArg As Integer = 1 To args.Length - 2 Step 2
                    If Object.Equals(Str(args(0)), Str(args(intArg))) Then Return args(intArg + 1)
                Next
                Return If(args.Length Mod 2 = 0, args(args.Length - 1), Nothing)
            End Function
        End Class

        ''' <summary>
        ''' INSTR(text, find, [start], [occurrence]): the position of that occurrence, else 0.
        ''' </summary>
        <SqliteFunction(Name:="INSTR", Arguments:=-1, FuncType:=FunctionType.Scalar)>
        Private Class InstrFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim strValue As String = Str(args(0)), strFind As String = Str(args(1))
                If strValue Is Nothing OrElse strFind Is Nothing Then Return Nothing
                ' A negative start is not searched backward here, as Oracle's INSTR does; the
                ' search only runs forward from start - 1, zero-based.
                Dim intPos As Integer = If(args.Length > 2, Convert.ToInt32(args(2)), 1) - 2
                For intOccurrence As Integer = 1 To If(args.Length > 3, Convert.ToInt32(args(3)), 1)
                    intPos = strValue.IndexOf(strFind, intPos + 1, StringComparison.Ordinal)
                    If intPos < 0 Then Return 0
                Next
                Return intPos + 1
            End Function
        End Class

        ''' <summary>
        ''' Formats yyyyMMdd and RRMMDD (00-49 are 2000s, 50-99 the 1900s); the date comes back as
        ''' text that the adapter reads as a date.
        ''' </summary>
        <SqliteFunction(Name:="TO_DATE", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class ToDateFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim strValue As String = Str(args(0))
                Dim dte As Date
                If String.IsNullOrEmpty(strValue) Then Return Nothing
                If Str(args(1)).ToUpperInvariant = "RRMMDD" Then
                    Dim intYear As Integer = CInt(strValue.Substring(0, 2))
                    strValue = If(intYear < 50, "20", "19") & strValue
                End If
                If Not Date.TryParseExact(strValue, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, dte) Then Throw New FormatException("TO_DATE: " & strValue)
                Return dte.ToString(DateFormat, CultureInfo.InvariantCulture)
            End Function
        End Class

        <SqliteFunction(Name:="TRANSLATE", Arguments:=3, FuncType:=FunctionType.Scalar)>
        Private Class TranslateFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Dim strValue As String = Str(args(0)), strFrom As String = Str(args(1)), strTo As String = Str(args(2))
                ' Here only a null first argument gives null, whereas Oracle's TRANSLATE gives
                ' null when any argument is null.
                If strValue Is Nothing Then Return Nothing
                Dim sb As New Text.StringBuilder
                For Each chr As Char In strValue
                    Dim intPos As Integer = strFrom.IndexOf(chr)
                    If intPos < 0 Then
                        sb.Append(chr)
                    ElseIf intPos < strTo.Length Then
                        sb.Append(strTo(intPos))
                    End If
                Next
                Return sb.ToString
            End Function
        End Class

        <SqliteFunction(Name:="NLS_UPPER", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class NlsUpperFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Return If(IsDBNull(args(0)), args(0), Str(args(0)).ToUpper(CultureInfo.InvariantCulture))
            End Function
        End Class

        ''' <summary>
        ''' The data is stored as ANSI text already, so the read translation gives it back.
        ''' </summary>
        <SqliteFunction(Name:="FMA_APPS_READ_TRANSLATE", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class ReadTranslateFunction
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Return args(0)
            End Function
        End Class
    End Class

End Namespace
