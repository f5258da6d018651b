' Valdetia-FMAClient interface

<ComClass("d6663138-ef6c-4597-baa2-7dbc29d2dba3", "33767719-0cfb-43de-bff3-eacd62f5547a", "12a6df40-159c-4674-a6bb-ad5dfabf6d7b")>
Public Class FMAClient_Interface

    ' The Class ID In the windows registry!

    Public Const ClassId As String = "d6663138-ef6c-4597-baa2-7dbc29d2dba3"

    ' The Interface Id In the windows registry!

    Public Const InterfaceId As String = "33767719-0cfb-43de-bff3-eacd62f5547a"

    ' The Events Id In the windows registry!

    Public Const EventsId As String = "12a6df40-159c-4674-a6bb-ad5dfabf6d7b"

    Private mstrFMAUserID As String
    Private mstrCompanyNumber As String
    Private mstrCompanyName As String
    Private mstrFMALanguage As String

    Private WithEvents fStatements As frmFilter
    Private WithEvents fFlaggedUnflaggedBalances As frmFlaggedUnflaggedBalances

    ''' <summary>
    ''' Id of the process hosting this component, not of a separate application.
    ''' </summary>
    ReadOnly Property ProcessId() As Long

        ' Return the Current Process Id

        Get
            ProcessId = System.Diagnostics.Process.GetCurrentProcess.Id
        End Get
    End Property

    ReadOnly Property IsRunning() As Boolean

        ' Check to see If this application is running

        Get
            ' True while the database connection exists or any form is open, including forms from
            ' other products.
            IsRunning = Not (gcon Is Nothing) Or (System.Windows.Forms.Application.OpenForms.Count > 0)
        End Get
    End Property

    ReadOnly Property IsActive() As Boolean

        ' Is a form visible?

        Get
            ' Stays False unless a visible form with this product's ProductName is found.
            Dim intLoop As Integer

            ' Check to see if the application MDI Form Is visible
            For intLoop = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
                If System.Windows.Forms.Application.OpenForms.Item(intLoop).ProductName = My.Application.Info.ProductName Then
                    If System.Windows.Forms.Application.OpenForms.Item(intLoop).Visible Then
                        IsActive = True
                        Exit For
                    End If
                End If
            Next intLoop
        End Get

    End Property

    Sub Quit()

        Dim intLoop As Integer
        ' Walks backwards because disposing a form removes it from OpenForms and shifts the later
        ' indices.
        For intLoop = System.Windows.Forms.Application.OpenForms.Count - 1 To 0 Step -1
            If System.Windows.Forms.Application.OpenForms.Item(intLoop).ProductName = My.Application.Info.ProductName Then
                System.Windows.Forms.Application.OpenForms.Item(intLoop).Dispose()
            End If
        Next intLoop

        ' Any form still open, whatever its product, makes Quit raise an error instead of closing
        ' the connection.
        If System.Windows.Forms.Application.OpenForms.Count = 0 Then
            ' Close the connection
            If gcon Is Nothing Then Exit Sub
            ' Bitwise test of the Open flag in State.
            If gcon.State And ConnectionState.Open Then gcon.Close()
            gcon = Nothing
        Else
            ' The application may not have quit!
            Err.Raise(vbObjectError, My.Application.Info.Title & ".FMAClient_Interface.Unload", My.Application.Info.Title & " is unable to close at this time.")
        End If

    End Sub

    Sub Initialise(ByVal FMACApp As Object)

        ' Setup the interface, open the connection using
        ' the fmaclient connect string and any other global
        ' data you want to setup

        On Error GoTo ErrLabel

        Dim strError As String
        Dim bAlreadyInitialised As Boolean
        Dim vwLedgers As Data.DataView
        Dim intLedger As Integer

        strError = ""

        ' The same company and user keep the existing gApp, User and connection, so no second
        ' connection is opened.
        If Not gApp Is Nothing Then
            If Not (User Is Nothing) Then
                If (User.Company = FMACApp.CurrentFMAUser.Company.Number) And (User.FMAUserId = FMACApp.CurrentFMAUser.UserID) Then
                    bAlreadyInitialised = True
                End If
            End If
        End If

        If Not bAlreadyInitialised Then

            gApp = FMACApp

            User = New clsNKUser
            With gApp.CurrentFMAUser
                User.SetCompany(.Company.Number, .Company.Name)
            End With

            ' A failed open puts its message in strError, which ErrLabel shows instead of
            ' Err.Description.
            If Not OpenConnection(FMACApp.DBConnectString, strError) Then GoTo ErrLabel

        End If

        ' Refreshed on every call, even when initialisation was skipped.
        mstrFMAUserID = FMACApp.CurrentFMAUser.UserID
        mstrCompanyNumber = FMACApp.CurrentFMAUser.Company.Number
        mstrCompanyName = FMACApp.CurrentFMAUser.Company.Name
        mstrFMALanguage = FMACApp.CurrentFMAUser.Company.Language

        ' Set-up arrays with Ledger Info
        vwLedgers = GetView("SELECT * FROM FMAVIEW.T95_VIEW WHERE T95_CO = '" & Replace(CStr(Company), "'", "''") & "' ORDER BY T95_LEDGER ASC")
        ' SELECT * is read by position, so the view's column order matters: column 1 is the ledger
        ' index into gLedgers and column 3 is its value. A ledger number outside gLedgers' bounds
        ' raises an error and ends in ErrLabel.
        With vwLedgers
            For intLedger = 0 To .Count - 1
                gLedgers(CInt(.Item(intLedger)(1))) = CInt(.Item(intLedger)(3))
            Next intLedger
        End With

        ' Initialise languages.
        InitialiseCultureFormatting(Threading.Thread.CurrentThread.CurrentCulture)

        ' Log start up in log
        AddToEventsLog(FMACApp.SessionNumber, mstrFMAUserID, "NK_APPS", EventsRecType.ertLogVersion, "", EventsStartEnd.eseVersion)

        ' Setup helper application
        If String.IsNullOrEmpty(gTJHelpExePath) Then
            Dim objAssembly As System.Reflection.Assembly
            objAssembly = System.Reflection.Assembly.GetAssembly(Me.GetType)
            Dim fi As New System.IO.FileInfo(objAssembly.Location)
            ' Combined, so that Mono, which finds a program's folder from its path, runs it from there.
            gTJHelpExePath = IO.Path.Combine(fi.Directory.FullName, "Resources", "TJHelp.exe")
            gTJHelpFilesPath = fi.Directory.FullName & "\Resources\Help Files.zip"
            gTJHelpFormTitle = "Valdetia Insurance Group Statements"
        End If

        ' Stops the success path from falling into ErrLabel.
        Exit Sub

ErrLabel:
        If Not strError = "" Then
            MsgBox(strError, MsgBoxStyle.Exclamation)
        Else
            MsgBox("Unable to start " & My.Application.Info.Title & vbNewLine & vbNewLine & Err.Description, MsgBoxStyle.Exclamation)
        End If
        ' Quit itself raises if forms are still open.
        Quit()

    End Sub

    Function Communicate(ByVal ResponseReqd As Boolean, ByVal Parameters As String) As String

        ' Put messages here.
        ' To pass a response back to Valdetia, only if ResponseReqd is true, to Valdetia
        ' set Communicate to the data you want to pass back.

        Dim strReturn As String

        ' mstrCompanyNumber holds the company from the last Initialise, so a company switch is
        ' refused while this instance serves another company.
        If gApp.CurrentFMAUser.Company.Number <> mstrCompanyNumber Then
            MsgBox("Valdetia Applications are not available in another Company whilst it remains open in " & mstrCompanyNumber & " " & mstrCompanyName & "." & vbNewLine & vbNewLine & "Please close any open windows before switching to a new Company.", MsgBoxStyle.Exclamation)
            ' Refused, so a required response tells the host it did not complete.
            Return If(ResponseReqd, "0", Nothing)
        Else

            ' Errors are read from Err.Number below instead of being raised to the host.
            On Error Resume Next
            ' An empty string or "S" opens Statements, with "S" turning on the additional columns.
            ' "1" opens balances. Any other value opens nothing.
            If Parameters.Trim.Length = 0 Or Parameters.Trim.Equals("S") Then
                ' The form is reused while it exists. Its Disposed handler clears the reference so
                ' a new one is built next time.
                If fStatements Is Nothing Then fStatements = New frmFilter
                fStatements.AdditionalColumns = Parameters.Trim.Equals("S")
                ShowForm(fStatements, "Statements")
            ElseIf Parameters.Trim.Equals("1") Then
                If fFlaggedUnflaggedBalances Is Nothing Then fFlaggedUnflaggedBalances = New frmFlaggedUnflaggedBalances
                ShowForm(fFlaggedUnflaggedBalances, "Flagged/Unflagged Balances")
            End If


            If Err.Number = 0 Then
                strReturn = "1" ' for completion response
            End If

        End If
        If Err.Number = 0 Then
            strReturn = "1" ' for completion response
        End If

        ' When ResponseReqd is False, the function returns Nothing.
        If ResponseReqd Then ' for cancel or closure
            ' An empty result is reported as "0".
            If Len(strReturn) = 0 Then ' No error code
                strReturn = "0"  ' cancel or failure
            End If

            Communicate = strReturn
        End If

    End Function

    ''' <summary>
    ''' Start is logged only when a hidden form is shown. A visible form only gets focus, so each
    ''' showing logs one start.
    ''' </summary>
    Private Sub ShowForm(ByRef fActual As Form, ByRef ProgramName As String)

        With fActual
            If .Visible = False Then
                .Show()
                AddToEventsLog(gApp.SessionNumber, mstrFMAUserID, "NK_APPS", EventsRecType.ertLogStartEnd, ProgramName, EventsStartEnd.eseStart)
            Else
                .Focus()
            End If
        End With

    End Sub

    Private Sub StartUp()
        ' Will show the splash screen and initialise some global
        ' data for this application
        Dim tjs As New TJSplash2008
        tjs.Show()
    End Sub

    Sub Test_Communicate(Optional ByVal Parameters As String = "")
        ' Test procedure, used to pass parameters.
        ' Can't do this with the Communicate function as parameters are
        ' set within the registry using HKEY_LOCAL_APPS, and therefore
        ' limited to 255 characters.

        Dim intLedger As Integer
        Dim vwLedgers As Data.DataView

        ' Each character sets one ledger, from index 0 to UBound(gLedgers). For example, "102..."
        ' gives gLedgers(0)=1, gLedgers(1)=0 and gLedgers(2)=2. A short or non-digit string raises
        ' an error.
        If Len(Parameters) > 0 Then
            For intLedger = 0 To UBound(gLedgers)
                gLedgers(intLedger) = CInt(Mid(Parameters, intLedger + 1, 1))
            Next
        Else

            ' Set-up arrays with Ledger Info
            vwLedgers = GetView("SELECT * FROM FMAVIEW.T95_VIEW WHERE T95_CO = '" & Replace(CStr(Company), "'", "''") & "' ORDER BY T95_LEDGER ASC")
            With vwLedgers
                For intLedger = 0 To .Count - 1
                    gLedgers(CInt(.Item(intLedger)(1))) = CInt(.Item(intLedger)(3))
                Next intLedger
            End With

        End If

        ' Blocks until frmTest closes.
        System.Windows.Forms.Application.Run(New frmTest With {.FMAInterface = Me})

    End Sub

    Private Sub fFlaggedUnflaggedBalances_Disposed(sender As Object, e As EventArgs) Handles fFlaggedUnflaggedBalances.Disposed
        ' Cleared first so the next Communicate creates a new form, then the end is logged.
        fFlaggedUnflaggedBalances = Nothing
        AddToEventsLog(gApp.SessionNumber, mstrFMAUserID, "NK_APPS", EventsRecType.ertLogStartEnd, "Flagged/Unflagged Balances", EventsStartEnd.eseEnd)
    End Sub

    Private Sub fStatements_Disposed(sender As Object, e As EventArgs) Handles fStatements.Disposed
        ' Cleared first so the next Communicate creates a new form, then the end is logged.
        fStatements = Nothing
        AddToEventsLog(gApp.SessionNumber, mstrFMAUserID, "NK_APPS", EventsRecType.ertLogStartEnd, "Statements", EventsStartEnd.eseEnd)
    End Sub

End Class
