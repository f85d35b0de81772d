Partial Class Main
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MMTLabel = New System.Windows.Forms.Label()
        Me.CopyrightLabel = New System.Windows.Forms.Label()
        Me.WebLabel = New System.Windows.Forms.Label()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MAP3Label = New System.Windows.Forms.Label()
        Me.MAP2Label = New System.Windows.Forms.Label()
        Me.MAP1Label = New System.Windows.Forms.Label()
        Me.SaveLabel = New System.Windows.Forms.Label()
        Me.OpenLabel = New System.Windows.Forms.Label()
        Me.DownLoadLabel = New System.Windows.Forms.Label()
        Me.UploadLabel = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MemoriaInternaGroupBox = New System.Windows.Forms.GroupBox()
        Me.RegenValueLabel = New System.Windows.Forms.Label()
        Me.SpeedValueLabel = New System.Windows.Forms.Label()
        Me.RampValueLabel = New System.Windows.Forms.Label()
        Me.PowerValueLabel = New System.Windows.Forms.Label()
        Me.RegeneracionLabel = New System.Windows.Forms.Label()
        Me.VelocidadLabel = New System.Windows.Forms.Label()
        Me.EmbragueLabel = New System.Windows.Forms.Label()
        Me.PowerLabel = New System.Windows.Forms.Label()
        Me.RegeneracionTrackBar = New System.Windows.Forms.TrackBar()
        Me.VelocidadTrackBar = New System.Windows.Forms.TrackBar()
        Me.EmbragueTrackBar = New System.Windows.Forms.TrackBar()
        Me.PowerTrackBar = New System.Windows.Forms.TrackBar()
        Me.HelpTextBox = New System.Windows.Forms.TextBox()
        Me.ParametrosNuevosGroupBox = New System.Windows.Forms.GroupBox()
        Me.NewRegenValueLabel = New System.Windows.Forms.Label()
        Me.RegeneracionNuevaLabel = New System.Windows.Forms.Label()
        Me.NewSpeedValueLabel = New System.Windows.Forms.Label()
        Me.VelocidadNuevaLabel = New System.Windows.Forms.Label()
        Me.NewRampValueLabel = New System.Windows.Forms.Label()
        Me.EmbragueNuevoLabel = New System.Windows.Forms.Label()
        Me.NewPowerValueLabel = New System.Windows.Forms.Label()
        Me.PotenciaNuevaLabel = New System.Windows.Forms.Label()
        Me.RegeneracionNuevaTrackBar = New System.Windows.Forms.TrackBar()
        Me.VelocidadNuevaTrackBar = New System.Windows.Forms.TrackBar()
        Me.EmbragueNuevoTrackBar = New System.Windows.Forms.TrackBar()
        Me.PotenciaNuevaTrackBar = New System.Windows.Forms.TrackBar()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.EnglishLabel = New System.Windows.Forms.Label()
        Me.SpanishLabel = New System.Windows.Forms.Label()
        Me.VbatLabel = New System.Windows.Forms.Label()
        Me.ModelLabel = New System.Windows.Forms.Label()
        Me.MemoriaInternaGroupBox.SuspendLayout()
        CType(Me.RegeneracionTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VelocidadTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmbragueTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PowerTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ParametrosNuevosGroupBox.SuspendLayout()
        CType(Me.RegeneracionNuevaTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VelocidadNuevaTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmbragueNuevoTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PotenciaNuevaTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Label1.TabIndex = 23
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
        Me.MMTLabel.TabIndex = 19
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
        Me.CopyrightLabel.TabIndex = 20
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
        Me.WebLabel.TabIndex = 21
        Me.WebLabel.Text = "www.torrotelectric.com"
        Me.WebLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.VersionLabel.Font = New System.Drawing.Font("Arial", 14.0!)
        Me.VersionLabel.ForeColor = System.Drawing.Color.White
        Me.VersionLabel.Location = New System.Drawing.Point(797, 611)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(194, 22)
        Me.VersionLabel.TabIndex = 22
        Me.VersionLabel.Text = "VERSION 2.4.2.0005"
        Me.VersionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(921, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 31)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "<"
        '
        'MAP3Label
        '
        Me.MAP3Label.AutoSize = True
        Me.MAP3Label.BackColor = System.Drawing.Color.Transparent
        Me.MAP3Label.Font = New System.Drawing.Font("Arial Black", 38.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAP3Label.ForeColor = System.Drawing.Color.White
        Me.MAP3Label.Location = New System.Drawing.Point(828, 521)
        Me.MAP3Label.Name = "MAP3Label"
        Me.MAP3Label.Size = New System.Drawing.Size(174, 72)
        Me.MAP3Label.TabIndex = 24
        Me.MAP3Label.Text = "FULL"
        Me.MAP3Label.Visible = False
        '
        'MAP2Label
        '
        Me.MAP2Label.AutoSize = True
        Me.MAP2Label.BackColor = System.Drawing.Color.Transparent
        Me.MAP2Label.Font = New System.Drawing.Font("Arial Black", 38.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAP2Label.ForeColor = System.Drawing.Color.White
        Me.MAP2Label.Location = New System.Drawing.Point(681, 521)
        Me.MAP2Label.Name = "MAP2Label"
        Me.MAP2Label.Size = New System.Drawing.Size(155, 72)
        Me.MAP2Label.TabIndex = 25
        Me.MAP2Label.Text = "MED"
        Me.MAP2Label.Visible = False
        '
        'MAP1Label
        '
        Me.MAP1Label.AutoSize = True
        Me.MAP1Label.BackColor = System.Drawing.Color.Transparent
        Me.MAP1Label.Font = New System.Drawing.Font("Arial Black", 38.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MAP1Label.ForeColor = System.Drawing.Color.White
        Me.MAP1Label.Location = New System.Drawing.Point(520, 521)
        Me.MAP1Label.Name = "MAP1Label"
        Me.MAP1Label.Size = New System.Drawing.Size(155, 72)
        Me.MAP1Label.TabIndex = 26
        Me.MAP1Label.Text = "LOW"
        Me.MAP1Label.Visible = False
        '
        'SaveLabel
        '
        Me.SaveLabel.AutoSize = True
        Me.SaveLabel.BackColor = System.Drawing.Color.Transparent
        Me.SaveLabel.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveLabel.ForeColor = System.Drawing.Color.White
        Me.SaveLabel.Location = New System.Drawing.Point(824, 139)
        Me.SaveLabel.Name = "SaveLabel"
        Me.SaveLabel.Size = New System.Drawing.Size(116, 32)
        Me.SaveLabel.TabIndex = 27
        Me.SaveLabel.Text = "  SAVE  "
        Me.SaveLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.SaveLabel.Visible = False
        '
        'OpenLabel
        '
        Me.OpenLabel.AutoSize = True
        Me.OpenLabel.BackColor = System.Drawing.Color.Transparent
        Me.OpenLabel.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenLabel.ForeColor = System.Drawing.Color.White
        Me.OpenLabel.Location = New System.Drawing.Point(704, 139)
        Me.OpenLabel.Name = "OpenLabel"
        Me.OpenLabel.Size = New System.Drawing.Size(114, 32)
        Me.OpenLabel.TabIndex = 28
        Me.OpenLabel.Text = " OPEN  "
        Me.OpenLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OpenLabel.Visible = False
        '
        'DownLoadLabel
        '
        Me.DownLoadLabel.AutoSize = True
        Me.DownLoadLabel.BackColor = System.Drawing.Color.Transparent
        Me.DownLoadLabel.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownLoadLabel.ForeColor = System.Drawing.Color.White
        Me.DownLoadLabel.Location = New System.Drawing.Point(572, 139)
        Me.DownLoadLabel.Name = "DownLoadLabel"
        Me.DownLoadLabel.Size = New System.Drawing.Size(114, 32)
        Me.DownLoadLabel.TabIndex = 29
        Me.DownLoadLabel.Text = " SEND  "
        Me.DownLoadLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.DownLoadLabel.Visible = False
        '
        'UploadLabel
        '
        Me.UploadLabel.AutoSize = True
        Me.UploadLabel.BackColor = System.Drawing.Color.Transparent
        Me.UploadLabel.Font = New System.Drawing.Font("Arial", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UploadLabel.ForeColor = System.Drawing.Color.White
        Me.UploadLabel.Location = New System.Drawing.Point(451, 139)
        Me.UploadLabel.Name = "UploadLabel"
        Me.UploadLabel.Size = New System.Drawing.Size(115, 32)
        Me.UploadLabel.TabIndex = 30
        Me.UploadLabel.Text = " READ  "
        Me.UploadLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.UploadLabel.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Location = New System.Drawing.Point(46, 531)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(468, 58)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "QUICK SETTINGS:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Visible = False
        '
        'MemoriaInternaGroupBox
        '
        Me.MemoriaInternaGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.MemoriaInternaGroupBox.Controls.Add(Me.RegenValueLabel)
        Me.MemoriaInternaGroupBox.Controls.Add(Me.SpeedValueLabel)
        Me.MemoriaInternaGroupBox.Controls.Add(Me.RampValueLabel)
        Me.MemoriaInternaGroupBox.Controls.Add(Me.PowerValueLabel)
        Me.MemoriaInternaGroupBox.Controls.Add(Me.RegeneracionLabel)
        Me.MemoriaInternaGroupBox.Controls.Add(Me.VelocidadLabel)
        Me.MemoriaInternaGroupBox.Controls.Add(Me.EmbragueLabel)
        Me.MemoriaInternaGroupBox.Controls.Add(Me.PowerLabel)
        Me.MemoriaInternaGroupBox.Controls.Add(Me.RegeneracionTrackBar)
        Me.MemoriaInternaGroupBox.Controls.Add(Me.VelocidadTrackBar)
        Me.MemoriaInternaGroupBox.Controls.Add(Me.EmbragueTrackBar)
        Me.MemoriaInternaGroupBox.Controls.Add(Me.PowerTrackBar)
        Me.MemoriaInternaGroupBox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MemoriaInternaGroupBox.Font = New System.Drawing.Font("Arial", 15.0!)
        Me.MemoriaInternaGroupBox.ForeColor = System.Drawing.Color.White
        Me.MemoriaInternaGroupBox.Location = New System.Drawing.Point(36, 278)
        Me.MemoriaInternaGroupBox.Name = "MemoriaInternaGroupBox"
        Me.MemoriaInternaGroupBox.Size = New System.Drawing.Size(461, 239)
        Me.MemoriaInternaGroupBox.TabIndex = 33
        Me.MemoriaInternaGroupBox.TabStop = False
        Me.MemoriaInternaGroupBox.Text = "Current settings"
        Me.MemoriaInternaGroupBox.Visible = False
        '
        'RegenValueLabel
        '
        Me.RegenValueLabel.AutoSize = True
        Me.RegenValueLabel.Location = New System.Drawing.Point(388, 183)
        Me.RegenValueLabel.Name = "RegenValueLabel"
        Me.RegenValueLabel.Size = New System.Drawing.Size(37, 23)
        Me.RegenValueLabel.TabIndex = 2
        Me.RegenValueLabel.Text = "Err"
        '
        'SpeedValueLabel
        '
        Me.SpeedValueLabel.AutoSize = True
        Me.SpeedValueLabel.Location = New System.Drawing.Point(388, 132)
        Me.SpeedValueLabel.Name = "SpeedValueLabel"
        Me.SpeedValueLabel.Size = New System.Drawing.Size(37, 23)
        Me.SpeedValueLabel.TabIndex = 2
        Me.SpeedValueLabel.Text = "Err"
        '
        'RampValueLabel
        '
        Me.RampValueLabel.AutoSize = True
        Me.RampValueLabel.Location = New System.Drawing.Point(388, 81)
        Me.RampValueLabel.Name = "RampValueLabel"
        Me.RampValueLabel.Size = New System.Drawing.Size(37, 23)
        Me.RampValueLabel.TabIndex = 2
        Me.RampValueLabel.Text = "Err"
        '
        'PowerValueLabel
        '
        Me.PowerValueLabel.AutoSize = True
        Me.PowerValueLabel.Location = New System.Drawing.Point(388, 33)
        Me.PowerValueLabel.Name = "PowerValueLabel"
        Me.PowerValueLabel.Size = New System.Drawing.Size(37, 23)
        Me.PowerValueLabel.TabIndex = 2
        Me.PowerValueLabel.Text = "Err"
        '
        'RegeneracionLabel
        '
        Me.RegeneracionLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RegeneracionLabel.Location = New System.Drawing.Point(6, 196)
        Me.RegeneracionLabel.Name = "RegeneracionLabel"
        Me.RegeneracionLabel.Size = New System.Drawing.Size(102, 23)
        Me.RegeneracionLabel.TabIndex = 1
        Me.RegeneracionLabel.Text = "Regen"
        Me.RegeneracionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'VelocidadLabel
        '
        Me.VelocidadLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VelocidadLabel.Location = New System.Drawing.Point(6, 148)
        Me.VelocidadLabel.Name = "VelocidadLabel"
        Me.VelocidadLabel.Size = New System.Drawing.Size(102, 23)
        Me.VelocidadLabel.TabIndex = 1
        Me.VelocidadLabel.Text = "Speed"
        Me.VelocidadLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EmbragueLabel
        '
        Me.EmbragueLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmbragueLabel.Location = New System.Drawing.Point(6, 81)
        Me.EmbragueLabel.Name = "EmbragueLabel"
        Me.EmbragueLabel.Size = New System.Drawing.Size(102, 48)
        Me.EmbragueLabel.TabIndex = 1
        Me.EmbragueLabel.Text = "Throttle response"
        Me.EmbragueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PowerLabel
        '
        Me.PowerLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PowerLabel.Location = New System.Drawing.Point(6, 43)
        Me.PowerLabel.Name = "PowerLabel"
        Me.PowerLabel.Size = New System.Drawing.Size(102, 23)
        Me.PowerLabel.TabIndex = 1
        Me.PowerLabel.Text = "Power"
        Me.PowerLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RegeneracionTrackBar
        '
        Me.RegeneracionTrackBar.BackColor = System.Drawing.Color.White
        Me.RegeneracionTrackBar.Enabled = False
        Me.RegeneracionTrackBar.Location = New System.Drawing.Point(114, 185)
        Me.RegeneracionTrackBar.Maximum = 20
        Me.RegeneracionTrackBar.Name = "RegeneracionTrackBar"
        Me.RegeneracionTrackBar.Size = New System.Drawing.Size(274, 45)
        Me.RegeneracionTrackBar.TabIndex = 0
        '
        'VelocidadTrackBar
        '
        Me.VelocidadTrackBar.Enabled = False
        Me.VelocidadTrackBar.Location = New System.Drawing.Point(114, 135)
        Me.VelocidadTrackBar.Maximum = 100
        Me.VelocidadTrackBar.Minimum = 30
        Me.VelocidadTrackBar.Name = "VelocidadTrackBar"
        Me.VelocidadTrackBar.Size = New System.Drawing.Size(274, 45)
        Me.VelocidadTrackBar.TabIndex = 0
        Me.VelocidadTrackBar.Value = 30
        '
        'EmbragueTrackBar
        '
        Me.EmbragueTrackBar.Enabled = False
        Me.EmbragueTrackBar.Location = New System.Drawing.Point(114, 84)
        Me.EmbragueTrackBar.Maximum = 50
        Me.EmbragueTrackBar.Minimum = 10
        Me.EmbragueTrackBar.Name = "EmbragueTrackBar"
        Me.EmbragueTrackBar.Size = New System.Drawing.Size(274, 45)
        Me.EmbragueTrackBar.TabIndex = 0
        Me.EmbragueTrackBar.Value = 50
        '
        'PowerTrackBar
        '
        Me.PowerTrackBar.BackColor = System.Drawing.Color.White
        Me.PowerTrackBar.Enabled = False
        Me.PowerTrackBar.Location = New System.Drawing.Point(114, 33)
        Me.PowerTrackBar.Maximum = 100
        Me.PowerTrackBar.Minimum = 20
        Me.PowerTrackBar.Name = "PowerTrackBar"
        Me.PowerTrackBar.Size = New System.Drawing.Size(274, 45)
        Me.PowerTrackBar.TabIndex = 0
        Me.PowerTrackBar.Value = 20
        '
        'HelpTextBox
        '
        Me.HelpTextBox.BackColor = System.Drawing.Color.White
        Me.HelpTextBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpTextBox.Location = New System.Drawing.Point(36, 198)
        Me.HelpTextBox.Multiline = True
        Me.HelpTextBox.Name = "HelpTextBox"
        Me.HelpTextBox.ReadOnly = True
        Me.HelpTextBox.Size = New System.Drawing.Size(947, 74)
        Me.HelpTextBox.TabIndex = 32
        Me.HelpTextBox.Text = "Move mouse over parameters to get help"
        Me.HelpTextBox.Visible = False
        '
        'ParametrosNuevosGroupBox
        '
        Me.ParametrosNuevosGroupBox.BackColor = System.Drawing.Color.Transparent
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.NewRegenValueLabel)
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.RegeneracionNuevaLabel)
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.NewSpeedValueLabel)
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.VelocidadNuevaLabel)
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.NewRampValueLabel)
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.EmbragueNuevoLabel)
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.NewPowerValueLabel)
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.PotenciaNuevaLabel)
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.RegeneracionNuevaTrackBar)
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.VelocidadNuevaTrackBar)
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.EmbragueNuevoTrackBar)
        Me.ParametrosNuevosGroupBox.Controls.Add(Me.PotenciaNuevaTrackBar)
        Me.ParametrosNuevosGroupBox.Font = New System.Drawing.Font("Arial", 15.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ParametrosNuevosGroupBox.ForeColor = System.Drawing.Color.White
        Me.ParametrosNuevosGroupBox.Location = New System.Drawing.Point(522, 278)
        Me.ParametrosNuevosGroupBox.Name = "ParametrosNuevosGroupBox"
        Me.ParametrosNuevosGroupBox.Size = New System.Drawing.Size(461, 239)
        Me.ParametrosNuevosGroupBox.TabIndex = 34
        Me.ParametrosNuevosGroupBox.TabStop = False
        Me.ParametrosNuevosGroupBox.Text = "New settings"
        Me.ParametrosNuevosGroupBox.Visible = False
        '
        'NewRegenValueLabel
        '
        Me.NewRegenValueLabel.AutoSize = True
        Me.NewRegenValueLabel.Location = New System.Drawing.Point(387, 183)
        Me.NewRegenValueLabel.Name = "NewRegenValueLabel"
        Me.NewRegenValueLabel.Size = New System.Drawing.Size(37, 23)
        Me.NewRegenValueLabel.TabIndex = 2
        Me.NewRegenValueLabel.Text = "Err"
        '
        'RegeneracionNuevaLabel
        '
        Me.RegeneracionNuevaLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RegeneracionNuevaLabel.Location = New System.Drawing.Point(6, 196)
        Me.RegeneracionNuevaLabel.Name = "RegeneracionNuevaLabel"
        Me.RegeneracionNuevaLabel.Size = New System.Drawing.Size(105, 23)
        Me.RegeneracionNuevaLabel.TabIndex = 1
        Me.RegeneracionNuevaLabel.Text = "Regen"
        Me.RegeneracionNuevaLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NewSpeedValueLabel
        '
        Me.NewSpeedValueLabel.AutoSize = True
        Me.NewSpeedValueLabel.Location = New System.Drawing.Point(387, 132)
        Me.NewSpeedValueLabel.Name = "NewSpeedValueLabel"
        Me.NewSpeedValueLabel.Size = New System.Drawing.Size(37, 23)
        Me.NewSpeedValueLabel.TabIndex = 2
        Me.NewSpeedValueLabel.Text = "Err"
        '
        'VelocidadNuevaLabel
        '
        Me.VelocidadNuevaLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VelocidadNuevaLabel.Location = New System.Drawing.Point(6, 148)
        Me.VelocidadNuevaLabel.Name = "VelocidadNuevaLabel"
        Me.VelocidadNuevaLabel.Size = New System.Drawing.Size(105, 23)
        Me.VelocidadNuevaLabel.TabIndex = 1
        Me.VelocidadNuevaLabel.Text = "Speed"
        Me.VelocidadNuevaLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NewRampValueLabel
        '
        Me.NewRampValueLabel.AutoSize = True
        Me.NewRampValueLabel.Location = New System.Drawing.Point(387, 81)
        Me.NewRampValueLabel.Name = "NewRampValueLabel"
        Me.NewRampValueLabel.Size = New System.Drawing.Size(37, 23)
        Me.NewRampValueLabel.TabIndex = 2
        Me.NewRampValueLabel.Text = "Err"
        '
        'EmbragueNuevoLabel
        '
        Me.EmbragueNuevoLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmbragueNuevoLabel.Location = New System.Drawing.Point(4, 73)
        Me.EmbragueNuevoLabel.Name = "EmbragueNuevoLabel"
        Me.EmbragueNuevoLabel.Size = New System.Drawing.Size(107, 64)
        Me.EmbragueNuevoLabel.TabIndex = 1
        Me.EmbragueNuevoLabel.Text = "Throttle response"
        Me.EmbragueNuevoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NewPowerValueLabel
        '
        Me.NewPowerValueLabel.AutoSize = True
        Me.NewPowerValueLabel.Location = New System.Drawing.Point(387, 33)
        Me.NewPowerValueLabel.Name = "NewPowerValueLabel"
        Me.NewPowerValueLabel.Size = New System.Drawing.Size(37, 23)
        Me.NewPowerValueLabel.TabIndex = 2
        Me.NewPowerValueLabel.Text = "Err"
        '
        'PotenciaNuevaLabel
        '
        Me.PotenciaNuevaLabel.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PotenciaNuevaLabel.Location = New System.Drawing.Point(9, 43)
        Me.PotenciaNuevaLabel.Name = "PotenciaNuevaLabel"
        Me.PotenciaNuevaLabel.Size = New System.Drawing.Size(102, 23)
        Me.PotenciaNuevaLabel.TabIndex = 1
        Me.PotenciaNuevaLabel.Text = "Power"
        Me.PotenciaNuevaLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RegeneracionNuevaTrackBar
        '
        Me.RegeneracionNuevaTrackBar.Location = New System.Drawing.Point(114, 185)
        Me.RegeneracionNuevaTrackBar.Maximum = 20
        Me.RegeneracionNuevaTrackBar.Name = "RegeneracionNuevaTrackBar"
        Me.RegeneracionNuevaTrackBar.Size = New System.Drawing.Size(271, 45)
        Me.RegeneracionNuevaTrackBar.TabIndex = 0
        '
        'VelocidadNuevaTrackBar
        '
        Me.VelocidadNuevaTrackBar.BackColor = System.Drawing.Color.White
        Me.VelocidadNuevaTrackBar.Location = New System.Drawing.Point(114, 135)
        Me.VelocidadNuevaTrackBar.Maximum = 100
        Me.VelocidadNuevaTrackBar.Minimum = 30
        Me.VelocidadNuevaTrackBar.Name = "VelocidadNuevaTrackBar"
        Me.VelocidadNuevaTrackBar.Size = New System.Drawing.Size(271, 45)
        Me.VelocidadNuevaTrackBar.TabIndex = 0
        Me.VelocidadNuevaTrackBar.Value = 30
        '
        'EmbragueNuevoTrackBar
        '
        Me.EmbragueNuevoTrackBar.Location = New System.Drawing.Point(114, 84)
        Me.EmbragueNuevoTrackBar.Maximum = 50
        Me.EmbragueNuevoTrackBar.Minimum = 10
        Me.EmbragueNuevoTrackBar.Name = "EmbragueNuevoTrackBar"
        Me.EmbragueNuevoTrackBar.Size = New System.Drawing.Size(271, 45)
        Me.EmbragueNuevoTrackBar.TabIndex = 0
        Me.EmbragueNuevoTrackBar.Value = 10
        '
        'PotenciaNuevaTrackBar
        '
        Me.PotenciaNuevaTrackBar.Location = New System.Drawing.Point(114, 33)
        Me.PotenciaNuevaTrackBar.Maximum = 100
        Me.PotenciaNuevaTrackBar.Minimum = 20
        Me.PotenciaNuevaTrackBar.Name = "PotenciaNuevaTrackBar"
        Me.PotenciaNuevaTrackBar.Size = New System.Drawing.Size(271, 45)
        Me.PotenciaNuevaTrackBar.TabIndex = 0
        Me.PotenciaNuevaTrackBar.Value = 20
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "KIDS Parameter File (*.KIDS)|*.KIDS"
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "KIDS Parameter File (*.KIDS)|*.KIDS"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "KIDS Parameter File (*.KIDS)|*.KIDS"
        Me.SaveFileDialog1.Filter = "KIDS Parameter File (*.KIDS)|*.KIDS"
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
        Me.EnglishLabel.TabIndex = 36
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
        Me.SpanishLabel.TabIndex = 36
        Me.SpanishLabel.Text = "ES"
        '
        'VbatLabel
        '
        Me.VbatLabel.AutoSize = True
        Me.VbatLabel.BackColor = System.Drawing.Color.Transparent
        Me.VbatLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Bold)
        Me.VbatLabel.ForeColor = System.Drawing.Color.White
        Me.VbatLabel.Location = New System.Drawing.Point(30, 611)
        Me.VbatLabel.Name = "VbatLabel"
        Me.VbatLabel.Size = New System.Drawing.Size(89, 31)
        Me.VbatLabel.TabIndex = 37
        Me.VbatLabel.Text = "VBAT"
        Me.VbatLabel.Visible = False
        '
        'ModelLabel
        '
        Me.ModelLabel.AutoSize = True
        Me.ModelLabel.BackColor = System.Drawing.Color.Transparent
        Me.ModelLabel.Font = New System.Drawing.Font("Arial", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ModelLabel.ForeColor = System.Drawing.Color.White
        Me.ModelLabel.Location = New System.Drawing.Point(28, 128)
        Me.ModelLabel.Name = "ModelLabel"
        Me.ModelLabel.Size = New System.Drawing.Size(0, 46)
        Me.ModelLabel.TabIndex = 38
        Me.ModelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.GalvanixDesktop2
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1024, 768)
        Me.Controls.Add(Me.ModelLabel)
        Me.Controls.Add(Me.VbatLabel)
        Me.Controls.Add(Me.SpanishLabel)
        Me.Controls.Add(Me.EnglishLabel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.MAP3Label)
        Me.Controls.Add(Me.MAP2Label)
        Me.Controls.Add(Me.MAP1Label)
        Me.Controls.Add(Me.SaveLabel)
        Me.Controls.Add(Me.OpenLabel)
        Me.Controls.Add(Me.DownLoadLabel)
        Me.Controls.Add(Me.UploadLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.MemoriaInternaGroupBox)
        Me.Controls.Add(Me.HelpTextBox)
        Me.Controls.Add(Me.ParametrosNuevosGroupBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MMTLabel)
        Me.Controls.Add(Me.CopyrightLabel)
        Me.Controls.Add(Me.WebLabel)
        Me.Controls.Add(Me.VersionLabel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "KIDS"
        Me.MemoriaInternaGroupBox.ResumeLayout(False)
        Me.MemoriaInternaGroupBox.PerformLayout()
        CType(Me.RegeneracionTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VelocidadTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmbragueTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PowerTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ParametrosNuevosGroupBox.ResumeLayout(False)
        Me.ParametrosNuevosGroupBox.PerformLayout()
        CType(Me.RegeneracionNuevaTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VelocidadNuevaTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmbragueNuevoTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PotenciaNuevaTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
