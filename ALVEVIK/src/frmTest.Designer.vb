<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.btnRun = New System.Windows.Forms.Button()
        Me.btnBalances = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(12, 12)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(158, 23)
        Me.btnRun.TabIndex = 1
        Me.btnRun.Text = "Run Nk Statements"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'btnBalances
        '
        Me.btnBalances.Location = New System.Drawing.Point(12, 41)
        Me.btnBalances.Name = "btnBalances"
        Me.btnBalances.Size = New System.Drawing.Size(158, 23)
        Me.btnBalances.TabIndex = 2
        Me.btnBalances.Text = "Run Flagged/Unflagged"
        Me.btnBalances.UseVisualStyleBackColor = True
        '
        'frmTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(182, 77)
        Me.Controls.Add(Me.btnBalances)
        Me.Controls.Add(Me.btnRun)
        Me.Name = "frmTest"
        Me.Text = "Test NK Statements"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents btnBalances As System.Windows.Forms.Button
End Class
