''' <summary>
''' Starts the help viewer with the arguments that the component's modHelp builds:
''' /HelpFilesPath="..." /FormTitle="..." /DefaultSearchText="..." and optionally /Key="...".
''' </summary>
Friend Module modMain

    ''' <summary>
    ''' The start arguments; any left out stay Nothing.
    ''' </summary>
    Friend Structure strucArgs
        Dim HelpFilesPath As String
        Dim FormTitle As String
        Dim DefaultSearchText As String
        Dim KeyToFocus As String
    End Structure

    Sub Main(ByVal CmdArgs() As String)
        Dim Args As strucArgs = ReadArgs(CmdArgs)

        Using HlpViewer As New clsHelpViewerHandler(Args)
            ' A help window of the same title already open takes the key, and this start ends.
            If SendHelpKey(HlpViewer.FormTitle, HlpViewer.KeyToFocusAtStart) Then Exit Sub

            If HlpViewer.HelpForm.IsInitialised Then Application.Run(HlpViewer.HelpForm)
        End Using
    End Sub

    ''' <summary>
    ''' Names are matched without regard to case; the quotes round a value are already removed
    ''' by the command line.
    ''' </summary>
    Function ReadArgs(ByVal CmdArgs() As String) As strucArgs
        Dim Args As strucArgs
        Dim intPos As Integer

        For Each strArg As String In CmdArgs
            intPos = strArg.IndexOf("="c)
            If intPos > 0 Then
                Select Case strArg.Substring(0, intPos).ToUpperInvariant
                    Case "/HELPFILESPATH" : Args.HelpFilesPath = strArg.Substring(intPos + 1)
                    Case "/FORMTITLE" : Args.FormTitle = strArg.Substring(intPos + 1)
                    Case "/DEFAULTSEARCHTEXT" : Args.DefaultSearchText = strArg.Substring(intPos + 1)
                    Case "/KEY" : Args.KeyToFocus = strArg.Substring(intPos + 1)
                End Select
            End If
        Next
        Return Args
    End Function

End Module
