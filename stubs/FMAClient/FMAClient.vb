' Stand-in for the FMA client, the host program that loads the Statements component (not to be had
' here). It does the host's part and no more: it makes the stand-in database from the component's
' schema and its own sample data, builds the host's application object, calls Initialise, then
' Test_Communicate, then Quit.

Imports System.IO
Imports Mono.Data.Sqlite

Public Class FMACompany
    Public Property Number As String = "001"
    Public Property Name As String = "Valdetia Insurance Group"
    Public Property Language As String = "EN"
    Public Property DecimalSep As String = "."
    Public Property ThousandSep As String = ","
End Class

Public Class FMAUser
    Public Property UserID As String = "ADMIN"
    Public Property Company As New FMACompany
End Class

''' <summary>
''' The host's application object, as the component reads it late-bound.
''' </summary>
Public Class FMACApplication
    Public Property CurrentFMAUser As New FMAUser
    Public Property DBConnectString As String
    Public Property SessionNumber As String = "000001"
    ''' <summary>
    ''' HP-UX.
    ''' </summary>
    Public Property HostType As Integer = 1
End Class

Public Module modHost

    Private ReadOnly Schemas() As String = {"EUROBS", "FMAVIEW", "ENKHIS", "LOGS"}

    ''' <summary>
    ''' The real host is no .NET program: in a domain of its own the component, as there, finds
    ''' no entry assembly and takes its own for My.Application.Info.
    ''' </summary>
    Sub Main()
        AppDomain.CreateDomain("FMAClient").DoCallBack(AddressOf RunComponent)
    End Sub

    Private Sub RunComponent()
        Dim app As New FMACApplication With {.DBConnectString = MakeDatabase(Path.Combine(Path.GetTempPath, "FMAClient"))}
        Dim fma As New ALVEVIK.FMAClient_Interface
        fma.Initialise(app)
        fma.Test_Communicate()
        fma.Quit()
    End Sub

    ''' <summary>
    ''' Makes the database files anew in Folder (the main file and one a schema) from the schema
    ''' and the sample data, and returns the connect string to them.
    ''' </summary>
    Public Function MakeDatabase(ByVal Folder As String) As String
        Dim strMain As String = Path.Combine(Folder, "FMA.db")
        Directory.CreateDirectory(Folder)
        For Each strFile As String In Directory.GetFiles(Folder, "*.db")
            File.Delete(strFile)
        Next
        Using cn As New SqliteConnection("Data Source=" & strMain)
            cn.Open()
            For Each strSchema As String In Schemas
                Run(cn, String.Format("ATTACH DATABASE '{0}' AS {1}", Path.Combine(Folder, strSchema & ".db"), strSchema))
            Next
            Run(cn, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "Schema.sql")))
            Run(cn, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleData.sql")))
        End Using
        Return "Provider=OraOLEDB.Oracle;Data Source=" & strMain & ";"
    End Function

    Private Sub Run(ByVal cn As SqliteConnection, ByVal SQL As String)
        Using cmd As New SqliteCommand(SQL, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

End Module
