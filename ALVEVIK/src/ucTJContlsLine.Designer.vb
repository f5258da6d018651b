<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTJContlsLine
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.lsLight = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.lsDark = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.SuspendLayout()
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.lsLight, Me.lsDark})
        Me.ShapeContainer1.Size = New System.Drawing.Size(332, 5)
        Me.ShapeContainer1.TabIndex = 0
        Me.ShapeContainer1.TabStop = False
        '
        'lsLight
        '
        Me.lsLight.BorderColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lsLight.Name = "lsLight"
        Me.lsLight.X1 = 0
        Me.lsLight.X2 = 320
        Me.lsLight.Y1 = 1
        Me.lsLight.Y2 = 1
        '
        'lsDark
        '
        Me.lsDark.BorderColor = System.Drawing.SystemColors.ButtonShadow
        Me.lsDark.Name = "lsDark"
        Me.lsDark.X1 = 0
        Me.lsDark.X2 = 320
        Me.lsDark.Y1 = 0
        Me.lsDark.Y2 = 0
        '
        'ucTJContlsLine
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Controls.Add(Me.ShapeContainer1)
        Me.DoubleBuffered = True
        Me.Name = "ucTJContlsLine"
        Me.Size = New System.Drawing.Size(332, 5)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents lsLight As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lsDark As Microsoft.VisualBasic.PowerPacks.LineShape

End Class
