<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Wait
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
        Me.WaitLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'WaitLabel
        '
        Me.WaitLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WaitLabel.Font = New System.Drawing.Font("Arial", 20.0!)
        Me.WaitLabel.ForeColor = System.Drawing.Color.White
        Me.WaitLabel.Name = "WaitLabel"
        Me.WaitLabel.TabIndex = 0
        Me.WaitLabel.Text = "Please wait..."
        Me.WaitLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Wait
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(400, 100)
        Me.Controls.Add(Me.WaitLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Wait"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Wait"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WaitLabel As System.Windows.Forms.Label
End Class
