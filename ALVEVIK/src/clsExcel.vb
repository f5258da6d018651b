' Exports the tables of a DataSet into a new Excel workbook through late-bound COM, one sheet per
' table, and probes which Excel version can be started. GenerateExcelExport gets Excel from
' GetNewExcelObject and builds the workbook from an embedded template. It then sets up named cell
' styles per column kind, writes a bold header row and one row per record, and reports progress
' through events. GetNewExcelObject, ExcelVersion and ExcelAvailable share mintExcelAvailable,
' which caches the first probe's result. The worksheet, workbook and application are passed to
' releaseObject at the end so the program holds no reference to them.
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO
Imports System.Globalization.CultureInfo
Imports System.Runtime.InteropServices

Public Class clsExcel
    ''' <summary>
    ''' Probe state: 0 means not yet probed, -1 means Excel could not be created, and a positive
    ''' value is the major version found.
    ''' </summary>
    Private mintExcelAvailable As Integer

    ''' <summary>
    ''' Raised once per finished sheet, before the next table is written; handlers get the live
    ''' sheet and application to add their own formatting.
    ''' </summary>
    Public Event SpreadSheetComplete(ByRef ExcelWorkSheet As Object, ByRef ExcelApp As Object)
    ''' <summary>
    ''' MaxProgress is the total row count of all tables. IncrementProgress then fires once per
    ''' written row, and FinishExportProgress fires after the COM objects are released.
    ''' </summary>
    Public Event InitiateExportProgress(ByVal MaxProgress As Integer)
    Public Event IncrementProgress()
    Public Event FinishExportProgress()


    ''' <summary>
    ''' Excel enumeration values, declared here because Excel is late-bound through Object and its
    ''' type library constants are not referenced.
    ''' </summary>
    Public Const xlHAlignCenter As Long = -4108
    Public Const xlHAlignLeft As Long = -4131
    Public Const xlHAlignRight As Long = -4152
    Public Const xlVAlignCenter As Long = -4108
    Public Const xlSolid As Long = 1
    Public Const xlAutomatic As Long = -4105
    Public Const xlThemeColorDark1 As Long = 1


    Public Sub GenerateExcelExport(ByRef ds As DataSet, Optional ByVal ColDataTypes As String = "")
        Dim DF As String = GetUIDateFormatstr(False)
        ' The third character of the UI date format is taken as the separator, e.g. "dd/MM/yyyy"
        ' gives "/".
        Dim DateSep As String = DF.Substring(2, 1)
        Dim ExcelApp As Object = GetNewExcelObject()
        Dim tmpfilename = AddBackslash(AddBackslash(System.IO.Path.GetTempPath) & My.Application.Info.Title.Replace(" ", "")) & "Book.xlt"
        PathToFileExists(tmpfilename, True)
        ' The embedded template is written to disk because Workbooks.Add needs a file path; the
        ' file is deleted as soon as the workbook exists.
        System.IO.File.WriteAllBytes(tmpfilename, My.Resources.ExcelTemplate.Export)
        Dim OldCI As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

        ' Excel is driven under en-US. OldCI keeps the user's culture so it can be restored at the
        ' end, also when the export fails.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        Dim ExcelWorkBook As Object
        Dim ExcelWorkSheet As Object
        Try
            ExcelWorkBook = ExcelApp.Workbooks.Add(Template:=tmpfilename)

            System.IO.File.Delete(tmpfilename)
            Dim Idx As Integer
            Dim tmpS As String = ""
            Try
                ' Reads the template's date style and reorders its day, month and year pieces to
                ' the UI order. For example, "dd.mm.yy" with a UI format starting with "M" becomes
                ' "mm/dd/yy;@" when the separator is "/".
                tmpS = ExcelWorkBook.Styles.item("Custom Date").NumberFormatLocal
                Dim dd As String = tmpS.Substring(0, 2)
                Dim mm As String = tmpS.Substring(3, 2)
                Dim yy As String = tmpS.Substring(6, 2)
                Dim ns As String = ""
                If DF.StartsWith("M") Then
                    ns = mm + DateSep + dd + DateSep + yy
                ElseIf DF.StartsWith("y") Then
                    ns = yy + DateSep + mm + DateSep + dd
                Else
                    ns = dd + DateSep + mm + DateSep + yy
                End If
                ExcelWorkBook.Styles.item("Custom Date").NumberFormatLocal = ns & ";@"
            Catch ex As Exception
                ' If reordering fails after the style was read, the original format is written
                ' back.
                If tmpS.Length > 0 Then
                    ExcelWorkBook.Styles.item("Custom Date").NumberFormatLocal = tmpS
                End If
            End Try
            ' All template sheets but one are removed, and that one is renamed "Temp". It keeps
            ' the workbook non-empty while table sheets are added after it, and it is deleted at
            ' the end.
            While ExcelWorkBook.Sheets.Count <> 1
                ExcelWorkBook.Sheets(ExcelWorkBook.Sheets.count).Delete
            End While
            ExcelWorkBook.Sheets.Item(1).Name = "Temp"
            ExcelApp.DisplayAlerts = False
            ' When the name is not found, the loop ends with Idx = Count + 1, so Idx > Count means
            ' the style must be created. The same test is used for every style below.
            For Idx = 1 To ExcelWorkBook.Styles.Count
                If ExcelWorkBook.Styles.item(Idx).Name = "Custom Text" Then Exit For
            Next
            If Idx > ExcelWorkBook.Styles.Count Then
                With ExcelWorkBook.Styles.Add("Custom Text")
                    .Font.Bold = False
                    Try
                        .NumberFormat = "@"
                    Catch ex As Exception
                        MsgBoxTJ("Setting Number Format for Custom Text Failed." & vbCrLf & "Number Format:-@", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", 0, "")
                    End Try
                    .HorizontalAlignment = xlHAlignLeft
                End With
            End If
            For Idx = 1 To ExcelWorkBook.Styles.Count
                If ExcelWorkBook.Styles.item(Idx).Name = "Custom TextBold" Then Exit For
            Next
            If Idx > ExcelWorkBook.Styles.Count Then
                With ExcelWorkBook.Styles.Add("Custom TextBold")
                    .Font.Bold = True
                    Try
                        .NumberFormat = "@"
                    Catch ex As Exception
                        MsgBoxTJ("Setting Number Format for Custom TexBold Failed." & vbCrLf & "Number Format:-@", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", 0, "")
                    End Try
                    .HorizontalAlignment = xlHAlignLeft
                End With
            End If
            Dim MaxProgress As Integer = 0
            For Each tbl As DataTable In ds.Tables
                MaxProgress += tbl.Rows.Count
            Next
            RaiseEvent InitiateExportProgress(MaxProgress)
            For Each tbl As DataTable In ds.Tables
                ' Each new sheet is added after the current last sheet, so sheets follow the table
                ' order.
                ExcelWorkSheet = ExcelWorkBook.Sheets.Add(, ExcelWorkBook.Sheets.Item(ExcelWorkBook.Sheets.count), 1)
                ExcelWorkSheet.name = tbl.TableName

                Dim ExcelRC As Object

                ExcelRC = ExcelWorkSheet.Columns("A:" & ColIndexNoToExcelCol(tbl.Columns.Count - 1))
                ExcelRC.ClearFormats
                Dim RowIdx As Integer = 1
                ' ColDataTypes is a comma-separated list matched to columns by position. For
                ' example, "Text,,Date" forces column 0 to Text and column 2 to Date, while column
                ' 1's kind is inferred from its DataType.
                Dim ColDTypes() As String = Split(ColDataTypes, ",")
                For ColIdx As Integer = 0 To tbl.Columns.Count - 1
                    Dim cl1 As String = ColIndexNoToExcelCol(ColIdx)
                    Dim ColDType As String = ""
                    ExcelRC = ExcelWorkSheet.Columns(cl1 & ":" & cl1)
                    If ColDataTypes.Length > 0 Then
                        If ColDTypes(ColIdx).Length > 0 Then ColDType = ColDTypes(ColIdx)
                    End If
                    If ColDType.Length = 0 Then
                        Select Case tbl.Columns(ColIdx).DataType.Name
                            Case "Int", "Int64", "Int32"
                                ColDType = "Quantity"
                            Case "Decimal", "Double"
                                ColDType = "Decimal"
                            Case "DateTime"
                                ColDType = "Date"
                            Case Else
                                ColDType = "Text"
                        End Select
                    End If
                    For Idx = 1 To ExcelWorkBook.Styles.Count
                        If ExcelWorkBook.Styles.item(Idx).Name = "Custom " & ColDType Then Exit For
                    Next
                    If Idx > ExcelWorkBook.Styles.Count Then
                        ' Each "Custom" style is created only the first time its kind is met in
                        ' the workbook. Text and TextBold already exist by now, and Date only gets
                        ' centred alignment if the template did not supply it.
                        With ExcelWorkBook.Styles.Add("Custom " & ColDType)
                            Select Case ColDType
                                Case "Date"
                                    .Font.Bold = False
                                    .HorizontalAlignment = xlHAlignCenter
                                Case "Decimal"
                                    .Font.Bold = False
                                    Try
                                        ' NumberFormat always takes en-US separators; Excel shows them
                                        ' in the user's own. Negatives are in parentheses.
                                        .NumberFormat = "_(#,##0.00_);(#,##0.00)"
                                    Catch ex As Exception
                                        MsgBoxTJ("Setting Number Format for Custom " & ColDType & " Failed." & vbCrLf & "Number Format:-_(#,0.00_);(#,0.00)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", 0, "")
                                    End Try
                                    .HorizontalAlignment = xlHAlignRight
                                Case "Quantity"
                                    .Font.Bold = False
                                    Try
                                        .NumberFormat = "_(#,##0_);(#,##0)"
                                    Catch ex As Exception
                                        MsgBoxTJ("Setting Number Format for Custom " & ColDType & " Failed." & vbCrLf & "Number Format:-_(#,0_);(#,0)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, "", 0, "")
                                    End Try
                                    .HorizontalAlignment = xlHAlignRight
                            End Select
                        End With
                    End If
                    ' The whole column gets the data style first; row 1 is then overridden with
                    ' the bold header style and the column name.
                    ExcelRC.Style = "Custom " & ColDType
                    ExcelRC = ExcelWorkSheet.Range(cl1 & RowIdx & ":" & cl1 & RowIdx)
                    ExcelRC.style = "Custom TextBold"
                    ExcelRC.Value = tbl.Columns(ColIdx).ColumnName
                Next
                RowIdx += 1
                ' Rows come from DefaultView, so its current sort order and filter decide what is
                ' written.
                For Each Rw As DataRowView In tbl.DefaultView
                    Dim DR(0 To tbl.Columns.Count - 1) As Object
                    For ColIdx As Integer = 0 To tbl.Columns.Count - 1
                        DR(ColIdx) = Rw.Item(ColIdx)
                    Next
                    ExcelRC = ExcelWorkSheet.Range(ColIndexNoToExcelCol(0) & RowIdx & ":" & ColIndexNoToExcelCol(tbl.Columns.Count - 1) & RowIdx)
                    ' The whole row is written in one COM call by assigning an array to a one-row
                    ' range. Values are entered as local-format input, so Excel parses them under
                    ' the user's regional settings.
                    ExcelRC.FormulaR1C1Local = DR

                    RowIdx += 1
                    RaiseEvent IncrementProgress()
                Next
                ExcelRC = ExcelWorkSheet.Columns("A:" & ColIndexNoToExcelCol(tbl.Columns.Count - 1))
                ExcelRC.Columns.AutoFit()
                ' Selects the first empty cell under the data, so the sheet opens below its last
                ' row.
                ExcelWorkSheet.Range("A" & RowIdx & ":A" & RowIdx).Select

                RaiseEvent SpreadSheetComplete(ExcelWorkSheet, ExcelApp)
            Next
            ExcelWorkBook.Sheets.Item("Temp").Delete
            ExcelWorkBook.Sheets.Item(1).Select
            ' Alerts are restored and Excel is shown and given to the user only after every table
            ' was written.
            ExcelApp.DisplayAlerts = True
            ExcelApp.Visible = True
            ExcelApp.UserControl = True
        Finally
            ' A failed export leaves Excel hidden and not under user control, so it closes once
            ' released.
            System.Threading.Thread.CurrentThread.CurrentCulture = OldCI
            releaseObject(ExcelWorkSheet)
            releaseObject(ExcelWorkBook)
            releaseObject(ExcelApp)
        End Try
        RaiseEvent FinishExportProgress()
    End Sub


    ''' <summary>
    ''' Index is zero-based. It is treated as a bijective base-26 number with A..Z as digits, built
    ''' from the last letter to the first.
    ''' </summary>
    Public Function ColIndexNoToExcelCol(ByVal Index As Integer) As String
        ' Converts column number to Excel's column codings.
        Dim imod As Integer
        Dim sChr As String

        ColIndexNoToExcelCol = "" ' initialize
        imod = Index + 1

        Do
            ' Tracing Index 27: imod 28→27 gives "B" (27 mod 26 = 1), imod becomes 26/26 = 1; then
            ' 1→0 gives "A" and imod 0, result "AB". Index 25 gives "Z" and 26 gives "AA".
            imod = imod - 1
            sChr = Chr(((imod) Mod 26) + 65)
            ColIndexNoToExcelCol = sChr & ColIndexNoToExcelCol
            imod = imod - imod Mod 26
            ' imod is a multiple of 26 here, so the division is exact.
            imod = imod / 26
        Loop Until imod = 0

        Return ColIndexNoToExcelCol
    End Function
    Public Function GetNewExcelObject() As Object
        'Create New instance of Excel
        On Error Resume Next
        GetNewExcelObject = Nothing
        ' ExcelVersion(True) may start and quit Excel once to probe the version, so the
        ' version-specific ProgID can be tried first.
        Dim v As Integer = Me.ExcelVersion(True)
        If v > 0 Then GetNewExcelObject = CreateObject("Excel.Application." & v)
        If GetNewExcelObject Is Nothing Or Err.Number Then
            Err.Clear()
            'For Excel 2000 or later
            GetNewExcelObject = CreateObject("Excel.Application")
            If GetNewExcelObject Is Nothing Or Err.Number Then
                'For Excel 97 specifically
                Err.Clear()
                ' Last resort: tries versioned ProgIDs from 18 down to 8 and caches the first
                ' number that works in mintExcelAvailable.
                For i = 18 To 8 Step -1
                    If i <> 13 Then 'no number 13 version
                        GetNewExcelObject = CreateObject("Excel.Application." & i)
                        If Err.Number Then Err.Clear() Else mintExcelAvailable = i : Exit For
                    End If
                Next
            Else
                ' Val reads "16.0" alike in every culture.
                mintExcelAvailable = Int(Val(GetNewExcelObject.Version))
            End If
        End If
    End Function

    Public Function ExcelVersion(Optional ByVal SetCultureInfo As Boolean = False) As Integer
        'release version of Excel available
        Dim OldCI As System.Globalization.CultureInfo
        ' Culture is switched only around the ExcelAvailable probe, which converts Excel's Version
        ' string to a number with Int.
        If SetCultureInfo Then
            OldCI = System.Threading.Thread.CurrentThread.CurrentCulture
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        End If
        If Me.ExcelAvailable Then
            ExcelVersion = mintExcelAvailable
        Else
            ExcelVersion = 0
        End If
        If SetCultureInfo Then System.Threading.Thread.CurrentThread.CurrentCulture = OldCI
    End Function

    Public Function ExcelAvailable() As Boolean
        'test for availability of Excel
        If mintExcelAvailable = 0 Then
            Dim ExcelObject As Object
            Try
                ExcelObject = CreateObject("Excel.Application")
            Catch Ex As Exception
                ExcelObject = Nothing
            End Try
            If ExcelObject Is Nothing Then
                mintExcelAvailable = -1
                ExcelAvailable = False 'Excel not available
            Else
                ' The probe caches the major version, then quits and releases the instance, so
                ' later calls return the cached result without starting Excel.
                mintExcelAvailable = Int(ExcelObject.Version)
                ExcelAvailable = True
                ExcelObject.Quit()
                releaseObject(ExcelObject)
            End If
        ElseIf mintExcelAvailable > 0 Then
            ExcelAvailable = True
        ElseIf mintExcelAvailable = -1 Then
            ExcelAvailable = False 'Excel not available
        End If 'else just return false
    End Function

    ''' <summary>
    ''' The caller's variable is set to Nothing even when ReleaseComObject throws, because obj is
    ''' ByRef.
    ''' </summary>
    Public Sub releaseObject(ByRef obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)

            obj = Nothing

        Catch ex As Exception

            obj = Nothing

        Finally

            System.GC.GetTotalMemory(False)

            ' Collecting, waiting for finalizers and collecting again frees runtime wrappers that
            ' were only released in a finalizer, so Excel is not held by them.
            System.GC.Collect()

            System.GC.WaitForPendingFinalizers()

            System.GC.Collect()

            System.GC.GetTotalMemory(True)

        End Try
    End Sub

End Class
