Partial Class InputName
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
	Friend WithEvents ButtonOk As System.Windows.Forms.Button
	Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.ButtonOk = New System.Windows.Forms.Button()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.TextBoxName = New System.Windows.Forms.TextBox()
		Me.GroupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'ButtonOk
		'
		Me.ButtonOk.Location = New System.Drawing.Point(109, 80)
		Me.ButtonOk.Name = "ButtonOk"
		Me.ButtonOk.TabIndex = 1
		Me.ButtonOk.Text = "&Ok"
		'
		'GroupBox1
		'
		Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TextBoxName})
		Me.GroupBox1.Location = New System.Drawing.Point(10, 16)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(272, 48)
		Me.GroupBox1.TabIndex = 0
		Me.GroupBox1.TabStop = False
		Me.GroupBox1.Text = "Enter your name"
		'
		'TextBoxName
		'
		Me.TextBoxName.Location = New System.Drawing.Point(16, 18)
		Me.TextBoxName.Name = "TextBoxName"
		Me.TextBoxName.Size = New System.Drawing.Size(240, 20)
		Me.TextBoxName.TabIndex = 0
		Me.TextBoxName.Text = ""
		'
		'InputName
		'
		Me.AcceptButton = Me.ButtonOk
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(292, 112)
		Me.ControlBox = False
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.ButtonOk})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "InputName"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Tetris.NET - GAME OVER!!!"
		Me.GroupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
End Class
