Imports ALVEVIK
Imports TJCharacterTranslation
Imports Xunit

Public Class InterfaceTests

    <Fact>
    Public Sub InitialiseLoadsLedgersAndLogsVersion()
        ' Quit sits in Finally so the connection opened by Start is released even when an
        ' assertion fails.
        Dim fma As FMAClient_Interface = Component.Start()
        Try
            ' After Initialise the ledger table holds debtors at index 1 and creditors at index 3,
            ' with indexes 0 and 2 unused.
            Assert.Equal({LedgerTypes.LEDGER_TYPE_UNUSED, LedgerTypes.LEDGER_TYPE_DEBTORS, LedgerTypes.LEDGER_TYPE_UNUSED, LedgerTypes.LEDGER_TYPE_CREDITORS}, gLedgers.Take(4).ToArray)
            ' Initialise writes exactly one event row: REC_TYPE 700, START_END 0, and the
            ' component name and version in DATA.
            Dim drEvent As DataRow = Assert.Single(Component.Rows("SELECT * FROM LOGS.EVENTS"))
            Assert.Equal({"000001", "ADMIN", "0", "700", "ALVEVIK- 1.0.0"}, {drEvent("SESSION_NO"), drEvent("USER_ID"), drEvent("START_END"), drEvent("REC_TYPE"), drEvent("DATA")})
            Assert.EndsWith("TJHelp.exe", gTJHelpExePath)
        Finally
            fma.Quit()
        End Try
    End Sub

    <Fact>
    Public Sub FailedConnectionSaysSoAndQuits()
        ' A data source that cannot be opened, together with company 002, drives Initialise down
        ' its connection-failure path.
        Dim app As New FMAClient.FMACApplication With {.DBConnectString = "Provider=OraOLEDB.Oracle;Data Source=/nowhere/FMA.db;"}
        app.CurrentFMAUser.Company.Number = "002"
        Using msgs As New MessageBoxes
            Call New FMAClient_Interface().Initialise(app)
            Assert.StartsWith("ALVEVIK was unable to connect to the specified company.", Assert.Single(msgs.Texts))
        End Using
        ' After a failed connection gcon stays Nothing, so nothing is left for Quit to close.
        Assert.Null(gcon)
    End Sub

    <Fact>
    Public Sub CommunicateOpensEachScreenAndLogsStartAndEnd()
        Dim fma As FMAClient_Interface = Component.Start()
        Try
            ' Communicate(True, "S") returns "1" and opens the filter with AdditionalColumns set.
            ' Communicate(False, "1") returns Nothing and opens the flagged and unflagged balances
            ' screen instead.
            Assert.Equal("1", fma.Communicate(True, "S"))
            Assert.True(Application.OpenForms.OfType(Of frmFilter).Single.AdditionalColumns)
            Assert.Null(fma.Communicate(False, "1"))
            Assert.Single(Application.OpenForms.OfType(Of frmFlaggedUnflaggedBalances))
            Assert.True(fma.IsActive)
            Application.OpenForms.OfType(Of frmFilter).Single.Close()
            ' Each screen logs a REC_TYPE 710 row with START_END 1 when it opens, and closing the
            ' filter logs START_END 9. The expected array relies on rows coming back in insertion
            ' order.
            Assert.Equal({"1|Statements", "1|Flagged/Unflagged Balances", "9|Statements"}, Component.Rows("SELECT START_END || '|' || DATA FROM LOGS.EVENTS WHERE REC_TYPE = '710'").Select(Function(r) r(0).ToString))
        Finally
            fma.Quit()
        End Try
        Assert.False(fma.IsActive)
        Assert.Null(gcon)
    End Sub

    <Fact>
    Public Sub CommunicateRefusesAnotherCompany()
        Dim fma As FMAClient_Interface = Component.Start()
        Try
            ' Changing the user's company after Start makes Communicate refuse: it returns "0",
            ' shows one message and opens no filter.
            gApp.CurrentFMAUser.Company.Number = "002"
            Using msgs As New MessageBoxes
                Assert.Equal("0", fma.Communicate(True, ""))
                Assert.StartsWith("Valdetia Applications are not available in another Company", Assert.Single(msgs.Texts))
            End Using
            Assert.Empty(Application.OpenForms.OfType(Of frmFilter))
        Finally
            fma.Quit()
        End Try
    End Sub

    <Fact>
    Public Sub QuitRaisesWhileAForeignFormIsOpen()
        Dim fma As FMAClient_Interface = Component.Start()
        Dim frmForeign As New Form
        frmForeign.Show()
        Try
            fma.Communicate(False, "1")
            ' A form the component does not own makes Quit throw. By then the balances screen is
            ' already closed but the connection is still open. Once the foreign form is closed, a
            ' second Quit succeeds.
            Assert.ThrowsAny(Of Exception)(Sub() fma.Quit())
            Assert.Empty(Application.OpenForms.OfType(Of frmFlaggedUnflaggedBalances))
            Assert.NotNull(gcon)
        Finally
            frmForeign.Close()
        End Try
        fma.Quit()
        Assert.Null(gcon)
    End Sub

    <Fact>
    Public Sub CharTranslationGoesBothWays()
        Dim ct As New clsCharTranslation
        ct.SetTranslationMode(clsCharTranslation.CharTranslationModes.TJ_Ansi)
        ' With TJ_Ansi mode set, True translates into the mapped characters and False translates
        ' back, so the two calls round-trip the same text.
        Assert.Equal("M" & ChrW(&HDB) & "LLER " & ChrW(&HC5), ct.CharTranslate("MÜLLER é", True))
        Assert.Equal("MÜLLER é", ct.CharTranslate("M" & ChrW(&HDB) & "LLER " & ChrW(&HC5), False))
    End Sub

End Class
