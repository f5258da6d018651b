''' <summary>
''' The splash window: the product's title and version on a plain panel.
''' </summary>
Public Class TJSplash2008
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ClientSize = New System.Drawing.Size(320, 120)
        Me.ShowInTaskbar = False
        Me.Controls.Add(New System.Windows.Forms.Label With {.Dock = System.Windows.Forms.DockStyle.Fill, .TextAlign = System.Drawing.ContentAlignment.MiddleCenter, .Text = My.Application.Info.Title & vbNewLine & LogVersion()})
    End Sub
End Class
