Partial Class Form1
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents Rec As System.Windows.Forms.Button
	Friend WithEvents stopRec As System.Windows.Forms.Button
	Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents freq1 As System.Windows.Forms.RadioButton
	Friend WithEvents freq2 As System.Windows.Forms.RadioButton
	Friend WithEvents freq3 As System.Windows.Forms.RadioButton
	Friend WithEvents freq4 As System.Windows.Forms.RadioButton
	Friend WithEvents freq5 As System.Windows.Forms.RadioButton
	Friend WithEvents canali1 As System.Windows.Forms.RadioButton
	Friend WithEvents canali2 As System.Windows.Forms.RadioButton
	Friend WithEvents bit1 As System.Windows.Forms.RadioButton
	Friend WithEvents bit2 As System.Windows.Forms.RadioButton
	Friend WithEvents SaveD As System.Windows.Forms.SaveFileDialog
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Rec = New System.Windows.Forms.Button
		Me.stopRec = New System.Windows.Forms.Button
		Me.ComboBox1 = New System.Windows.Forms.ComboBox
		Me.GroupBox1 = New System.Windows.Forms.GroupBox
		Me.GroupBox2 = New System.Windows.Forms.GroupBox
		Me.GroupBox3 = New System.Windows.Forms.GroupBox
		Me.freq1 = New System.Windows.Forms.RadioButton
		Me.freq2 = New System.Windows.Forms.RadioButton
		Me.freq3 = New System.Windows.Forms.RadioButton
		Me.freq4 = New System.Windows.Forms.RadioButton
		Me.freq5 = New System.Windows.Forms.RadioButton
		Me.canali1 = New System.Windows.Forms.RadioButton
		Me.canali2 = New System.Windows.Forms.RadioButton
		Me.bit1 = New System.Windows.Forms.RadioButton
		Me.bit2 = New System.Windows.Forms.RadioButton
		Me.SaveD = New System.Windows.Forms.SaveFileDialog
		Me.GroupBox1.SuspendLayout()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.SuspendLayout()
		'
		'Rec
		'
		Me.Rec.Location = New System.Drawing.Point(368, 8)
		Me.Rec.Name = "Rec"
		Me.Rec.Size = New System.Drawing.Size(88, 40)
		Me.Rec.TabIndex = 0
		Me.Rec.Text = "Rec"
		'
		'stopRec
		'
		Me.stopRec.Enabled = False
		Me.stopRec.Location = New System.Drawing.Point(368, 56)
		Me.stopRec.Name = "stopRec"
		Me.stopRec.Size = New System.Drawing.Size(88, 40)
		Me.stopRec.TabIndex = 1
		Me.stopRec.Text = "Stop"
		'
		'ComboBox1
		'
		Me.ComboBox1.Location = New System.Drawing.Point(8, 8)
		Me.ComboBox1.Name = "ComboBox1"
		Me.ComboBox1.Size = New System.Drawing.Size(352, 21)
		Me.ComboBox1.TabIndex = 2
		Me.ComboBox1.Text = "ComboBox1"
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.Add(Me.freq5)
		Me.GroupBox1.Controls.Add(Me.freq4)
		Me.GroupBox1.Controls.Add(Me.freq3)
		Me.GroupBox1.Controls.Add(Me.freq2)
		Me.GroupBox1.Controls.Add(Me.freq1)
		Me.GroupBox1.Location = New System.Drawing.Point(8, 40)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(160, 176)
		Me.GroupBox1.TabIndex = 3
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Hz"
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.canali2)
		Me.GroupBox2.Controls.Add(Me.canali1)
		Me.GroupBox2.Location = New System.Drawing.Point(192, 40)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(160, 96)
		Me.GroupBox2.TabIndex = 4
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "Channel"
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.bit2)
		Me.GroupBox3.Controls.Add(Me.bit1)
		Me.GroupBox3.Location = New System.Drawing.Point(192, 136)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(160, 80)
		Me.GroupBox3.TabIndex = 5
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "bits"
		'
		'freq1
		'
		Me.freq1.Location = New System.Drawing.Point(8, 32)
		Me.freq1.Name = "freq1"
		Me.freq1.Size = New System.Drawing.Size(128, 16)
		Me.freq1.TabIndex = 0
		Me.freq1.Text = "48000"
		'
		'freq2
		'
		Me.freq2.Checked = True
		Me.freq2.Location = New System.Drawing.Point(8, 56)
		Me.freq2.Name = "freq2"
		Me.freq2.Size = New System.Drawing.Size(128, 16)
		Me.freq2.TabIndex = 1
		Me.freq2.TabStop = True
		Me.freq2.Text = "44100"
		'
		'freq3
		'
		Me.freq3.Location = New System.Drawing.Point(8, 80)
		Me.freq3.Name = "freq3"
		Me.freq3.Size = New System.Drawing.Size(128, 16)
		Me.freq3.TabIndex = 2
		Me.freq3.Text = "22050"
		'
		'freq4
		'
		Me.freq4.Location = New System.Drawing.Point(8, 104)
		Me.freq4.Name = "freq4"
		Me.freq4.Size = New System.Drawing.Size(128, 16)
		Me.freq4.TabIndex = 3
		Me.freq4.Text = "11025"
		'
		'freq5
		'
		Me.freq5.Location = New System.Drawing.Point(8, 128)
		Me.freq5.Name = "freq5"
		Me.freq5.Size = New System.Drawing.Size(128, 16)
		Me.freq5.TabIndex = 4
		Me.freq5.Text = "8000"
		'
		'canali1
		'
		Me.canali1.Location = New System.Drawing.Point(8, 32)
		Me.canali1.Name = "canali1"
		Me.canali1.Size = New System.Drawing.Size(128, 16)
		Me.canali1.TabIndex = 1
		Me.canali1.Text = "Mono"
		'
		'canali2
		'
		Me.canali2.Checked = True
		Me.canali2.Location = New System.Drawing.Point(8, 64)
		Me.canali2.Name = "canali2"
		Me.canali2.Size = New System.Drawing.Size(128, 16)
		Me.canali2.TabIndex = 2
		Me.canali2.TabStop = True
		Me.canali2.Text = "Stereo"
		'
		'bit1
		'
		Me.bit1.Location = New System.Drawing.Point(16, 32)
		Me.bit1.Name = "bit1"
		Me.bit1.Size = New System.Drawing.Size(128, 16)
		Me.bit1.TabIndex = 1
		Me.bit1.Text = "8"
		'
		'bit2
		'
		Me.bit2.Checked = True
		Me.bit2.Location = New System.Drawing.Point(16, 56)
		Me.bit2.Name = "bit2"
		Me.bit2.Size = New System.Drawing.Size(128, 16)
		Me.bit2.TabIndex = 2
		Me.bit2.TabStop = True
		Me.bit2.Text = "16"
		'
		'SaveD
		'
		Me.SaveD.DefaultExt = "*.wav"
		Me.SaveD.Filter = "file wave|*.wav"
		Me.SaveD.Title = "salva il file wave"
		'
		'Form1
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(536, 240)
		Me.Controls.Add(Me.GroupBox3)
		Me.Controls.Add(Me.GroupBox2)
		Me.Controls.Add(Me.GroupBox1)
		Me.Controls.Add(Me.ComboBox1)
		Me.Controls.Add(Me.stopRec)
		Me.Controls.Add(Me.Rec)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.Name = "Form1"
		Me.Text = "Record Form"
		Me.GroupBox1.ResumeLayout(False)
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox3.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class
