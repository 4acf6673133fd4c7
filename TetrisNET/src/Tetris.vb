' Runs one Tetris game at a time inside the form. Starting a game reads the size, block-size and
' level menu choices, resizes and centres the window, builds a new game area and subscribes to its
' Redraw and GameOver events. Key presses become moves, rotations or a pause toggle, and painting
' hands drawing to the game area and refreshes the score label. On game over a player name is
' asked for, and the result is added to the high-score table and saved. The settings menus are
' disabled while a game runs and enabled again only on game over.
Imports PelnoVel
Imports PelnoVel.Graphics

Public Class Tetris

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		' set key preview
		KeyPreview = True

		' set style to double buffering
		SetStyle(ControlStyles.DoubleBuffer, True)
		SetStyle(ControlStyles.UserPaint, True)
		SetStyle(ControlStyles.AllPaintingInWmPaint, True)
	End Sub

#Region "variables"

	Dim TetrisGame As PelnoVel.TetrisGameArea
	''' <summary>
	''' The data file path comes from the current working directory, so it depends on where the
	''' program was launched from.
	''' </summary>
	Dim hs As PelnoVel.HighScore = New PelnoVel.HighScore(System.IO.Directory.GetCurrentDirectory() & "\Tetris.NET.dat")
	Dim GameWidth As Integer
	Dim GameHeight As Integer
	''' <summary>
	''' Index into the size submenu; 1 selects a 10 by 20 board.
	''' </summary>
	Dim GameSize As Integer = 1
	''' <summary>
	''' Pixel size of one block; always a multiple of 5 that matches a block-size submenu index.
	''' </summary>
	Dim GameBlockSize As Integer = 15
	Dim GameLevel As Integer = 1

#End Region

#Region "paint"

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		e.Graphics.Flush()

		' There is no game area until the first game starts, so early paints draw nothing.
		If Not TetrisGame Is Nothing Then
			TetrisGame.Draw(e.Graphics)

			Me.LabelScore.Text = "Level: " & TetrisGame.Level.ToString() & " - Lines: " & TetrisGame.LinesCleared.ToString() & " - Score: " & TetrisGame.Score.ToString()
		End If
	End Sub

	''' <summary>
	''' Only the region the game reports is repainted, through OnPaint.
	''' </summary>
	Private Sub TetrisGame_Redraw(ByVal region As Region)
		Invalidate(region)
	End Sub

#End Region

#Region "Events"

	Private Sub TetrisGame_GameOver()
		' show dialog
		Dim n As New InputName()
		' The dialog is modal, so the score is recorded only after a name has been entered.
		n.ShowDialog()

		hs.Add(n.PlayerName, TetrisGame.Score, TetrisGame.LinesCleared, TetrisGame.Level)
		hs.Save()
		n.Dispose()

		MenuItem1.Enabled = True
		MenuItem3.Enabled = True
		MenuItem14.Enabled = True
		MenuItem21.Enabled = True
		MenuItem26.Enabled = True
	End Sub

	''' <summary>
	''' Keys reach this handler even when a child control has focus, because KeyPreview is set in
	''' the constructor.
	''' </summary>
	Private Sub Tetris_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		If Not TetrisGame Is Nothing Then

			With e
				Select Case .KeyCode
					Case Keys.Left, Keys.NumPad4
						TetrisGame.Move(Graphics.Shape.ShapeMove.Left)
					Case Keys.Right, Keys.NumPad6
						TetrisGame.Move(Graphics.Shape.ShapeMove.Right)
					Case Keys.Down, Keys.NumPad2
						TetrisGame.Move(Graphics.Shape.ShapeMove.Down)
					Case Keys.A
						TetrisGame.Rotate(Graphics.Shape.ShapeRotate.CounterClockWise)
					Case Keys.S
						TetrisGame.Rotate(Graphics.Shape.ShapeRotate.ClockWise)
					Case Keys.P
						TetrisGame.Pause = Not TetrisGame.Pause
				End Select
			End With
		End If
	End Sub

	Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
		MenuItem1.Enabled = False
		MenuItem3.Enabled = False
		MenuItem14.Enabled = False
		MenuItem21.Enabled = False
		MenuItem26.Enabled = False

		Const OffsetX As Integer = 120
		Const OffsetY As Integer = 16

		Select Case GameSize
			Case 0
				GameWidth = 20
				GameHeight = 20
			Case 1
				GameWidth = 10
				GameHeight = 20
			Case 2
				GameWidth = 10
				GameHeight = 10
			Case 3
				GameWidth = 5
				GameHeight = 10
		End Select

		' With size 1 and block 15, the width is 120 + 17 * 15 = 375 and the height is 16 + 21 *
		' 15 = 331.
		Dim NewWidth As Integer = OffsetX + (GameWidth + 7) * GameBlockSize
		Dim NewHeight As Integer = OffsetY + (GameHeight + 1) * GameBlockSize

		' make sure width and height fill can fit 5 * 10, and score area
		If NewWidth < 10 * 26 Then NewWidth = 10 * 26
		If NewHeight < 11 * 10 + 5 Then NewHeight = 11 * 10 + 5

		ClientSize = New Size(NewWidth, NewHeight)

		' make sure window is on the center of the screen
		Me.Left = (Screen.PrimaryScreen.WorkingArea.Width - Me.Width) \ 2
		Me.Top = (Screen.PrimaryScreen.WorkingArea.Height - Me.Height) \ 2

		TetrisGame = New TetrisGameArea(OffsetX, OffsetY, GameBlockSize, GameWidth, GameHeight)
		AddHandler TetrisGame.Redraw, AddressOf Me.TetrisGame_Redraw
		AddHandler TetrisGame.GameOver, AddressOf Me.TetrisGame_GameOver

		TetrisGame.Level = GameLevel
		TetrisGame.Start()
		Invalidate()
	End Sub

	Private Sub Menu3Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem4.Click, MenuItem5.Click, MenuItem6.Click, MenuItem7.Click, MenuItem8.Click, MenuItem9.Click, MenuItem10.Click, MenuItem11.Click, MenuItem12.Click, MenuItem13.Click
		' The previous check mark is found by position, which assumes item N - 1 shows level N.
		MenuItem3.MenuItems(GameLevel - 1).Checked = False

		' The level is parsed from the item's caption text.
		GameLevel = CInt(CType(sender, MenuItem).Text)
		CType(sender, MenuItem).Checked = True
	End Sub

	Private Sub Menu14Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem15.Click, MenuItem16.Click, MenuItem17.Click, MenuItem18.Click, MenuItem19.Click, MenuItem20.Click
		' Block size 5 * (index + 1) is turned back into an index; for example, 15 \ 5 - 1 = 2.
		MenuItem14.MenuItems(GameBlockSize \ 5 - 1).Checked = False

		GameBlockSize = (CType(sender, MenuItem).Index + 1) * 5
		CType(sender, MenuItem).Checked = True
	End Sub

	Private Sub Menu21Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem23.Click, MenuItem22.Click, MenuItem25.Click, MenuItem24.Click
		MenuItem21.MenuItems(GameSize).Checked = False

		' The item index is used directly as GameSize, and it feeds the Select Case when the next
		' game starts.
		GameSize = CType(sender, MenuItem).Index
		CType(sender, MenuItem).Checked = True
	End Sub

	Private Sub MenuItem26_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem26.Click
		Dim h As New HighScore()
		' The dialog gets the same high-score table that game over writes to.
		h.Score = hs

		h.ShowDialog()
		h.Dispose()
	End Sub

#End Region

End Class
