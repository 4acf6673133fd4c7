Imports System
Imports System.Drawing
Imports PelnoVel.Graphics
Imports Microsoft.VisualBasic

Public Class TetrisGameArea

#Region "Class internals"

#Region "Variables"

    Public Event GameOver() 'Event for restart or quit game
    Public Event Redraw(ByVal region As Region) 'Redraw event for areas
    Private mX As Integer 'X position of the game area in pixels
    Private mY As Integer 'Y position of the game area in pixels
    Private mWidth As Integer 'Width of game area in blocks
    Private mHeight As Integer 'Height of game area in blocks
    Private mBlockSize As Integer 'Block square size in pixels
    Private mLinesCleared As Integer 'Nr of lines that were cleared
    Private mScore As Integer 'Score of the game
    Private mLevel As Integer = 1 'Level of the game (10 levels max)
    Private mPause As Boolean 'Pause game

    Private Field As PlayField 'PlayField object
    Private MainShape As Shape 'Main shape in play object
    Private SpareShape1 As Shape 'Spare shape object to see what comes next
    Private SpareShape2 As Shape 'Spare shape object to see what comes after next
    Private FallTimer As New Timers.Timer 'Timer to make things fall...
    Private IsGameOver As Boolean 'Indicates if the game is finished
    Private UIContext As Threading.SynchronizationContext = Threading.SynchronizationContext.Current 'Thread that made the area

#End Region

#Region "Sub New"

    Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal blockSize As Integer, ByVal widthBlocks As Integer, ByVal heightBlocks As Integer)
        mX = x          'Get x position
        mY = y          'Get y position
        mBlockSize = blockSize   'Get size of block
        mWidth = widthBlocks     'Get width of playing field
        mHeight = heightBlocks   'Get height of playing field

        ' Elapsed fires on a thread-pool thread; Timer_Tick hands the move to the thread that made
        ' the area, so the fall never runs beside the host's keys and painting.
        AddHandler FallTimer.Elapsed, AddressOf Timer_Tick 'Init timer for moving bricks down.
        ' Enabled followed by Stop leaves the timer stopped until Start is called.
        FallTimer.Enabled = True
        FallTimer.Stop()

        ' Clear fills SpareShape1, which Start clones.
        Clear() 'Clear the game area

    End Sub

#End Region

#Region "Timer_Tick"

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' The timer keeps running while paused, and each tick just returns.
        If mPause Then Exit Sub 'Dont fall if paused..
        If UIContext Is Nothing Then Move(Shape.ShapeMove.Down) Else UIContext.Post(Sub(state) Move(Shape.ShapeMove.Down), Nothing) 'Make shape go down...

    End Sub

#End Region

#Region "PlayField event UpdateLinesCleared"

    Private Sub Field_UpdateLinesCleared(ByVal count As System.Int32)
        mLinesCleared += count                      'Add lines to remove to the total
        Dim intNextLevel As Integer = 5 + mLevel * 5 'The next level if reached when this number of lines minus 1 is removed...
        ' Level rises when the clear reaches or passes a multiple of 5 + 5 * level. At level 1
        ' that is 10 lines, also when a clear jumps from 9 to 11.
        Dim intLineCount As Integer = (mLinesCleared - ((mLinesCleared \ intNextLevel) * intNextLevel))
        If intLineCount < count Then
            mLevel += 1 'Increase level...
        End If

        If mLevel > 10 Then 'When finishing the 10th level...
            IsGameOver = True 'Game ended... winner (and gets a free cookie!)
            RaiseEvent GameOver()
        Else
            ' Score is the width times the rows squared, so four rows on a field 10 wide pays 160.
            ' A clear that ends the game scores nothing.
            mScore += (mWidth * count * count) 'Calculate score....
        End If

    End Sub

#End Region

#Region "ValidateMove"

    Private Function ValidateMove(ByRef shape As Shape, ByVal direction As Shape.ShapeMove) As Boolean
        Dim validateShape As Shape = shape.Clone()
        validateShape.Move(direction)

        Return Field.Validate(validateShape)

    End Function

#End Region

#Region "ValidateRotate"

    Private Function ValidateRotate(ByRef shape As Shape, ByVal direction As Shape.ShapeRotate) As Boolean
        Dim validateShape As Shape = shape.Clone()
        validateShape.Rotate(direction)

        Return Field.Validate(validateShape)

    End Function

#End Region

#Region "GetNewShape"

    Private Sub GetNewShape()
        Dim intRandom As Integer
        Dim enumType As Shape.ShapeType

        Static rndGenerator As New Random(DateTime.Now.Millisecond)

        'Create a spare shape if this is empty (first time)
        If SpareShape2 Is Nothing Then
            ' Next(1, 8) returns 1 to 7, one value per case, so enumType is always set.
            intRandom = rndGenerator.Next(1, 8)

            Select Case intRandom
                Case 1 : enumType = Shape.ShapeType.Blok
                Case 2 : enumType = Shape.ShapeType.LeftL
                Case 3 : enumType = Shape.ShapeType.LeftS
                Case 4 : enumType = Shape.ShapeType.Line
                Case 5 : enumType = Shape.ShapeType.RightL
                Case 6 : enumType = Shape.ShapeType.RightS
                Case 7 : enumType = Shape.ShapeType.T
            End Select

            'Get new shape
            SpareShape1 = New Shape(enumType, mBlockSize)
        Else
            ' Clear keeps SpareShape2, so after Clear the queue moves on instead of restarting.
            SpareShape1 = SpareShape2.Clone()
        End If
        ' Previews sit two blocks right of the field, so mX 0, width 10 and 20 pixel blocks give x
        ' 240.
        SpareShape1.SetPos(mX + ((mWidth + 2) * mBlockSize), mY)

        intRandom = rndGenerator.Next(1, 8)
        Select Case intRandom
            Case 1 : enumType = Shape.ShapeType.Blok
            Case 2 : enumType = Shape.ShapeType.LeftL
            Case 3 : enumType = Shape.ShapeType.LeftS
            Case 4 : enumType = Shape.ShapeType.Line
            Case 5 : enumType = Shape.ShapeType.RightL
            Case 6 : enumType = Shape.ShapeType.RightS
            Case 7 : enumType = Shape.ShapeType.T
        End Select

        'Get new shape
        SpareShape2 = New Shape(enumType, mBlockSize)
        SpareShape2.SetPos(mX + ((mWidth + 2) * mBlockSize), (mY + (5 * mBlockSize)))


    End Sub

#End Region

#End Region

#Region "Interface implementation"

#Region "Start"

    Public Sub Start()
        MainShape = SpareShape1.Clone 'Set main shape

        'Calculate startpoint for shape
        Dim startX As Integer = (mWidth - MainShape.Width) \ 2
        If (startX + MainShape.Width) > mWidth Then startX -= startX + MainShape.Width - mWidth

        MainShape.SetPos(mX + (startX * mBlockSize), mY)

        'Test if it has collided on first try.
        If Not Field.Validate(MainShape) Then
            IsGameOver = True
            RaiseEvent GameOver()
            Exit Sub
        End If


        GetNewShape() 'Get new shape
        RaiseEvent Redraw(New Region(New Rectangle(mX, mY, mWidth * mBlockSize, mHeight * mBlockSize)))
        RaiseEvent Redraw(New Region(New Rectangle(mX + mWidth * mBlockSize, mY, (mWidth + 5) * mBlockSize, 10 * mBlockSize)))

        'Start timer.
        FallTimer.Interval = 1050 - (mLevel * 100)
        FallTimer.Start()

    End Sub

#End Region

#Region "Clear"

    Public Sub Clear()
        Field = New PlayField(mX, mY, mBlockSize, mWidth, mHeight) 'Get empty playing field
        AddHandler Field.LinesCleared, AddressOf Field_UpdateLinesCleared 'Set event handler

        ' mLevel is not reset, so the level carries into the next game.
        IsGameOver = False 'Reset vars
        mLinesCleared = 0
        mScore = 0
        mPause = False

        GetNewShape() 'Get new shape

    End Sub

#End Region

#Region "Draw"

    Public Sub Draw(ByRef graph As Drawing.Graphics)
        If Not Field Is Nothing Then Field.Draw(graph) 'Draw playing field
        If Not MainShape Is Nothing Then MainShape.Draw(graph) 'Draw main shape
        If Not SpareShape1 Is Nothing Then SpareShape1.Draw(graph) ' Draw next shape
        If Not SpareShape2 Is Nothing Then SpareShape2.Draw(graph) ' Draw after next shape

    End Sub

#End Region

#Region "Move"

    Public Sub Move(ByVal direction As Graphics.Shape.ShapeMove)

        If IsGameOver Then Exit Sub
        If mPause Then Exit Sub

        ' Checked on a clone, so MainShape is untouched when the move is refused.
        If ValidateMove(MainShape, direction) Then
            'ok
            MainShape.Move(direction) 'Move shape
            RaiseEvent Redraw(New Region(New Rectangle(mX, mY, mWidth * mBlockSize, mHeight * mBlockSize)))

        Else
            ' Only a refused Down locks the shape; other refused moves are ignored.
            If (direction = Shape.ShapeMove.Down) Then
                'No new direction is possible add to playfield and start new thing...
                FallTimer.Stop()
                Field.AddShape(MainShape) 'Add shape to playing field
                ' One point per block, which is 4 for every shape defined in Shape.
                mScore += (MainShape.Count) 'Update score
                ' AddShape runs first, so a level reached by this landing sets the interval Start
                ' gives the next shape; a landing that ends the game starts none.
                If Not IsGameOver Then Start()
            End If
        End If

    End Sub

#End Region

#Region "Rotate"

    Public Sub Rotate(ByVal direction As Graphics.Shape.ShapeRotate)

        If IsGameOver Then Exit Sub
        If mPause Then Exit Sub

        If ValidateRotate(MainShape, direction) Then
            MainShape.Rotate(direction) 'Rotate shape
            RaiseEvent Redraw(New Region(New Rectangle(mX, mY, mWidth * mBlockSize, mHeight * mBlockSize)))
        End If

    End Sub

#End Region

    ReadOnly Property Width() As Integer
        Get
            Return (mWidth + 5) * mBlockSize
        End Get
    End Property

    ReadOnly Property Height() As Integer
        Get
            Return mHeight * mBlockSize
        End Get
    End Property

    ReadOnly Property X() As Integer
        Get
            Return mX
        End Get
    End Property

    ReadOnly Property Y() As Integer
        Get
            Return mY
        End Get
    End Property

    Property Level() As Integer
        Get
            Return mLevel
        End Get
        Set(ByVal value As Integer)
            If value < 1 Or value > 10 Then Throw New Exception("Only levels 1 to 10")

            mLevel = value
        End Set
    End Property

    ReadOnly Property LinesCleared() As Integer
        Get
            Return mLinesCleared
        End Get
    End Property
    ReadOnly Property Score() As Integer
        Get
            Return mScore
        End Get
    End Property
    Property Pause() As Boolean
        Get
            Return mPause
        End Get
        Set(ByVal value As Boolean)
            mPause = value
        End Set
    End Property

#End Region

End Class
