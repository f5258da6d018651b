Imports System.IO
Imports System.Reflection
Imports ALVEVIK

''' <summary>
''' The component started as the host starts it, over a new stand-in database with the host's
''' sample data.
''' </summary>
Friend Module Component

    Friend Function Start() As FMAClient_Interface
        Dim app As New FMAClient.FMACApplication With {.DBConnectString = FMAClient.MakeDatabase(Path.Combine(Path.GetTempPath, "ALVEVIKTests"))}
        Dim fma As New FMAClient_Interface
        fma.Initialise(app)
        Return fma
    End Function

    ''' <summary>
    ''' The rows of a query on the stand-in database.
    ''' </summary>
    Friend Function Rows(ByVal SQL As String) As DataRow()
        Return GetView(SQL).Table.Rows.Cast(Of DataRow).ToArray
    End Function

    ''' <summary>
    ''' Raises a control's event as the user's key or focus would, through its On... method.
    ''' </summary>
    Friend Sub Raise(ByVal ctl As Control, ByVal strMethod As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {e})
    End Sub

End Module
