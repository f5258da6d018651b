' Stand-in for Excel, a host program driven late-bound (not to be had here): CreateObject finds
' this class by its ProgId. It keeps the cells and styles it is given; when made visible it writes
' each sheet as a tab-separated text file into the folder named by the setting EXCEL_STANDIN_FOLDER
' (else the temp folder) and writes each file's path to the console.

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace Excel

    <ProgId("Excel.Application"), ComVisible(True)>
    Public Class Application
        Private mblnVisible As Boolean
        ''' <summary>
        ''' Always "16.0" in this stub, where Excel reports the version actually installed.
        ''' </summary>
        Public ReadOnly Property Version As String = "16.0"
        Public Property UserControl As Boolean
        Public Property DisplayAlerts As Boolean = True
        Public ReadOnly Property Workbooks As New Workbooks

        ''' <summary>
        ''' Showing the application is when the user would see the sheets: they are written out.
        ''' </summary>
        Public Property Visible() As Boolean
            Get
                Return mblnVisible
            End Get
            Set(ByVal value As Boolean)
                mblnVisible = value
                If value Then Workbooks.Save()
            End Set
        End Property

        ''' <summary>
        ''' Does nothing in this stub, while Excel's Quit closes the application.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly mBooks As New List(Of Workbook)

        ''' <summary>
        ''' A template holds lines "Style|Name|NumberFormat" and "Sheet|Name".
        ''' </summary>
        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Dim wb As New Workbook
            If Template Is Nothing Then
                wb.Sheets.Add()
                wb.Sheets.Item(1).Name = "Sheet1"
            Else
                For Each strLine As String In File.ReadAllLines(CStr(Template))
                    Dim strParts() As String = strLine.Split("|"c)
                    If strParts(0) = "Style" Then wb.Styles.Add(strParts(1)).NumberFormat = strParts(2)
                    If strParts(0) = "Sheet" Then wb.Sheets.Add().Name = strParts(1)
                Next
            End If
            mBooks.Add(wb)
            Return wb
        End Function

        Friend Sub Save()
            Dim strFolder As String = Environment.GetEnvironmentVariable("EXCEL_STANDIN_FOLDER")
            If String.IsNullOrEmpty(strFolder) Then strFolder = Path.GetTempPath
            For intBook As Integer = 0 To mBooks.Count - 1
                For Each ws As Worksheet In mBooks(intBook).Sheets.List
                    Dim strFile As String = Path.Combine(strFolder, String.Format("Book{0}_{1}.txt", intBook + 1, ws.Name))
                    File.WriteAllLines(strFile, ws.Lines)
                    Console.WriteLine(strFile)
                Next
            Next
        End Sub
    End Class

    Public Class Workbook
        Public ReadOnly Property Sheets As New Sheets
        Public ReadOnly Property Styles As New Styles
    End Class

    Public Class Sheets
        Friend ReadOnly List As New List(Of Worksheet)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                ' A name that matches no sheet gives Nothing in this stub, unlike Excel, which
                ' raises an error.
                If TypeOf Index Is String Then Return List.Find(Function(ws) ws.Name = CStr(Index))
                Return List(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>
        ''' Adds Count sheets after the sheet After, else at the end.
        ''' </summary>
        Public Function Add(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing, Optional ByVal Count As Object = 1) As Worksheet
            ' Before is ignored in this stub, so sheets land after After or at the end, while
            ' Excel inserts them ahead of the Before sheet.
            Dim intPos As Integer = If(After Is Nothing, List.Count, List.IndexOf(CType(After, Worksheet)) + 1)
            Dim ws As Worksheet = Nothing
            For intSheet As Integer = 1 To CInt(Count)
                ws = New Worksheet(Me) With {.Name = "Sheet" & (List.Count + 1)}
                List.Insert(intPos, ws)
            Next
            Return ws
        End Function
    End Class

    Public Class Worksheet
        Private ReadOnly mSheets As Sheets
        Friend ReadOnly Cells As New Dictionary(Of Point, Object)
        Public Property Name As String

        Friend Sub New(ByVal Sheets As Sheets)
            mSheets = Sheets
        End Sub

        Public Function Range(ByVal Address As String) As Range
            ' Only upper-case A1 or A1:B2 addresses are understood in this stub, while Excel also
            ' accepts lower case and range names.
            Dim mtch As Match = Regex.Match(Address, "^([A-Z]+)(\d+)(?::([A-Z]+)(\d+))?$")
            Dim intCol As Integer = ColumnNumber(mtch.Groups(1).Value)
            Dim intRow As Integer = CInt(mtch.Groups(2).Value)
            If Not mtch.Groups(3).Success Then Return New Range(Me, intRow, intCol, intRow, intCol)
            Return New Range(Me, intRow, intCol, CInt(mtch.Groups(4).Value), ColumnNumber(mtch.Groups(3).Value))
        End Function

        Public Function Columns(ByVal Address As String) As Range
            Dim strCols() As String = Address.Split(":"c)
            Return New Range(Me, 1, ColumnNumber(strCols(0)), Integer.MaxValue, ColumnNumber(strCols(strCols.Length - 1)))
        End Function

        Public Sub [Select]()
        End Sub

        Public Sub Delete()
            mSheets.List.Remove(Me)
        End Sub

        Private Shared Function ColumnNumber(ByVal Letters As String) As Integer
            For Each chr As Char In Letters
                ColumnNumber = ColumnNumber * 26 + (AscW(chr) - 64)
            Next
        End Function

        Friend Function Lines() As IEnumerable(Of String)
            If Cells.Count = 0 Then Return New String() {}
            Dim intRows As Integer = Cells.Keys.Max(Function(p) p.Y)
            Dim intCols As Integer = Cells.Keys.Max(Function(p) p.X)
            Return Enumerable.Range(1, intRows).Select(Function(r) String.Join(vbTab, Enumerable.Range(1, intCols).Select(Function(c) If(Cells.ContainsKey(New Point(c, r)), Convert.ToString(Cells(New Point(c, r)), Globalization.CultureInfo.InvariantCulture), ""))))
        End Function
    End Class

    Public Class Range
        Private ReadOnly mSheet As Worksheet
        Private ReadOnly mintRow1, mintCol1, mintRow2, mintCol2 As Integer
        Public ReadOnly Property Font As New Font
        Public Property HorizontalAlignment As Object
        Public Property NumberFormat As Object
        Public Property Style As Object

        Friend Sub New(ByVal Sheet As Worksheet, ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer)
            mSheet = Sheet
            mintRow1 = Row1 : mintCol1 = Col1 : mintRow2 = Row2 : mintCol2 = Col2
        End Sub

        ''' <summary>
        ''' The value of the range's first cell; a text starting with an apostrophe is kept as
        ''' text without it.
        ''' </summary>
        Public Property Value() As Object
            Get
                Dim obj As Object = Nothing
                mSheet.Cells.TryGetValue(New Point(mintCol1, mintRow1), obj)
                Return obj
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is String AndAlso CStr(value).StartsWith("'") Then value = CStr(value).Substring(1)
                ' Only the first cell is set here, where Excel gives the value to every cell of
                ' the range, and the getter above likewise reads only that cell.
                mSheet.Cells(New Point(mintCol1, mintRow1)) = value
            End Set
        End Property

        ''' <summary>
        ''' An array fills the range's first row from its first column.
        ''' </summary>
        Public WriteOnly Property FormulaR1C1Local() As Object
            Set(ByVal value As Object)
                Dim objValues() As Object = CType(value, Object())
                For intCol As Integer = 0 To objValues.Length - 1
                    mSheet.Cells(New Point(mintCol1 + intCol, mintRow1)) = If(IsDBNull(objValues(intCol)), Nothing, objValues(intCol))
                Next
            End Set
        End Property

        Public ReadOnly Property Columns() As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Does nothing in this stub, while Excel resizes the columns to fit their contents.
        ''' </summary>
        Public Sub AutoFit()
        End Sub

        Public Sub ClearFormats()
            ' Only NumberFormat is reset in this stub, where Excel also clears fonts, alignment
            ' and the other formats.
            NumberFormat = Nothing
        End Sub

        Public Sub [Select]()
        End Sub
    End Class

    Public Class Font
        Public Property Bold As Boolean
    End Class

    Public Class Styles
        Private ReadOnly mStyles As New List(Of Style)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Style
            Get
                If TypeOf Index Is String Then Return mStyles.Find(Function(s) s.Name = CStr(Index))
                Return mStyles(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mStyles.Count
            End Get
        End Property

        Public Function Add(ByVal Name As String) As Style
            Dim st As New Style With {.Name = Name}
            mStyles.Add(st)
            Return st
        End Function
    End Class

    Public Class Style
        Public Property Name As String
        Public Property NumberFormat As String
        Public ReadOnly Property Font As New Font
        Public Property HorizontalAlignment As Object

        ''' <summary>
        ''' The number format in the user's own separators; here the same text.
        ''' </summary>
        Public Property NumberFormatLocal() As String
            Get
                Return NumberFormat
            End Get
            Set(ByVal value As String)
                NumberFormat = value
            End Set
        End Property
    End Class

End Namespace
