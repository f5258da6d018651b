' Reads one named value from the process command line: it finds the setting name followed by a
' space, ignoring case, and returns the next space-delimited word, or the default when the name is
' absent.
Option Explicit On

Imports System.Math

Friend Module FMAInfo

    Private mstrCacheFMAInfo As String

    Public Enum FMAInfoTypeEnum

        FMAInfo_CompanyNumber = 1
        FMAInfo_UserName = 2

    End Enum

    Private Structure TJR1PROGINFO
        Dim InfoType As FMAInfoTypeEnum
        Dim Length As Integer
        Dim Position As Integer
    End Structure

    Public Function GetCommandLineSetting(ByVal Setting As String, Optional ByVal strDefault As String = "") As String

        Dim strSetting As String
        ' Get a variable status from the command code
        ' (Assumed "Setting" is always followed by a space)

        strSetting = Trim(Setting) & " "

        ' A blank Setting leaves only the space, so no lookup runs and the result is Nothing, not
        ' strDefault.
        If Len(strSetting) <> 1 Then
            Dim CmdStr As String
            Dim TagPos As Long
            ' Make the parameters case-insensitive
            TagPos = InStr(1, Command(), strSetting, CompareMethod.Text)

            If TagPos > 0 Then
                Dim EndPos As Long
                ' For command "/CO 12 /U X" and Setting "/CO", the tag is at 1, the rest trims to
                ' "12 /U X", and the space at 3 yields "12".
                CmdStr = Trim(Mid(Command(), TagPos + Len(strSetting)))
                EndPos = InStr(CmdStr, " ")
                If EndPos = 0 Then EndPos = Len(CmdStr) + 1
                GetCommandLineSetting = Left(CmdStr, EndPos - 1)
            Else
                GetCommandLineSetting = strDefault
            End If
        End If

    End Function

End Module
