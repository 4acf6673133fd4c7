''' <summary>
''' Exercises the engine without a window, on a 10 by 20 field of 10-pixel blocks filled with Blok
''' shapes, reading private state through the reflection helpers in Reach. As the clears and
''' Validate checks show, each Blok covers two by two cells, so five side by side fill the two
''' bottom rows.
''' </summary>
Public Class EngineTests

    <Fact> Sub ClearingRowsDropsTheRowsAboveScoresAndRaisesTheLevel()
        Dim area As New TetrisGameArea(0, 0, 10, 10, 20)
        Dim field As PlayField = Inside(area, "Field")
        field.AddShape(Blok(0, 180))
        For clear As Integer = 1 To 8
            ' Stacked on the left Blok, this one falls into the bottom rows after the clear, ready
            ' for the next round.
            field.AddShape(Blok(0, 160))
            For x As Integer = 20 To 80 Step 20
                field.AddShape(Blok(x, 180))
            Next
            ' Each clear takes the two bottom rows, and the Blok above falls into them.
            Assert.False(field.Validate(Blok(0, 180)))
            Assert.True(field.Validate(Blok(20, 180)))
            ' Each double clear adds 40 at every level reached here; round 5 gives 10 lines, the
            ' first count to show level 2.
            Assert.Equal(2 * clear, area.LinesCleared)
            Assert.Equal(40 * clear, area.Score)
            ' The eighth clear passes 15 lines (14 to 16) and still raises the level.
            Assert.Equal(If(clear < 5, 1, If(clear < 8, 2, 3)), area.Level)
        Next

        ' The clear that finishes level 10 ends the game and starts no next shape.
        Dim overs As Integer
        AddHandler area.GameOver, Sub() overs += 1
        area.Level = 10
        ' With 54 lines set through the private field, the next double clear brings 56, and the
        ' shape placed in the last gap at the floor cannot go down, so Down lands it.
        FieldOf(area, "mLinesCleared").SetValue(area, 54)
        For x As Integer = 20 To 60 Step 20
            field.AddShape(Blok(x, 180))
        Next
        FieldOf(area, "MainShape").SetValue(area, Blok(80, 180))
        area.Move(Shape.ShapeMove.Down)
        Assert.Equal(1, overs)
        ' The level counts past 10 here although the Level setter refuses 11.
        Assert.Equal(11, area.Level)
    End Sub

    <Fact> Sub ClearingEveryRowLeavesAnEmptyFieldToPlayOn()
        Dim field As New PlayField(0, 0, 10, 10, 20)
        Dim cleared As Integer
        AddHandler field.LinesCleared, Sub(count) cleared = count
        For x As Integer = 0 To 80 Step 20
            field.AddShape(Blok(x, 180))
        Next
        Assert.Equal(2, cleared)

        Dim shape As Shape = Blok(40, 0)
        Do While field.Validate(shape)
            shape.Move(Shape.ShapeMove.Down)
        Loop
        ' Refused one row below the floor, so it fell through all 20 rows.
        Assert.Equal(190, shape.Y)
    End Sub

    <Fact> Sub ClearGivesAnEmptyFieldAndStartBeginsANewGame()
        Dim area As New TetrisGameArea(0, 0, 10, 10, 20)
        Dim overs As Integer
        AddHandler area.GameOver, Sub() overs += 1
        area.Start()
        ' Down presses, capped at 1000, land shape after shape until GameOver fires.
        For i As Integer = 1 To 1000
            If overs > 0 Then Exit For
            area.Move(Shape.ShapeMove.Down)
        Next
        Assert.True(area.Score > 0)
        area.Pause = True

        area.Clear()
        Assert.Equal(0, area.LinesCleared)
        Assert.Equal(0, area.Score)
        Assert.False(area.Pause)
        area.Start()
        area.Move(Shape.ShapeMove.Down)
        StopFalling(area)
        Assert.Equal(1, overs)
        ' The new shape starts at 0 and one Down moves it one 10-pixel block; overs is still 1, so
        ' Clear and Start raise no second GameOver.
        Assert.Equal(10, CType(Inside(area, "MainShape"), Shape).Y)
    End Sub

    <Fact> Sub LevelBlockSizeAndColumnRefuseValuesOutOfRange()
        Dim area As New TetrisGameArea(0, 0, 10, 10, 20)
        ' Levels outside 1 to 10 and a block size of 4 throw, and a Line of 10 columns takes
        ' indexes 0 to 9 only.
        Assert.Throws(Of Exception)(Sub() area.Level = 0)
        Assert.Throws(Of Exception)(Sub() area.Level = 11)
        Assert.Throws(Of Exception)(Function() New Block(0, 0, 4, Color.Red))
        Dim row As New Line(0, 0, 10, 10)
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() row.Insert(10, New Block(0, 0, 10, Color.Red)))
    End Sub

    <Fact> Sub ValidateRefusesAShapeOutsideTheFieldOrOnALandedBlock()
        Dim field As New PlayField(0, 0, 10, 10, 20)
        field.AddShape(Blok(0, 180))
        Assert.True(field.Validate(Blok(0, 160)))
        Assert.False(field.Validate(Blok(0, 170)))
        ' Each of these crosses one field edge by a single block: left, right at 90 to 110, top,
        ' and floor.
        Assert.False(field.Validate(Blok(-10, 0)))
        Assert.False(field.Validate(Blok(90, 0)))
        Assert.False(field.Validate(Blok(0, -10)))
        Assert.False(field.Validate(Blok(0, 190)))
    End Sub

    <Fact> Sub HighScoresRankByScoreThenLinesThenLevel()
        Dim file As String = IO.Path.GetTempFileName()
        Dim scores As New PelnoVel.HighScore(file & ".dat")
        ' Add returns the new entry's rank: B beats A on score, C ties A on score but wins on
        ' lines, D ties on both and wins on level.
        Assert.Equal(0, scores.Add("A", 40, 2, 1))
        Assert.Equal(0, scores.Add("B", 80, 0, 1))
        Assert.Equal(1, scores.Add("C", 40, 4, 1))
        Assert.Equal(2, scores.Add("D", 40, 2, 3))
        scores.Save()
        Dim names = New PelnoVel.HighScore(file & ".dat").Cast(Of PelnoVel.HighScore.ScoreItem)().Select(Function(item) item.Name)
        Assert.Equal({"B", "C", "D", "A"}, names)
    End Sub

    <Fact> Sub HighScoreFileMissingIsEmptyAndOfAnotherTypeIsRefused()
        Dim file As String = IO.Path.GetTempFileName()
        Assert.Empty(New PelnoVel.HighScore(file & ".none"))
        Using stream As IO.FileStream = IO.File.Create(file)
            ' The temp file is overwritten with a serialized Hashtable, the wrong type for a high
            ' score list.
            Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(stream, New Hashtable())
        End Using
        Assert.Throws(Of Runtime.Serialization.SerializationException)(Function() New PelnoVel.HighScore(file))
    End Sub

End Class
