' Shared enums, application-wide state and helper routines used by the program's forms.
' SaveFormSize and ApplyFormSize store and restore form geometry under one per-user registry key,
' with value names built from each form's Name. MsgBoxTJ takes its title and owner window from the
' active form. In the security chain, GetUserSecurityClassifications reads the current user's
' classification string from the database. GetWhereSQLForSecurityClassification and
' IsAccountRangeAllowed then read the string's first character as an include or exclude marker and
' the rest as a comma list, and they depend on gApp being set first.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Module modPublic
    Public Enum SearchModes
        SEARCH_MODE_SELECT = 0 'Search form used to serach, user selects from displayed list.
        SEARCH_MODE_SIMPLE = 1 'Search form used to validate and prepopulate related fields only.
    End Enum
    Public Enum SearchTypes
        SEARCH_TYPE_NONE = -1
        SEARCH_TYPE_ACCOUNT = 0
        SEARCH_TYPE_SUBLEDGERACCOUNT = 1
        SEARCH_TYPE_NOMINALACCOUNT = 2
        SEARCH_TYPE_COSTCENTRE = 3
        SEARCH_TYPE_PROJECT = 4
        SEARCH_TYPE_ACODE = 5
        SEARCH_TYPE_FIXEDASSETCODE12 = 6
        SEARCH_TYPE_FIXEDASSETCODE9 = 7
        SEARCH_TYPE_SUBLEDGER_DEBTORS = 8
        SEARCH_TYPE_SUBLEDGER_CREDITORS = 9
    End Enum
    Public Enum HostTypes
        HOST_UNSPECIFIED = -1
        HOST_MPEIX = 0
        HOST_HPUX = 1
        HOST_WINDOWS = 2
    End Enum
    Public Enum LedgerTypes
        LEDGER_TYPE_UNUSED = 0
        LEDGER_TYPE_DEBTORS = 1
        LEDGER_TYPE_CREDITORS = 2
        LEDGER_TYPE_NOMINAL = 9
    End Enum
    ''' <summary>
    ''' Declared without a type, so members such as CurrentFMAUser bind at run time under Option
    ''' Strict Off; Company and the security lookups dereference it.
    ''' </summary>
    Public gApp
    Public User As clsNKUser
    Public gLedgers(9) As LedgerTypes
    Private mblnDevelopmentEmail As Boolean = True
    Public Property DevelopmentEmail As Boolean
        Get
            Return mblnDevelopmentEmail
        End Get
        Set(value As Boolean)
            mblnDevelopmentEmail = value
        End Set
    End Property
    Public ReadOnly Property Company
        Get
            Return gApp.CurrentFMAUser.Company.Number
        End Get
    End Property
    ''' <summary>
    ''' This is midnight on the first day of the current month, so any day of month 7 yields day 1
    ''' of month 7 in the same year.
    ''' </summary>
    Public ReadOnly Property DefaultBookDateTo As Date
        Get
            Return DateSerial(Now.Year, Now.Month, 1)
        End Get
    End Property
    Public Function SearchTypeIsSubledger(ByVal SearchType As SearchTypes) As Boolean
        If SearchType = SearchTypes.SEARCH_TYPE_SUBLEDGERACCOUNT Or SearchType = SearchTypes.SEARCH_TYPE_SUBLEDGER_CREDITORS Or SearchType = SearchTypes.SEARCH_TYPE_SUBLEDGER_DEBTORS Then SearchTypeIsSubledger = True
    End Function
    ''' <summary>
    ''' Only codes 48 to 57, the digits 0 to 9, pass, so signs, spaces and decimal points fail.
    ''' "12a" returns the default False at position 3. An empty string never enters the loop and
    ''' returns True.
    ''' </summary>
    Public Function IsNumber(ByRef Value As String) As Boolean
        'This is a simple function to determine if string is number.
        Dim intChar As Short
        Dim intIndex As Short
        For intIndex = 1 To Len(Value)
            intChar = Asc(Mid(Value, intIndex, 1))
            If intChar < 48 Or intChar > 57 Then
                Exit Function
            End If
        Next intIndex
        IsNumber = True
    End Function
    Public Enum BorderStyle
        bsRaized
        bsFlat
    End Enum
    ''' <summary>
    ''' Lines go straight onto the panel's client area through CreateGraphics rather than its own
    ''' painting, so a later repaint of the panel covers them unless this runs again.
    ''' </summary>
    Public Sub SetPanelBorder(ByVal [Panel] As System.Windows.Forms.Panel, Optional ByVal Style As BorderStyle = BorderStyle.bsRaized)
        Dim hDC As Graphics = [Panel].CreateGraphics
        Dim ClientRect As Rectangle = [Panel].ClientRectangle
        ' Right and Bottom lie one past the last pixel, so the outer ring uses Right - 1 and
        ' Bottom - 1 and the inner ring sits one pixel further in. On a panel 100 wide, the outer
        ' right edge is x = 99 and the inner one is x = 98.
        Dim ptTopLeft_1 As New Point(ClientRect.Left, ClientRect.Top)
        Dim ptTopLeft_2 As New Point(ClientRect.Left + 1, ClientRect.Top + 1)
        Dim ptTopRight_1 As New Point(ClientRect.Right - 1, ClientRect.Top)
        Dim ptTopRight_2 As New Point(ClientRect.Right - 2, ClientRect.Top + 1)
        Dim ptBottomLeft_1 As New Point(ClientRect.Left, ClientRect.Bottom - 1)
        Dim ptBottomLeft_2 As New Point(ClientRect.Left + 1, ClientRect.Bottom - 2)
        Dim ptBottomRight_1 As New Point(ClientRect.Right - 1, ClientRect.Bottom - 1)
        Dim ptBottomRight_2 As New Point(ClientRect.Right - 2, ClientRect.Bottom - 2)
        Dim Pen_LightGray As New Pen(System.Drawing.Color.LightGray)
        Dim Pen_DarkGray As Pen
        Dim Pen_Black As Pen
        Dim Pen_White As New Pen(System.Drawing.Color.White)
        ' Raised draws light colours on the top and left and black over gray on the bottom and
        ' right. Flat draws the bottom and right in light gray over white, so all four sides are
        ' light.
        Select Case Style
            Case BorderStyle.bsRaized
                Pen_DarkGray = New Pen(System.Drawing.Color.Gray)
                Pen_Black = New Pen(System.Drawing.Color.Black)
            Case BorderStyle.bsFlat
                Pen_DarkGray = New Pen(System.Drawing.Color.White)
                Pen_Black = New Pen(System.Drawing.Color.LightGray)
        End Select
        Pen_LightGray.Width = 1
        Pen_DarkGray.Width = 1
        Pen_White.Width = 1
        Pen_Black.Width = 1
        hDC.DrawLine(Pen_LightGray, ptTopLeft_1, ptTopRight_1)
        hDC.DrawLine(Pen_White, ptTopLeft_2, ptTopRight_2)
        hDC.DrawLine(Pen_LightGray, ptTopLeft_1, ptBottomLeft_1)
        hDC.DrawLine(Pen_White, ptTopLeft_2, ptBottomLeft_2)
        hDC.DrawLine(Pen_Black, ptTopRight_1, ptBottomRight_1)
        hDC.DrawLine(Pen_DarkGray, ptTopRight_2, ptBottomRight_2)
        hDC.DrawLine(Pen_Black, ptBottomLeft_1, ptBottomRight_1)
        hDC.DrawLine(Pen_DarkGray, ptBottomLeft_2, ptBottomRight_2)
        Pen_LightGray.Dispose()
        Pen_DarkGray.Dispose()
        Pen_White.Dispose()
        Pen_Black.Dispose()
        hDC.Dispose()
    End Sub
    ''' <summary>
    ''' Bounds are written only for a Normal window, because a maximized or minimized form reports
    ''' bounds that should not be restored. A maximized form updates only its state value and keeps
    ''' the last Normal bounds, and a minimized form writes nothing. Each value name is the form's
    ''' Name followed by _Top, _Left, _Height, _Width or _WindowState.
    ''' </summary>
    Public Sub SaveFormSize(frmAny As Form)
        With My.Computer.Registry
            If frmAny.WindowState = FormWindowState.Normal Then 'If form is maximized or minimized, Position and Size should not be set.
                .SetValue("HKEY_CURRENT_USER\SOFTWARE\Example Soft\Example Statements", frmAny.Name & "_Top", frmAny.Top, Microsoft.Win32.RegistryValueKind.DWord)
                .SetValue("HKEY_CURRENT_USER\SOFTWARE\Example Soft\Example Statements", frmAny.Name & "_Left", frmAny.Left, Microsoft.Win32.RegistryValueKind.DWord)
                .SetValue("HKEY_CURRENT_USER\SOFTWARE\Example Soft\Example Statements", frmAny.Name & "_Height", frmAny.Height, Microsoft.Win32.RegistryValueKind.DWord)
                .SetValue("HKEY_CURRENT_USER\SOFTWARE\Example Soft\Example Statements", frmAny.Name & "_Width", frmAny.Width, Microsoft.Win32.RegistryValueKind.DWord)
                .SetValue("HKEY_CURRENT_USER\SOFTWARE\Example Soft\Example Statements", frmAny.Name & "_WindowState", FormWindowState.Normal, Microsoft.Win32.RegistryValueKind.DWord)
            End If
            If frmAny.WindowState = FormWindowState.Maximized Then .SetValue("HKEY_CURRENT_USER\SOFTWARE\Example Soft\Example Statements", frmAny.Name & "_WindowState", FormWindowState.Maximized, Microsoft.Win32.RegistryValueKind.DWord)
        End With
    End Sub
    Public Sub ApplyFormSize(frmAny As Form)
        With My.Computer.Registry
            ' A missing value defaults to 0, which is Normal. State is applied first so saved
            ' bounds are used only when the form opens Normal. A key never written gives Nothing,
            ' so each bound falls back to the form's own.
            frmAny.WindowState = .GetValue("HKEY_CURRENT_USER\SOFTWARE\Example Soft\Example Statements", frmAny.Name & "_WindowState", 0)
            If frmAny.WindowState = FormWindowState.Normal Then
                frmAny.Top = If(.GetValue("HKEY_CURRENT_USER\SOFTWARE\Example Soft\Example Statements", frmAny.Name & "_Top", frmAny.Top), frmAny.Top)
                frmAny.Left = If(.GetValue("HKEY_CURRENT_USER\SOFTWARE\Example Soft\Example Statements", frmAny.Name & "_Left", frmAny.Left), frmAny.Left)
                frmAny.Height = If(.GetValue("HKEY_CURRENT_USER\SOFTWARE\Example Soft\Example Statements", frmAny.Name & "_Height", frmAny.Height), frmAny.Height)
                frmAny.Width = If(.GetValue("HKEY_CURRENT_USER\SOFTWARE\Example Soft\Example Statements", frmAny.Name & "_Width", frmAny.Width), frmAny.Width)
            End If
        End With
    End Sub
    Public Function RunningUnderIDE() As Boolean
        Return System.Diagnostics.Debugger.IsAttached
    End Function
    ''' <summary>
    ''' A blank Title becomes the application title. If the active form is found among the open
    ''' forms by window handle, its caption is used instead, unless its Name is one of the four
    ''' listed. That form also owns the dialog. When a Title is passed, no form is looked up and the
    ''' dialog has no owner.
    ''' </summary>
    Public Function MsgBoxTJ(ByVal Prompt As String, Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal Icon As MessageBoxIcon = MessageBoxIcon.Exclamation, Optional ByVal Title As String = "", Optional ByVal ErrNo As Long = 0, Optional ByVal ErrDesc As String = "") As DialogResult
        'This is a replacement for Microsoft msgbox function that has some new features.
        Dim strName As String
        Dim frmForm As System.Windows.Forms.Form
        'Get title.
        If Len(Trim(Title)) = 0 Then
            Title = My.Application.Info.Title
            If Application.OpenForms.Count > 0 AndAlso Form.ActiveForm IsNot Nothing Then
                For NowFormIndex As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                    If Application.OpenForms.Item(NowFormIndex).Handle = Form.ActiveForm.Handle Then
                        frmForm = Application.OpenForms.Item(NowFormIndex)
                        Exit For
                    End If
                Next NowFormIndex
                If frmForm IsNot Nothing Then
                    strName = frmForm.Name
                    Select Case strName
                        Case "frmMDI", "frmPrint", "frmPrintDoc", "frmPrintForm"
                            'do nothing.
                        Case Else
                            Title = Trim(frmForm.Text)
                    End Select
                End If
            End If
        End If
        'If called with Erl or Err, then show detailed description of the error.
        If ErrNo <> 0 Or Len(Trim(ErrDesc)) > 0 Then
            Prompt = Prompt & vbCrLf & vbCrLf
            If ErrNo <> 0 Then
                Prompt = Prompt & "Error '" & ErrNo & "'"
                If Len(Trim(ErrDesc)) > 0 Then Prompt = Prompt & " : "
            End If
            Prompt = Prompt & ErrDesc
        End If
        'Do message box.
        If frmForm Is Nothing Then
            ' MsgBox takes Buttons + Icon as one style because those values match the MsgBoxStyle
            ' bits. Its MsgBoxResult numbers also match DialogResult, so the result converts
            ' directly.
            MsgBoxTJ = MsgBox(Prompt, Buttons + Icon, Title)
        Else
            MsgBoxTJ = MessageBox.Show(frmForm, Prompt, Title, Buttons, Icon)
        End If
    End Function
    Public Function ValidChar(ByVal CharAscii As Short, Optional ByRef AllowLetter As Boolean = True, Optional ByRef AllowNumber As Boolean = True, Optional ByVal AllowSpace As Boolean = True, Optional ByVal AllowBackspace As Boolean = True, Optional ByVal UpshiftLetters As Boolean = False, Optional ByVal ErrorBeep As Boolean = True, Optional ByRef AllowEnter As Boolean = True) As Short
        ' Each Case value is And-ed with its flag, and True is -1. So 8 And True stays 8, 8 And
        ' False becomes 0, and 48 To 57 And False becomes 48 To 0, which matches nothing. A
        ' disallowed key reaches Case Else and returns 0. With UpshiftLetters, 97 becomes 65.
        Select Case CharAscii
            Case 8 And AllowBackspace, 13 And AllowEnter, 32 And AllowSpace
                'Keep the ascii.
            Case 48 To 57 And AllowNumber
                'Keep the ascii.
            Case 65 To 90 And AllowLetter
                'Keep the ascii.
            Case 97 To 122 And AllowLetter
                'Upshift.
                If UpshiftLetters Then CharAscii = CharAscii - 32
            Case Else
                CharAscii = 0
                If ErrorBeep Then Beep()
        End Select
        ValidChar = CharAscii
    End Function
    ''' <summary>
    ''' Everything up to and including the last backslash is kept, so "C:\Data\a.txt" gives
    ''' "C:\Data\". A path with no backslash gives an empty string.
    ''' </summary>
    Public Function GetFolderFromPath(ByVal Path As String) As String
        'Function reads path and returns folder without file name.
        If InStr(Path, "\") Then
            GetFolderFromPath = Left(Path, InStrRev(Path, "\"))
        Else
            GetFolderFromPath = ""
        End If
    End Function
    Public Function AddBackslash(ByVal Path As String) As String
        'Function will add backslash to path if it is not specified.
        If Right(Path, 1) = "\" Then
            AddBackslash = Path
        Else
            AddBackslash = Path & "\"
        End If
    End Function
    ''' <summary>
    ''' The folder part is kept with its trailing backslash, so "C:\Data\a.txt" checks "C:\Data\".
    ''' Create lets DirectoryExists build any missing levels.
    ''' </summary>
    Public Function PathToFileExists(ByVal fileName As String, ByVal Create As Boolean) As Boolean
        'Function checks if path (path only or path+file name) exists.
        PathToFileExists = DirectoryExists(Left(fileName, InStrRev(fileName, "\")), Create)
    End Function
    Public Function DirectoryExists(ByVal strPath As String, Optional ByVal Create As Boolean = False) As Boolean
        ' DESC: this function returns a boolean value indicating
        '       whether the passed-in directory exists or not
        Dim mDirs() As String
        Dim mDirLevel As Long, mOpenLevel As Long
        Dim Pos As Long
        ReDim mDirs(-1)
        On Error GoTo DirectoryExists_Error
        ' Returns at once when the folder exists or Create is False. Otherwise it builds every
        ' prefix of the path, finds the deepest existing one and creates each level below it in
        ' order.
        DirectoryExists = System.IO.Directory.Exists(strPath)
        If Create = False Or DirectoryExists = True Then Exit Function
        Dim PathLen As Long = Len(strPath)
        ' Assigning Pos jumps the loop to the found backslash, and Next adds one so the next
        ' search starts after it. For "C:\A\B", levels 1 to 3 hold "C:", "C:\A" and "C:\A\B", and
        ' the string's end serves as the final separator.
        For Pos = 3 To PathLen
            Pos = InStr(CInt(Pos), strPath, "\")
            If Pos = 0 Then Pos = Len(strPath) + 1
            mDirLevel = mDirLevel + 1
            ReDim Preserve mDirs(mDirLevel)
            mDirs(mDirLevel) = Left(strPath, Pos - 1)
        Next
        ' The full path at mDirLevel is already known to be absent, so the search starts one level
        ' lower. If "C:" exists but "C:\A" does not, mOpenLevel becomes 2 and the next loop
        ' creates "C:\A" and then "C:\A\B".
        For Pos = mDirLevel - 1 To 1 Step -1
            If System.IO.Directory.Exists(mDirs(Pos)) Then
                mOpenLevel = Pos + 1
                Exit For
            End If
        Next
        For Pos = mOpenLevel To mDirLevel
            MkDir(mDirs(Pos))
        Next
        ' Returning here keeps normal flow out of the handler. A failure shows a dialog and
        ' returns False, since the result was still False when creation began.
        Return True
DirectoryExists_Error:
        MsgBox("Unable to open the folder:" & vbCrLf & strPath & vbCrLf & vbCrLf & "Error '" & Err.Number & "': " & Err.Description, MsgBoxStyle.Exclamation, My.Application.Info.Title)
    End Function
    Public Function GetUserSecurityClassifications(ByRef Type As String) As String
        Dim nText As String = "", rsTemp As DataView
        ' The query joins the T4 row keyed by company and current user ID to the T5 rows keyed by
        ' a two-character code from T4's data. It keeps rows whose data at position 18 starts with
        ' Type and returns 44 characters from position 26. The user ID and Type are prefix matches
        ' sized by their own lengths, and quotes in inserted values are doubled.
        rsTemp = modDatabase.GetView("Select SUBSTR(T5.PAR_DATA,26,44)  From EUROBS.ESPPAR T4, EUROBS.ESPPAR T5 Where SUBSTR(T4.PAR_DBKEY,2,3) = '" & Replace(Company, "'", "''") & "'" & _
                                     "   And SUBSTR(T4.PAR_DBKEY,5,2) = 'T4'" & _
                                     "   And SUBSTR(T4.PAR_DBKEY,8," & Len(gApp.CurrentFMAUser.UserID) & ")='" & Replace(gApp.CurrentFMAUser.UserID, "'", "''") & "'" & _
                                     "   And SUBSTR(T5.PAR_DBKEY,2,3) = '" & Replace(Company, "'", "''") & "'" & _
                                     "   And SUBSTR(T5.PAR_DBKEY,5,2) = 'T5'" & _
                                     "   And SUBSTR(T5.PAR_DBKEY,8,2) = SUBSTR(T4.PAR_DATA,28,2)" & _
                                     "   And SUBSTR(T5.PAR_DATA,18," & Len(Type) & ") = '" & Replace(Type, "'", "''") & "'")
        ' Null, empty, "+" and "ALL" in any case are skipped, so a user with only these gets an
        ' empty string, which both callers treat as no restriction.
        For i As Integer = 0 To rsTemp.Count - 1
            If Not IsDBNull(rsTemp.Item(i).Item(0)) Then
                Dim text As String = rsTemp.Item(i).Item(0).ToString
                If Not (text.Length = 0 Or text = "+" Or text.ToUpper = "ALL") Then
                    If nText.Length > 0 Then nText += ","
                    nText += text
                End If
            End If
        Next
        Return nText
    End Function
    Public Function GetWhereSQLForSecurityClassification(ByRef Type As String, ByRef FieldName As String) As String
        Dim t As String
        Dim result As String = ""
        t = GetUserSecurityClassifications(Type)
        If t.Length = 0 Then Return ""
        ' A leading "-" makes each item a NOT test joined with AND; any other first character
        ' joins plain tests with OR. That character is always dropped before splitting. For
        ' "-10,20/3" the result is NOT SUBSTR(F,0,2) = '10' AND NOT SUBSTR(F,0,2) BETWEEN '20' AND
        ' '39'. No outer parentheses are added, so callers combining it with other conditions must
        ' bracket it.
        Dim blnExclude As Boolean = t.Substring(0, 1).Equals("-")
        Dim tArray() As String = t.Substring(1).Split(",")
        For i As Integer = 0 To tArray.Count - 1
            If tArray(i).Length > 0 Then
                If result.Length > 0 Then
                    If blnExclude Then
                        result += " AND "
                    Else
                        result += " OR "
                    End If
                End If
                If blnExclude Then result += " NOT "
                If tArray(i).Contains("/") Then
                    Dim Code As String() = tArray(i).Split("/")
                    ' The shorter bound is padded to the longer one's length, the upper with 9s
                    ' and the lower with 0s, so "1/123" compares "100" to "123".
                    If Code(1).Length < Code(0).Length Then
                        Code(1) = Code(1).PadRight(Code(0).Length, "9")
                    ElseIf Code(1).Length > Code(0).Length Then
                        Code(0) = Code(0).PadRight(Code(1).Length, "0")
                    End If
                    result += "SUBSTR(" & FieldName & ",0," & Code(0).Length & ") BETWEEN '" & Replace(Code(0), "'", "''") & "' AND '" & Replace(Code(1), "'", "''") & "'"
                Else
                    result += "SUBSTR(" & FieldName & ",0," & tArray(i).Length & ") = '" & Replace(tArray(i), "'", "''") & "'"
                End If
            End If
        Next
        Return result
    End Function
    Public Function IsAccountRangeAllowed(ByRef AccountFrom As String, ByRef AccountTo As String) As Boolean
        Dim t As String
        ' Each item becomes seven-digit bounds: "12" covers 1200000 to 1299999, and "12/135"
        ' covers 1200000 to 1359999. Both accounts go through CLng, so they must be numeric text.
        t = GetUserSecurityClassifications("LEDG")
        If t.Length = 0 Then Return True
        Dim tArr As String() = t.Substring(1).Split(",")
        Dim blnExclude As Boolean = t.Substring(0, 1).Equals("-")
        For i As Integer = 0 To tArr.Count - 1
            If tArr(i).Length > 0 Then
                tArr(i) = tArr(i).Trim
                Dim ArrLedger As String()
                If tArr(i).Contains("/") Then
                    ArrLedger = tArr(i).Split("/")
                    ArrLedger(0) = ArrLedger(0).Trim.PadRight(7, "0")
                    ArrLedger(1) = ArrLedger(1).Trim.PadRight(7, "9")
                Else
                    ReDim ArrLedger(1)
                    ArrLedger(0) = tArr(i).Trim.PadRight(7, "0")
                    ArrLedger(1) = tArr(i).Trim.PadRight(7, "9")
                End If
                ' The result is blnExclude flipped on the first hit. In include mode it starts
                ' False and becomes True only if the whole request fits inside one item. In
                ' exclude mode it starts True and becomes False on any overlap, for example From
                ' 1150000 To 1210000 against "-12".
                If blnExclude Then
                    ' And binds tighter than Or, so these are four tests: either requested end
                    ' inside the item, or either item bound inside the request.
                    If CLng(AccountFrom) >= CLng(ArrLedger(0)) And CLng(AccountFrom) <= CLng(ArrLedger(1)) Or _
                       CLng(AccountTo) >= CLng(ArrLedger(0)) And CLng(AccountTo) <= CLng(ArrLedger(1)) Or _
                       CLng(ArrLedger(0)) >= CLng(AccountFrom) And CLng(ArrLedger(0)) <= CLng(AccountTo) Or _
                       CLng(ArrLedger(1)) >= CLng(AccountFrom) And CLng(ArrLedger(1)) <= CLng(AccountTo) Then
                        blnExclude = Not blnExclude
                        Exit For
                    End If
                Else
                    If CLng(AccountFrom) >= CLng(ArrLedger(0)) AndAlso CLng(AccountTo) <= CLng(ArrLedger(1)) Then
                        blnExclude = Not blnExclude
                        Exit For
                    End If
                End If
            End If
        Next
        Return blnExclude
    End Function
End Module
