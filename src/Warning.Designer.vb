<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Warning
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Warning))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MMTLabel = New System.Windows.Forms.Label()
        Me.CopyrightLabel = New System.Windows.Forms.Label()
        Me.WebLabel = New System.Windows.Forms.Label()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.EnglishLabel = New System.Windows.Forms.Label()
        Me.SpanishLabel = New System.Windows.Forms.Label()
        Me.WarningLabel = New System.Windows.Forms.Label()
        Me.OKButton = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Label()
        Me.Warning2 = New System.Windows.Forms.Label()
        Me.Warning3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(958, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 31)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "X"
        '
        'MMTLabel
        '
        Me.MMTLabel.AutoSize = True
        Me.MMTLabel.BackColor = System.Drawing.Color.Transparent
        Me.MMTLabel.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.MMTLabel.ForeColor = System.Drawing.Color.White
        Me.MMTLabel.Location = New System.Drawing.Point(658, 699)
        Me.MMTLabel.Name = "MMTLabel"
        Me.MMTLabel.Size = New System.Drawing.Size(333, 18)
        Me.MMTLabel.TabIndex = 14
        Me.MMTLabel.Text = "MOTOR MANAGEMENT TECHNOLOGY MMT"
        Me.MMTLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CopyrightLabel
        '
        Me.CopyrightLabel.AutoSize = True
        Me.CopyrightLabel.BackColor = System.Drawing.Color.Transparent
        Me.CopyrightLabel.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.CopyrightLabel.ForeColor = System.Drawing.Color.White
        Me.CopyrightLabel.Location = New System.Drawing.Point(733, 671)
        Me.CopyrightLabel.Name = "CopyrightLabel"
        Me.CopyrightLabel.Size = New System.Drawing.Size(258, 18)
        Me.CopyrightLabel.TabIndex = 15
        Me.CopyrightLabel.Text = "Copyright © 2016 All rights reserved"
        Me.CopyrightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'WebLabel
        '
        Me.WebLabel.AutoSize = True
        Me.WebLabel.BackColor = System.Drawing.Color.Transparent
        Me.WebLabel.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.WebLabel.ForeColor = System.Drawing.Color.White
        Me.WebLabel.Location = New System.Drawing.Point(827, 643)
        Me.WebLabel.Name = "WebLabel"
        Me.WebLabel.Size = New System.Drawing.Size(164, 18)
        Me.WebLabel.TabIndex = 16
        Me.WebLabel.Text = "www.torrotelectric.com"
        Me.WebLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.VersionLabel.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.VersionLabel.ForeColor = System.Drawing.Color.White
        Me.VersionLabel.Location = New System.Drawing.Point(796, 611)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(194, 22)
        Me.VersionLabel.TabIndex = 17
        Me.VersionLabel.Text = "VERSION 2.4.2.0005"
        Me.VersionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EnglishLabel
        '
        Me.EnglishLabel.AutoSize = True
        Me.EnglishLabel.BackColor = System.Drawing.Color.Transparent
        Me.EnglishLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold)
        Me.EnglishLabel.ForeColor = System.Drawing.Color.White
        Me.EnglishLabel.Location = New System.Drawing.Point(30, 686)
        Me.EnglishLabel.Name = "EnglishLabel"
        Me.EnglishLabel.Size = New System.Drawing.Size(54, 31)
        Me.EnglishLabel.TabIndex = 38
        Me.EnglishLabel.Text = "EN"
        '
        'SpanishLabel
        '
        Me.SpanishLabel.AutoSize = True
        Me.SpanishLabel.BackColor = System.Drawing.Color.Transparent
        Me.SpanishLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold)
        Me.SpanishLabel.ForeColor = System.Drawing.Color.White
        Me.SpanishLabel.Location = New System.Drawing.Point(90, 686)
        Me.SpanishLabel.Name = "SpanishLabel"
        Me.SpanishLabel.Size = New System.Drawing.Size(52, 31)
        Me.SpanishLabel.TabIndex = 37
        Me.SpanishLabel.Text = "ES"
        '
        'WarningLabel
        '
        Me.WarningLabel.BackColor = System.Drawing.Color.Transparent
        Me.WarningLabel.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.WarningLabel.ForeColor = System.Drawing.Color.White
        Me.WarningLabel.Location = New System.Drawing.Point(127, 337)
        Me.WarningLabel.Name = "WarningLabel"
        Me.WarningLabel.Size = New System.Drawing.Size(765, 76)
        Me.WarningLabel.TabIndex = 39
        Me.WarningLabel.Text = "WARNING"
        Me.WarningLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.Color.Transparent
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OKButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.Color.White
        Me.OKButton.Location = New System.Drawing.Point(238, 580)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(200, 31)
        Me.OKButton.TabIndex = 40
        Me.OKButton.Text = "OK"
        Me.OKButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CancelButton
        '
        Me.CancelButton.BackColor = System.Drawing.Color.Transparent
        Me.CancelButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton.ForeColor = System.Drawing.Color.White
        Me.CancelButton.Location = New System.Drawing.Point(590, 580)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(200, 31)
        Me.CancelButton.TabIndex = 41
        Me.CancelButton.Text = "CANCEL"
        Me.CancelButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Warning2
        '
        Me.Warning2.BackColor = System.Drawing.Color.Transparent
        Me.Warning2.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.Warning2.ForeColor = System.Drawing.Color.White
        Me.Warning2.Location = New System.Drawing.Point(127, 416)
        Me.Warning2.Name = "Warning2"
        Me.Warning2.Size = New System.Drawing.Size(765, 76)
        Me.Warning2.TabIndex = 42
        Me.Warning2.Text = "WARNING"
        Me.Warning2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Warning3
        '
        Me.Warning3.BackColor = System.Drawing.Color.Transparent
        Me.Warning3.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.Warning3.ForeColor = System.Drawing.Color.White
        Me.Warning3.Location = New System.Drawing.Point(127, 479)
        Me.Warning3.Name = "Warning3"
        Me.Warning3.Size = New System.Drawing.Size(765, 76)
        Me.Warning3.TabIndex = 43
        Me.Warning3.Text = "WARNING"
        Me.Warning3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Warning
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.KIDSV2.My.Resources.Resources.WarningDesktop
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.Warning3)
        Me.Controls.Add(Me.Warning2)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.WarningLabel)
        Me.Controls.Add(Me.SpanishLabel)
        Me.Controls.Add(Me.EnglishLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MMTLabel)
        Me.Controls.Add(Me.CopyrightLabel)
        Me.Controls.Add(Me.WebLabel)
        Me.Controls.Add(Me.VersionLabel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Warning"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "First"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MMTLabel As System.Windows.Forms.Label
    Friend WithEvents CopyrightLabel As System.Windows.Forms.Label
    Friend WithEvents WebLabel As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents EnglishLabel As System.Windows.Forms.Label
    Friend WithEvents SpanishLabel As System.Windows.Forms.Label
    Friend WithEvents WarningLabel As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Label
    Friend WithEvents CancelButton As System.Windows.Forms.Label
    Friend WithEvents Warning2 As System.Windows.Forms.Label
    Friend WithEvents Warning3 As System.Windows.Forms.Label
End Class
