Imports System.Reflection

''' <summary>
''' Closes each message box that a test's code shows, keeping its text, so that no run hangs on
''' one. The timer ticks inside the message box's own modal loop.
''' </summary>
Friend Class MessageBoxes
    Implements IDisposable

    Private WithEvents tmrWatch As New Timer With {.Interval = 50}
    Public ReadOnly Texts As New List(Of String)

    Public Sub New()
        tmrWatch.Start()
    End Sub

    Private Sub tmrWatch_Tick(sender As Object, e As EventArgs) Handles tmrWatch.Tick
        For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToList
            If frmOpen.GetType.Name = "MessageBoxForm" AndAlso frmOpen.Visible Then
                Texts.Add(CStr(frmOpen.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frmOpen)))
                frmOpen.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrWatch.Dispose()
    End Sub
End Class
