''' <summary>
''' Launches an external help program when F1 is pressed, passing the help files path, form title,
''' default search text and an optional topic key on its command line. The key comes from the Tag of
''' the focused control or of its nearest ancestor with a string Tag. The global settings must be
''' filled in before help is requested.
''' </summary>
Public Module modHelp
    Public gTJHelpExePath As String
    Public gTJHelpFilesPath As String
    Public gTJHelpFormTitle As String
    Public gTJHelpDefaultSearchText As String

    Const constBaseArgs As String = " /HelpFilesPath=""{0}"" /FormTitle=""{1}"" /DefaultSearchText=""{2}"" "
    Const constKeyArg As String = " /Key=""{0}"" "
    ''' <summary>
    ''' Example: Key Invoices appends /Key="Invoices" to the base arguments, while a null or empty
    ''' key leaves the key out.
    ''' </summary>
    Public ReadOnly Property TJHelpArguments(Optional ByVal Key As String = Nothing) As String
        Get
            If String.IsNullOrEmpty(Key) Then
                Return String.Format(constBaseArgs, gTJHelpFilesPath, gTJHelpFormTitle, gTJHelpDefaultSearchText)
            Else
                Return String.Format(constBaseArgs, gTJHelpFilesPath, gTJHelpFormTitle, gTJHelpDefaultSearchText) & String.Format(constKeyArg, Key)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns True when F1 was handled, and False for any other key or when an error occurs,
    ''' including a failure to start the help program.
    ''' </summary>
    Public Function ProcessCmdKeyForHelp(ByRef keyData As System.Windows.Forms.Keys, ByRef Sender As Form)
        Dim strHelpArguments As String
        On Error GoTo ErrorHandler
        If (keyData = Keys.F1) Then
            If Sender.ActiveControl IsNot Nothing AndAlso TypeOf (Sender.ActiveControl.Tag) Is String Then
                strHelpArguments = TJHelpArguments(CType(Sender.ActiveControl.Tag, String))
                DisplayHelp(strHelpArguments)
            Else
                Dim cntrlChild As Control
                cntrlChild = Sender.ActiveControl
                ' Checks only ancestors here, because the active control's own Tag was tested
                ' above. With no match or no active control, help opens without a key.
                Do Until cntrlChild Is Nothing OrElse cntrlChild.Parent Is Nothing
                    If TypeOf (cntrlChild.Parent.Tag) Is String Then
                        strHelpArguments = TJHelpArguments(CType(cntrlChild.Parent.Tag, String))
                        DisplayHelp(strHelpArguments)
                        Return True
                    End If
                    cntrlChild = cntrlChild.Parent
                Loop
                strHelpArguments = TJHelpArguments()
                DisplayHelp(strHelpArguments)
            End If
            Return True
        End If
ErrorHandler:
        Return False
    End Function

    Public Sub DisplayHelp(ByRef CommandLineArguments As String)
        Dim psiStartInfo As New ProcessStartInfo(gTJHelpExePath, CommandLineArguments)
        System.Diagnostics.Process.Start(psiStartInfo)
    End Sub

End Module
