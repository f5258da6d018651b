Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Text

Friend Module modInterProcessComms

#Region " Window proc"

    ''' <summary>
    ''' Window message copy data
    ''' </summary>
    ''' <remarks></remarks>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure CopyData
        Public Data As IntPtr                   ' Not used: the key travels in KeyPointer
        Public KeyBytesLength As Integer        ' Length of the data pointed to by KeyPointer, in bytes
        Public KeyPointer As IntPtr             ' Pointer value (key) being transfered
    End Structure

    Private Const WM_COPYDATA = &H4A

    ''' <summary>
    ''' Window proc
    ''' </summary>
    ''' <param name="Msg">Message</param>
    ''' <param name="Sender">Form calling this</param>
    ''' <returns>If message was handled</returns>
    ''' <remarks></remarks>
    Public Function WndProcHelpKeyHandler(ByRef Msg As Message, ByRef Sender As frmHelp) As Boolean
        Dim cds As CopyData
        Dim buffer() As Byte

        If Msg.Msg = WM_COPYDATA Then
            cds = Msg.GetLParam(GetType(CopyData))
            If cds.KeyPointer <> 0 Then
                'Read the help file and select the treeview node
                ReDim buffer(cds.KeyBytesLength - 1)
                Marshal.Copy(cds.KeyPointer, buffer, 0, cds.KeyBytesLength)
                Sender.SelectKey(Encoding.Unicode.GetString(buffer))

                'Bring the form to the foreground and ..
                SetForegroundWindow(Process.GetCurrentProcess.MainWindowHandle)

                '.. send a sendkey so VB 9 threading does not report this an error
                SendKeys.SendWait("~")
                Msg.Result = New IntPtr(1)
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Hands the key to an open help window of this title, in the layout WndProcHelpKeyHandler
    ''' reads. False when no such window is open, or where user32 lacks FindWindow (Mono).
    ''' </summary>
    Public Function SendHelpKey(ByVal FormTitle As String, ByVal Key As String) As Boolean
        Dim hWnd As IntPtr
        Dim cds As CopyData
        Dim buffer() As Byte

        Try
            hWnd = New IntPtr(FindWindow(Nothing, FormTitle))
        Catch ex As EntryPointNotFoundException
            Return False
        End Try
        If hWnd = IntPtr.Zero Then Return False

        buffer = Encoding.Unicode.GetBytes(If(Key, String.Empty))
        cds.KeyBytesLength = buffer.Length
        cds.KeyPointer = Marshal.AllocHGlobal(buffer.Length)
        Try
            Marshal.Copy(buffer, 0, cds.KeyPointer, buffer.Length)
            SendMessage(hWnd, WM_COPYDATA, IntPtr.Zero, cds)
        Finally
            Marshal.FreeHGlobal(cds.KeyPointer)
        End Try
        Return True
    End Function

#End Region

#Region " API calls "

    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Private Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByRef lParam As CopyData) As Boolean
    Private Declare Auto Function SetForegroundWindow Lib "user32" (ByVal hWnd As IntPtr) As Boolean

#End Region

End Module
