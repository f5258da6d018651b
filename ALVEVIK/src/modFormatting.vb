''' <summary>
''' Builds and caches the number and date formats that the program applies to cultures. There are
''' two sets: one for the user interface, taken from the application's current culture, and one for
''' FMA documents, driven by settings read from the company row of FMAVIEW.T90_VIEW through
''' GetField. Each format starts as a clone of the current culture's format, so properties that are
''' not overridden keep local behaviour. Company settings and most formats are loaded on first use
''' into module fields and reused, so later changes are not seen unless a Refresh argument forces a
''' reread. The document date format and the current-company separators are rebuilt on every call.
''' </summary>
Module modFormatting

    Private mGetUINumberFormat As System.Globalization.NumberFormatInfo
    Private mGetFMADocNumberFormat As System.Globalization.NumberFormatInfo
    Private mGetCurrentFMANumberFormat As System.Globalization.NumberFormatInfo
    Private mGetUIDateFormat As System.Globalization.DateTimeFormatInfo
    Private mGetFMADocDateFormat As System.Globalization.DateTimeFormatInfo

    ''' <summary>
    ''' Minus one marks the decimal-place count as not yet read. Any other value, including zero, is
    ''' returned without querying again.
    ''' </summary>
    Private mCurrencyNoOfDP As Long = -1
    ''' <summary>
    ''' Empty means the company date code has not been read. If the query returns empty, the field
    ''' stays empty and the query runs again on the next call.
    ''' </summary>
    Private mstrT90_DateCode As String = ""
    ''' <summary>
    ''' Minus one marks the decimal point type as not yet read, in the same way as the decimal-place
    ''' count.
    ''' </summary>
    Private miT90_DecimalPointType As Integer = -1
    Public ReadOnly Property GetCurrencyNoOfDP() As Long
        Get
            If mCurrencyNoOfDP = -1 Then
                mCurrencyNoOfDP = CNullLng(GetField("SELECT T90_NO_DEC_PLACES FROM FMAVIEW.T90_VIEW WHERE T90_CO = '" & Replace(CStr(Company), "'", "''") & "'"))
            End If
            Return mCurrencyNoOfDP
        End Get
    End Property
    ''' <summary>
    ''' Scales between whole minor units and amounts: two decimal places give 10 ^ 2 = 100, so a
    ''' stored 12345 divided by it is 123.45, and zero places give 1. The Double from ^ is converted
    ''' to Long.
    ''' </summary>
    Public ReadOnly Property FMACurrencyDivider As Long
        Get
            Return 10 ^ GetCurrencyNoOfDP
        End Get
    End Property

    ''' <summary>
    ''' Replaces the caller's reference with a writable clone of the application culture, then
    ''' attaches the cached UI number and date formats.
    ''' </summary>
    Public Sub InitialiseCultureFormatting(ByRef Culture As Globalization.CultureInfo)
        Culture = CType(Application.CurrentCulture.Clone(), Globalization.CultureInfo)
        Culture.NumberFormat = GetUINumberFormat()
        Culture.DateTimeFormat = GetUIDateFormat()
    End Sub


    ''' <summary>
    ''' Unlike InitialiseCultureFormatting, this changes the given culture in place, so the culture
    ''' must not be read-only; assigning formats to a read-only culture raises an exception.
    ''' </summary>
    Public Sub SetUICultureFormat(ByRef Culture As Globalization.CultureInfo)
        Culture.NumberFormat = GetUINumberFormat()
        Culture.DateTimeFormat = GetUIDateFormat()
    End Sub
    ''' <summary>
    ''' The date format is rebuilt and the date code requeried on each call, while the number format
    ''' is the cached one.
    ''' </summary>
    Public Sub SetFMADocsCultureFormat(ByRef Culture As Globalization.CultureInfo)
        Culture.NumberFormat = GetFMADocsNumberFormat()
        Culture.DateTimeFormat = GetFMADocsDateFormat()
    End Sub


    ''' <summary>
    ''' Built once from the current culture, using a two-digit year for the short pattern and a
    ''' four-digit year for the long one; later culture changes are not picked up.
    ''' </summary>
    Private Function GetUIDateFormat() As Globalization.DateTimeFormatInfo
        If mGetUIDateFormat Is Nothing Then
            mGetUIDateFormat = CType(Application.CurrentCulture.DateTimeFormat.Clone(), Globalization.DateTimeFormatInfo)
            mGetUIDateFormat.ShortDatePattern = GetUIDateFormatstr(False)
            mGetUIDateFormat.LongDatePattern = GetUIDateFormatstr(True)
        End If
        Return mGetUIDateFormat
    End Function

    ''' <summary>
    ''' Maps the company date code to a dot-separated short pattern. A gives month first, S gives
    ''' year first, and any other code, including an empty one, gives day first. The code is reread
    ''' with Refresh on each call.
    ''' </summary>
    Private Function GetFMADocsDateFormat() As Globalization.DateTimeFormatInfo
        mGetFMADocDateFormat = CType(Application.CurrentCulture.DateTimeFormat.Clone(), Globalization.DateTimeFormatInfo)

        Select Case GetFMADateFormatCode(True)
            Case "A" : mGetFMADocDateFormat.ShortDatePattern = "MM.dd.yy"
            Case "S" : mGetFMADocDateFormat.ShortDatePattern = "yy.MM.dd"
            Case Else : mGetFMADocDateFormat.ShortDatePattern = "dd.MM.yy"
        End Select
        Return mGetFMADocDateFormat
    End Function


    ''' <summary>
    ''' Returns the cached code unless Refresh is set or nothing has been cached yet.
    ''' </summary>
    Public Function GetFMADateFormatCode(Optional ByVal Refresh As Boolean = False) As String
        If Refresh Or mstrT90_DateCode.Length = 0 Then
            mstrT90_DateCode = CNullStr(GetField("SELECT T90_DATE_FORMAT FROM FMAVIEW.T90_VIEW WHERE T90_CO = '" & Replace(CStr(Company), "'", "''") & "'"))
        End If
        Return mstrT90_DateCode
    End Function

    Public Function GetUIDateFormatstr(Optional ByVal IncludeCentury As Boolean = False) As String
        ' Only the field order of the culture's short pattern is used. Day-name tokens are removed
        ' first so that the first remaining character decides the order.
        Dim mShortDatePattern As String = Application.CurrentCulture.DateTimeFormat.ShortDatePattern
        mShortDatePattern = mShortDatePattern.Replace("dddd", "").Replace("ddd", "")
        Dim strFormat As String = ""
        Dim DateSeparator As String = GetDateSeparator()

        ' Example: a pattern M/d/yyyy with separator / gives MM/dd/yy, or MM/dd/yyyy with
        ' IncludeCentury. A pattern starting with anything other than M or y falls to day first.
        If mShortDatePattern.StartsWith("M") Then
            strFormat = "MM" & DateSeparator & "dd" & DateSeparator & "yy"
        ElseIf mShortDatePattern.StartsWith("y") Then
            strFormat = "yy" & DateSeparator & "MM" & DateSeparator & "dd"
        Else
            strFormat = "dd" & DateSeparator & "MM" & DateSeparator & "yy"
        End If

        If IncludeCentury Then
            strFormat = strFormat.Replace("yy", "yyyy")
        End If
        Return strFormat
    End Function
    ''' <summary>
    ''' Normalises the culture separator to a slash, dot or hyphen, checked in that order, so a
    ''' space or any other symbol becomes a slash.
    ''' </summary>
    Private Function GetDateSeparator() As String
        Dim orig As String = Application.CurrentCulture.DateTimeFormat.DateSeparator
        If orig.Contains("/") Then
            Return "/"
        ElseIf orig.Contains(".") Then
            Return "."
        ElseIf orig.Contains("-") Then
            Return "-"
        Else
            Return "/"
        End If
    End Function

    ''' <summary>
    ''' Built once and reused. Negative pattern 0 shows negatives in parentheses, for example
    ''' (12.50); the currency format has an empty symbol and the company's decimal places.
    ''' </summary>
    Private Function GetUINumberFormat() As Globalization.NumberFormatInfo
        If mGetUINumberFormat Is Nothing Then
            mGetUINumberFormat = CType(Application.CurrentCulture.NumberFormat.Clone, Globalization.NumberFormatInfo)
            With mGetUINumberFormat
                .NumberNegativePattern = 0
                .CurrencyDecimalDigits = GetCurrencyNoOfDP
                .CurrencyNegativePattern = 0
                .CurrencySymbol = ""
            End With
        End If
        Return mGetUINumberFormat
    End Function

    Public Function GetFMADecimalPointType(Optional ByVal Refresh As Boolean = False) As Integer
        If Refresh Or miT90_DecimalPointType = -1 Then
            miT90_DecimalPointType = CNullInt(GetField("SELECT T90_DECIMAL_POINT FROM FMAVIEW.T90_VIEW WHERE T90_CO = '" & Replace(CStr(Company), "'", "''") & "'"))
        End If
        Return miT90_DecimalPointType
    End Function

    ''' <summary>
    ''' Built once, so the decimal point type is read only on the first call. Negative numbers put
    ''' the sign after the value (pattern 3, giving 12.50-), while currency puts it before (pattern
    ''' 1).
    ''' </summary>
    Public Function GetFMADocsNumberFormat() As Globalization.NumberFormatInfo
        If mGetFMADocNumberFormat Is Nothing Then
            mGetFMADocNumberFormat = CType(Application.CurrentCulture.NumberFormat.Clone, Globalization.NumberFormatInfo)
            With mGetFMADocNumberFormat
                .NegativeSign = "-"
                .PositiveSign = ""
                .NumberNegativePattern = 3
                .CurrencyNegativePattern = 1
                .CurrencyPositivePattern = 0
                .CurrencyDecimalDigits = 2
                .CurrencySymbol = ""
                .CurrencyDecimalSeparator = "."
                .CurrencyGroupSeparator = ","

                ' Type 1 gives 1.234,56, type 2 gives 1 234.56 and type 3 gives 1 234,56; any
                ' other value keeps the 1,234.56 defaults set above.
                Select Case GetFMADecimalPointType()
                    Case 1
                        .CurrencyDecimalSeparator = ","
                        .CurrencyGroupSeparator = "."
                    Case 2
                        .CurrencyDecimalSeparator = "."
                        .CurrencyGroupSeparator = " "
                    Case 3
                        .CurrencyDecimalSeparator = ","
                        .CurrencyGroupSeparator = " "
                End Select
                ' Number separators copy the currency ones so both styles format alike.
                .NumberDecimalSeparator = .CurrencyDecimalSeparator
                .NumberGroupSeparator = .CurrencyGroupSeparator
            End With
        End If
        Return mGetFMADocNumberFormat
    End Function


    ''' <summary>
    ''' The patterns are set once, but the separators are reassigned from the current user's company
    ''' on every call. The same object is returned each time, so a caller holding it sees the new
    ''' separators after any later call.
    ''' </summary>
    Public Function GetCurrentFMANumberFormat() As Globalization.NumberFormatInfo
        If mGetCurrentFMANumberFormat Is Nothing Then
            mGetCurrentFMANumberFormat = CType(Application.CurrentCulture.NumberFormat.Clone, Globalization.NumberFormatInfo)
            With mGetCurrentFMANumberFormat
                .NegativeSign = "-"
                .PositiveSign = ""
                .NumberNegativePattern = 3
                .CurrencyNegativePattern = 1
                .CurrencyPositivePattern = 0
                .CurrencyDecimalDigits = 2
                .CurrencySymbol = ""
            End With
        End If
        With mGetCurrentFMANumberFormat
            .CurrencyDecimalSeparator = gApp.CurrentFMAUser.Company.DecimalSep
            .CurrencyGroupSeparator = gApp.CurrentFMAUser.Company.ThousandSep
            .NumberDecimalSeparator = .CurrencyDecimalSeparator
            .NumberGroupSeparator = .CurrencyGroupSeparator
        End With
        Return mGetCurrentFMANumberFormat
    End Function

End Module
