Partial Class Tetris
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
	Friend WithEvents ListBoxKeys As System.Windows.Forms.ListBox
	Friend WithEvents TetrisMenu As System.Windows.Forms.MainMenu
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
	Friend WithEvents LabelScore As System.Windows.Forms.Label
	Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.ListBoxKeys = New System.Windows.Forms.ListBox
		Me.TetrisMenu = New System.Windows.Forms.MainMenu
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.MenuItem2 = New System.Windows.Forms.MenuItem
		Me.MenuItem3 = New System.Windows.Forms.MenuItem
		Me.MenuItem4 = New System.Windows.Forms.MenuItem
		Me.MenuItem5 = New System.Windows.Forms.MenuItem
		Me.MenuItem6 = New System.Windows.Forms.MenuItem
		Me.MenuItem7 = New System.Windows.Forms.MenuItem
		Me.MenuItem8 = New System.Windows.Forms.MenuItem
		Me.MenuItem9 = New System.Windows.Forms.MenuItem
		Me.MenuItem10 = New System.Windows.Forms.MenuItem
		Me.MenuItem11 = New System.Windows.Forms.MenuItem
		Me.MenuItem12 = New System.Windows.Forms.MenuItem
		Me.MenuItem13 = New System.Windows.Forms.MenuItem
		Me.MenuItem14 = New System.Windows.Forms.MenuItem
		Me.MenuItem15 = New System.Windows.Forms.MenuItem
		Me.MenuItem16 = New System.Windows.Forms.MenuItem
		Me.MenuItem17 = New System.Windows.Forms.MenuItem
		Me.MenuItem18 = New System.Windows.Forms.MenuItem
		Me.MenuItem19 = New System.Windows.Forms.MenuItem
		Me.MenuItem20 = New System.Windows.Forms.MenuItem
		Me.MenuItem21 = New System.Windows.Forms.MenuItem
		Me.MenuItem22 = New System.Windows.Forms.MenuItem
		Me.MenuItem23 = New System.Windows.Forms.MenuItem
		Me.MenuItem24 = New System.Windows.Forms.MenuItem
		Me.MenuItem25 = New System.Windows.Forms.MenuItem
		Me.MenuItem26 = New System.Windows.Forms.MenuItem
		Me.LabelScore = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'ListBoxKeys
		'
		Me.ListBoxKeys.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.ListBoxKeys.Enabled = False
		Me.ListBoxKeys.Items.AddRange(New Object() {"Moving, use keys:", "Left, Right, Down", "", "Rotating, use keys:", "A, S", "", "Pauze: P"})
		Me.ListBoxKeys.Location = New System.Drawing.Point(8, 16)
		Me.ListBoxKeys.Name = "ListBoxKeys"
		Me.ListBoxKeys.Size = New System.Drawing.Size(96, 93)
		Me.ListBoxKeys.TabIndex = 1
		'
		'TetrisMenu
		'
		Me.TetrisMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem3, Me.MenuItem14, Me.MenuItem21, Me.MenuItem26})
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 0
		Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2})
		Me.MenuItem1.Text = "Game"
		'
		'MenuItem2
		'
		Me.MenuItem2.Index = 0
		Me.MenuItem2.Text = "New"
		'
		'MenuItem3
		'
		Me.MenuItem3.Index = 1
		Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4, Me.MenuItem5, Me.MenuItem6, Me.MenuItem7, Me.MenuItem8, Me.MenuItem9, Me.MenuItem10, Me.MenuItem11, Me.MenuItem12, Me.MenuItem13})
		Me.MenuItem3.Text = "Level"
		'
		'MenuItem4
		'
		Me.MenuItem4.Checked = True
		Me.MenuItem4.Index = 0
		Me.MenuItem4.Text = "1"
		'
		'MenuItem5
		'
		Me.MenuItem5.Index = 1
		Me.MenuItem5.Text = "2"
		'
		'MenuItem6
		'
		Me.MenuItem6.Index = 2
		Me.MenuItem6.Text = "3"
		'
		'MenuItem7
		'
		Me.MenuItem7.Index = 3
		Me.MenuItem7.Text = "4"
		'
		'MenuItem8
		'
		Me.MenuItem8.Index = 4
		Me.MenuItem8.Text = "5"
		'
		'MenuItem9
		'
		Me.MenuItem9.Index = 5
		Me.MenuItem9.Text = "6"
		'
		'MenuItem10
		'
		Me.MenuItem10.Index = 6
		Me.MenuItem10.Text = "7"
		'
		'MenuItem11
		'
		Me.MenuItem11.Index = 7
		Me.MenuItem11.Text = "8"
		'
		'MenuItem12
		'
		Me.MenuItem12.Index = 8
		Me.MenuItem12.Text = "9"
		'
		'MenuItem13
		'
		Me.MenuItem13.Index = 9
		Me.MenuItem13.Text = "10"
		'
		'MenuItem14
		'
		Me.MenuItem14.Index = 2
		Me.MenuItem14.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem15, Me.MenuItem16, Me.MenuItem17, Me.MenuItem18, Me.MenuItem19, Me.MenuItem20})
		Me.MenuItem14.Text = "BlockSize"
		'
		'MenuItem15
		'
		Me.MenuItem15.Index = 0
		Me.MenuItem15.Text = "5"
		'
		'MenuItem16
		'
		Me.MenuItem16.Index = 1
		Me.MenuItem16.Text = "10"
		'
		'MenuItem17
		'
		Me.MenuItem17.Checked = True
		Me.MenuItem17.Index = 2
		Me.MenuItem17.Text = "15"
		'
		'MenuItem18
		'
		Me.MenuItem18.Index = 3
		Me.MenuItem18.Text = "20"
		'
		'MenuItem19
		'
		Me.MenuItem19.Index = 4
		Me.MenuItem19.Text = "25"
		'
		'MenuItem20
		'
		Me.MenuItem20.Index = 5
		Me.MenuItem20.Text = "30"
		'
		'MenuItem21
		'
		Me.MenuItem21.Index = 3
		Me.MenuItem21.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem22, Me.MenuItem23, Me.MenuItem24, Me.MenuItem25})
		Me.MenuItem21.Text = "FieldSize"
		'
		'MenuItem22
		'
		Me.MenuItem22.Index = 0
		Me.MenuItem22.Text = "20 * 20"
		'
		'MenuItem23
		'
		Me.MenuItem23.Checked = True
		Me.MenuItem23.Index = 1
		Me.MenuItem23.Text = "10 * 20"
		'
		'MenuItem24
		'
		Me.MenuItem24.Index = 2
		Me.MenuItem24.Text = "10 * 10"
		'
		'MenuItem25
		'
		Me.MenuItem25.Index = 3
		Me.MenuItem25.Text = "5 * 10"
		'
		'MenuItem26
		'
		Me.MenuItem26.Index = 4
		Me.MenuItem26.Text = "Highscores"
		'
		'LabelScore
		'
		Me.LabelScore.AutoSize = True
		Me.LabelScore.Location = New System.Drawing.Point(8, 0)
		Me.LabelScore.Name = "LabelScore"
		Me.LabelScore.Size = New System.Drawing.Size(0, 13)
		Me.LabelScore.TabIndex = 2
		'
		'Tetris
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(266, 117)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LabelScore, Me.ListBoxKeys})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.Menu = Me.TetrisMenu
		Me.MinimizeBox = False
		Me.Name = "Tetris"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Tetris.NET"
		Me.ResumeLayout(False)

	End Sub

End Class
