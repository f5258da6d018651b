''' <summary>
''' Writes program events, such as start, end and version records, into the LOGS.EVENTS table
''' through ExecuteSQL, with a version string as the default payload.
''' </summary>
Module modLogEvents

    Public Enum EventsStartEnd
        eseVersion = 0
        eseStart = 1
        eseEnd = 9
    End Enum

    Public Enum EventsRecType
        ertLogVersion = 700
        ertLogStartEnd = 710
    End Enum

    ''' <summary>
    ''' Text values are trimmed and their single quotes doubled before going into the statement.
    ''' Terminal, menu key, suspension level and reason are fixed values, and the enums are written
    ''' as numbers, for example 710 and 1 for a start record.
    ''' </summary>
    Public Sub AddToEventsLog(ByVal SessionNo As String, _
                              ByVal UserId As String, _
                              ByVal ProgName As String, _
                              ByVal recType As EventsRecType, _
                              Optional ByVal Data As String = "", _
                              Optional ByVal StartEnd As EventsStartEnd = EventsStartEnd.eseVersion)
        Dim strSQL As String
        Dim strReason As String = "000"

        If Len(Data) = 0 Then
            Data = LogVersion()
        End If

        strSQL = "INSERT INTO LOGS.EVENTS " & _
                "( SESSION_NO,                 USER_ID,                PROGNAME,               TERMINAL,   MENU_KEY,   SUSP_LEVEL, START_END,         REC_TYPE,           REASON, DATA) " & _
                "VALUES( " & _
                "'" & SessionNo.Trim().Replace("'", "''") & "',   '" & UserId.Trim().Replace("'", "''") & "',  '" & ProgName.Trim().Replace("'", "''") & "','000',      '000',      '0',        '" & CStr(StartEnd) & "','" & CStr(recType) & "',  '" & strReason & "',  '" & Data.Trim().Replace("'", "''") & "')"
        ExecuteSQL(strSQL, "")
    End Sub


    Public Function LogVersion(Optional ByRef ProcessName As String = "") As String
        Dim Version As Version
        Version = My.Application.Info.Version
        LogVersion = My.Application.Info.AssemblyName & "-" & ProcessName & " " & CStr(Version.Major) & "." & CStr(Version.Minor) & "." & CStr(Version.Revision)
    End Function

End Module
