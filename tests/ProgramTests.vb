''' <summary>
''' The main window as a user drives it: its start, menus, keys and dialogs. Each test runs in a
''' directory of its own, where the window keeps Tetris.NET.dat.
''' </summary>
Public Class ProgramTests

    ''' <summary>
    ''' Tetris reads Tetris.NET.dat from the current directory when it is built, so a fresh
    ''' directory starts every window with no saved scores.
    ''' </summary>
    Public Sub New()
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())
        IO.Directory.CreateDirectory(folder)
        IO.Directory.SetCurrentDirectory(folder)
    End Sub

    ''' <summary>
    ''' Starts a game with the Game menu's first item and stops its fall timer, so only key presses
    ''' move the shape.
    ''' </summary>
    Private Function NewGame() As TestTetris
        NewGame = New TestTetris()
        NewGame.Show()
        NewGame.Choose(0, 0)
        StopFalling(NewGame.Game)
    End Function

    <Fact> Sub StartOpensTheMainWindowWithItsMenusAndKeys()
        Dim title As String = Nothing, menus As String() = Nothing, keys As String() = Nothing
        ' Registered before the entry point runs, because that call blocks in the window's message
        ' loop until this handler closes the window.
        WhenShown(Of Tetris)(Sub(window)
                                 title = window.Text
                                 menus = window.Menu.MenuItems.Cast(Of MenuItem)().Select(Function(m) m.Text).ToArray()
                                 keys = CType(window.Controls("ListBoxKeys"), ListBox).Items.Cast(Of String)().ToArray()
                                 window.Close()
                             End Sub)
        GetType(Tetris).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        Assert.Equal("Tetris.NET", title)
        Assert.Equal({"Game", "Level", "BlockSize", "FieldSize", "Highscores"}, menus)
        Assert.Contains("Left, Right, Down", keys)
        Assert.Contains("A, S", keys)
    End Sub

    <Fact> Sub NewGameDropsAShapeFromTheTopCentreEachTick()
        Using window As New TestTetris()
            window.Show()
            window.Choose(0, 0)
            Dim shape As Shape = window.Falling
            Dim startY As Integer = shape.Y
            Dim tickThread As Integer
            ' Records which thread raises Redraw when the timer moves the shape.
            AddHandler window.Game.Redraw, Sub(region) tickThread = Threading.Thread.CurrentThread.ManagedThreadId
            Dim watch As Stopwatch = Stopwatch.StartNew()
            Do While shape.Y = startY AndAlso watch.ElapsedMilliseconds < 3000
                Pump(10)
            Loop
            StopFalling(window.Game)
            ' At level 1 the fall interval is 1050 - 100 = 950 milliseconds, so the first drop is
            ' awaited with slack on both sides.
            Assert.InRange(watch.ElapsedMilliseconds, 900, 2500)
            ' The tick moves the shape on the window's own thread, never beside its keys.
            Assert.Equal(Threading.Thread.CurrentThread.ManagedThreadId, tickThread)
            ' The shape starts at OffsetY in the middle columns; a shape two cells wide starts at
            ' column 4, x = 120 + 4 * 15 = 180.
            Assert.Equal(New Point(120 + ((10 - shape.Width) \ 2) * 15, 16), New Point(shape.X, startY))
            Assert.Equal(startY + 15, shape.Y)
            ' The spare shapes sit right of the 10 columns at x = 120 + 12 * 15 = 300, the second
            ' 5 blocks below the first, 16 + 75 = 91.
            Assert.Equal(New Point(300, 16), New Point(CType(Inside(window.Game, "SpareShape1"), Shape).X, CType(Inside(window.Game, "SpareShape1"), Shape).Y))
            Assert.Equal(New Point(300, 91), New Point(CType(Inside(window.Game, "SpareShape2"), Shape).X, CType(Inside(window.Game, "SpareShape2"), Shape).Y))
            Assert.Equal(New Size(375, 331), window.ClientSize)
            Assert.All(window.Menu.MenuItems.Cast(Of MenuItem)(), Sub(m) Assert.False(m.Enabled))
            ' Refresh paints at once, and OnPaint writes the score label.
            window.Refresh()
            Assert.Equal("Level: 1 - Lines: 0 - Score: 0", window.Controls("LabelScore").Text)
        End Using
    End Sub

    <Fact> Sub ArrowKeysMoveTheShapeUpToAWallAndDownLandsIt()
        Using window As TestTetris = NewGame()
            Dim shape As Shape = window.Falling
            Dim x As Integer = shape.X
            window.Press(Keys.NumPad4)
            Assert.Equal(x - 15, shape.X)
            ' The first step right undoes the NumPad4 step; the second goes one beyond the start.
            window.Press(Keys.NumPad6, Keys.Right)
            Assert.Equal(x + 15, shape.X)
            window.Press(Keys.NumPad2)
            Assert.Equal(31, shape.Y)
            ' More steps than the shape can take, so it stops against the left wall at x = 120.
            window.Press(Keys.Left, Keys.Left, Keys.Left, Keys.Left, Keys.Left, Keys.Left, Keys.Left)
            Assert.Equal(120, shape.X)
            window.Press(Keys.Right, Keys.Right, Keys.Right, Keys.Right, Keys.Right, Keys.Right, Keys.Right, Keys.Right, Keys.Right)
            Assert.Equal(120 + (10 - shape.Width) * 15, shape.X)
            ' Down is pressed until a new shape replaces this one; the 400 bound ends the loop if
            ' none comes.
            Do While window.Falling Is shape AndAlso shape.Y < 400
                window.Press(Keys.Down)
            Loop
            ' Landing by Down presses gave 4 points here, and the next shape starts again at y =
            ' 16.
            Assert.Equal(4, window.Game.Score)
            Assert.Equal(16, window.Falling.Y)
        End Using
    End Sub

    <Fact> Sub ATurnsCounterClockwiseSClockwiseAndAWallRefusesATurn()
        Using window As TestTetris = NewGame()
            ' A Line of 15-pixel blocks replaces the falling shape, at column 3 of the field, (165
            ' - 120) / 15.
            Dim line As New Shape(Shape.ShapeType.Line, 15)
            line.SetPos(165, 16)
            FieldOf(window.Game, "MainShape").SetValue(window.Game, line)
            ' A steps back from the start and wraps round to Step4; two S presses then go forward
            ' to Step2.
            window.Press(Keys.A)
            Assert.Equal(Shape.ShapeRotateStep.Step4, line.RotatingStep)
            window.Press(Keys.S, Keys.S)
            Assert.Equal(Shape.ShapeRotateStep.Step2, line.RotatingStep)
            ' Upright, the line stands in the last column of its box; at the left wall a turn
            ' either way would lay it across the wall.
            window.Press(Keys.Left, Keys.Left, Keys.Left, Keys.Left, Keys.Left, Keys.Left)
            ' Six steps left bring the box to x = 75, three columns left of the field edge at 120.
            Assert.Equal(75, line.X)
            window.Press(Keys.A, Keys.S)
            Assert.Equal(Shape.ShapeRotateStep.Step2, line.RotatingStep)
        End Using
    End Sub

    <Fact> Sub PStopsTheFallAndTheKeysUntilPressedAgain()
        Using window As New TestTetris()
            window.Show()
            ' Level 10 first, so after unpausing the shape falls every 1050 - 1000 = 50
            ' milliseconds and the 200-millisecond wait covers several ticks.
            window.Choose(1, 9)
            window.Choose(0, 0)
            window.Press(Keys.P)
            Dim shape As Shape = window.Falling
            Dim at As New Point(shape.X, shape.Y)
            window.Press(Keys.Left, Keys.S)
            ' Pumping messages lets timer ticks run; none may move the paused shape.
            Pump(300)
            Assert.Equal(at, New Point(shape.X, shape.Y))
            Assert.Equal(Shape.ShapeRotateStep.Step1, shape.RotatingStep)
            window.Press(Keys.P, Keys.Left)
            Pump(200)
            Assert.Equal(at.X - 15, shape.X)
            Assert.True(shape.Y > at.Y)
        End Using
    End Sub

    <Fact> Sub GameOverAsksANameAndSavesTheScore()
        Using window As TestTetris = NewGame()
            Dim named As Boolean
            ' The name dialog is modal, so this handler fills the name and accepts while the key
            ' handler waits in ShowDialog.
            WhenShown(Of InputName)(Sub(dialog)
                                        dialog.Controls.Find("TextBoxName", True)(0).Text = "Ann"
                                        dialog.AcceptButton.PerformClick()
                                        named = True
                                    End Sub)
            For i As Integer = 1 To 1000
                If named Then Exit For
                window.Press(Keys.Down)
            Next
            ' Single fails unless the game over saved exactly one entry.
            Dim best As PelnoVel.HighScore.ScoreItem = New PelnoVel.HighScore("Tetris.NET.dat").Cast(Of PelnoVel.HighScore.ScoreItem)().Single()
            Assert.Equal("Ann", best.Name)
            Assert.Equal(window.Game.Score, best.Score)
            Assert.Equal(window.Game.LinesCleared, best.Lines)
            Assert.Equal(1, best.Level)
            Assert.All(window.Menu.MenuItems.Cast(Of MenuItem)(), Sub(m) Assert.True(m.Enabled))
        End Using
    End Sub

    ''' <summary>
    ''' Each row clicks one menu item, names the item checked before it, and gives the level, block
    ''' size and field size the next game should have; the rows cover the Level, BlockSize and
    ''' FieldSize menus.
    ''' </summary>
    <Theory>
    <InlineData(1, 2, 0, 3, 15, 10, 20)>
    <InlineData(2, 3, 2, 1, 20, 10, 20)>
    <InlineData(3, 3, 1, 1, 15, 5, 10)>
    Sub MenuChoiceMovesTheCheckAndShapesTheNextGame(ByVal menu As Integer, ByVal item As Integer, ByVal checkedBefore As Integer, ByVal level As Integer, ByVal blockSize As Integer, ByVal width As Integer, ByVal height As Integer)
        Using window As New TestTetris()
            window.Show()
            window.Choose(menu, item)
            Dim items As Menu.MenuItemCollection = window.Menu.MenuItems(menu).MenuItems
            Assert.True(items(item).Checked)
            Assert.False(items(checkedBefore).Checked)
            window.Choose(0, 0)
            Assert.Equal(level, window.Game.Level)
            ' The fall interval shrinks by 100 milliseconds a level: 950 at level 1, 750 at level
            ' 3.
            Assert.Equal(1050 - level * 100, CType(Inside(window.Game, "FallTimer"), Timers.Timer).Interval)
            Assert.Equal(blockSize, window.Falling.BlockSize)
            ' The game area is five columns wider than the field, room for the spare shapes: (10 +
            ' 5) * 20 = 300 for the second row.
            Assert.Equal((width + 5) * blockSize, window.Game.Width)
            Assert.Equal(height * blockSize, window.Game.Height)
        End Using
    End Sub

    <Fact> Sub HighscoresShowsTheSavedBestInBoldAboveTheRest()
        ' Saved before the window is built, since the window reads the file when it is created.
        Dim saved As New PelnoVel.HighScore("Tetris.NET.dat")
        saved.Add("Bo", 40, 2, 1)
        saved.Add("Al", 80, 4, 1)
        saved.Add("Cy", 40, 2, 2)
        saved.Save()
        Dim best As String = Nothing, bold As Boolean, rest As String() = Nothing
        WhenShown(Of HighScore)(Sub(dialog)
                                    best = dialog.Controls("LabelTheBest").Text
                                    bold = dialog.Controls("LabelTheBest").Font.Bold
                                    rest = CType(dialog.Controls("ListBoxScores"), ListBox).Items.Cast(Of String)().ToArray()
                                    dialog.Close()
                                End Sub)
        Using window As New TestTetris()
            window.Show()
            ' The fifth top menu opens the high score dialog modally; the WhenShown handler reads
            ' it and closes it.
            window.Menu.MenuItems(4).PerformClick()
        End Using
        ' The best entry is shown apart, and ties on score and lines rank by level, so Cy comes
        ' before Bo.
        Assert.Equal("Al - Score: 80 - Lines: 4 - Level: 1", best)
        Assert.True(bold)
        Assert.Equal({"Cy - Score: 40 - Lines: 2 - Level: 2", "Bo - Score: 40 - Lines: 2 - Level: 1"}, rest)
    End Sub

End Class
