' Builds a falling piece from seven text patterns, each given as four rotations of rows where X
' marks a block. The constructor fills the patterns and color for the chosen type, then
' CreateShape turns every rotation into its own block collection at the shape's origin. SetPos
' shifts all four collections together, so Rotate only has to change the step that Draw, Item and
' Count use to pick a collection. Clone rebuilds a shape from its type and copies position and
' step, which lets callers test a move or turn on the copy before applying it.
Imports System
Imports System.Drawing

Namespace Graphics
Public Class Shape
#Region "Class Internals"

#Region "Variables"
    Private mX As Integer 'X position
    Private mY As Integer 'y position
    Private mWidth As Integer 'Number of blocks horizontally
    Private mHeight As Integer 'Number of blocks vertically
    Private mBlockSize As Integer 'Size of block
    Private mColor As Color 'Color of the block
    Private mShape As ShapeType 'The shape type
    ''' <summary>
    ''' Its enum value, 0 to 3, is used directly as the index into ShapeX and ShapeB.
    ''' </summary>
    Private mRotatingStep As ShapeRotateStep 'First, second, third or fourth rotating step

    ''' <summary>
    ''' Each rotation is a list of rows; an X at column c becomes a block c block sizes right of the
    ''' shape's X.
    ''' </summary>
    Private ShapeX(3) As Collections.Specialized.StringCollection 'Four rotating shapes in a string collection
    ''' <summary>
    ''' Kept in step with mX and mY by SetPos, so all four rotations share one position and turning
    ''' needs no recomputation.
    ''' </summary>
    Private ShapeB(3) As BlockCollection 'A block collection that has the four rotating shapes for drawing

#End Region

#Region "New"

    ''' <summary>
    ''' Blocks are created while mX and mY are still zero, so a new shape sits at the origin until
    ''' SetPos moves it.
    ''' </summary>
    Public Sub New(ByVal shape As ShapeType, ByVal blockSize As Integer)
        mShape = shape              'Get type of shape
        mBlockSize = blockSize      'Get size of block

        ShapeX(0) = New Collections.Specialized.StringCollection
        ShapeX(1) = New Collections.Specialized.StringCollection
        ShapeX(2) = New Collections.Specialized.StringCollection
        ShapeX(3) = New Collections.Specialized.StringCollection

        Select Case mShape

            ' Every rotation must keep the row count and row width of rotation 0, because
            ' CreateShape reads every row up to that width. The patterns share one box, so turning
            ' can move blocks inside it: the horizontal Line fills row 0, the next step column 3.
            Case ShapeType.Line
                mColor = Color.Cyan

                'Stand horizontally
                ShapeX(0).Add("XXXX")
                ShapeX(0).Add("    ")
                ShapeX(0).Add("    ")
                ShapeX(0).Add("    ")

                'Stand vertically
                ShapeX(1).Add("   X")
                ShapeX(1).Add("   X")
                ShapeX(1).Add("   X")
                ShapeX(1).Add("   X")

                'Lie on back
                ShapeX(2).Add("    ")
                ShapeX(2).Add("    ")
                ShapeX(2).Add("    ")
                ShapeX(2).Add("XXXX")

                'Lie on front
                ShapeX(3).Add("X   ")
                ShapeX(3).Add("X   ")
                ShapeX(3).Add("X   ")
                ShapeX(3).Add("X   ")

            ' All four steps match, so rotating a Blok changes only mRotatingStep and never its
            ' cells.
            Case ShapeType.Blok
                mColor = Color.Yellow

                'The four same
                ShapeX(0).Add("XX")
                ShapeX(0).Add("XX")

                ShapeX(1).Add("XX")
                ShapeX(1).Add("XX")

                ShapeX(2).Add("XX")
                ShapeX(2).Add("XX")

                ShapeX(3).Add("XX")
                ShapeX(3).Add("XX")

            Case ShapeType.RightL
                mColor = Color.Orange

                'Main direction
                ShapeX(0).Add("XXX")
                ShapeX(0).Add("  X")
                ShapeX(0).Add("   ")

                'Rotate once
                ShapeX(1).Add("  X")
                ShapeX(1).Add("  X")
                ShapeX(1).Add(" XX")

                'Rotate twice
                ShapeX(2).Add("   ")
                ShapeX(2).Add("X  ")
                ShapeX(2).Add("XXX")

                'Rotate three times
                ShapeX(3).Add("XX ")
                ShapeX(3).Add("X  ")
                ShapeX(3).Add("X  ")

            Case ShapeType.LeftL
                mColor = Color.Blue

                'Main direction
                ShapeX(0).Add("XXX")
                ShapeX(0).Add("X  ")
                ShapeX(0).Add("   ")

                'Rotate once
                ShapeX(1).Add(" XX")
                ShapeX(1).Add("  X")
                ShapeX(1).Add("  X")

                'Rotate twice
                ShapeX(2).Add("   ")
                ShapeX(2).Add("  X")
                ShapeX(2).Add("XXX")

                'Rotate three times
                ShapeX(3).Add("X  ")
                ShapeX(3).Add("X  ")
                ShapeX(3).Add("XX ")

            Case ShapeType.T
                mColor = Color.Purple

                'Main direction
                ShapeX(0).Add("XXX")
                ShapeX(0).Add(" X ")
                ShapeX(0).Add("   ")

                'Rotate once
                ShapeX(1).Add("  X")
                ShapeX(1).Add(" XX")
                ShapeX(1).Add("  X")

                'Rotate twice
                ShapeX(2).Add("   ")
                ShapeX(2).Add(" X ")
                ShapeX(2).Add("XXX")

                'Rotate three times
                ShapeX(3).Add("X  ")
                ShapeX(3).Add("XX ")
                ShapeX(3).Add("X  ")

            Case ShapeType.RightS
                mColor = Color.Red

                'Main direction
                ShapeX(0).Add("XX ")
                ShapeX(0).Add(" XX")
                ShapeX(0).Add("   ")

                'Rotate once
                ShapeX(1).Add("  X")
                ShapeX(1).Add(" XX")
                ShapeX(1).Add(" X ")

                'Rotate twice
                ShapeX(2).Add("   ")
                ShapeX(2).Add("XX ")
                ShapeX(2).Add(" XX")

                'Rotate three times
                ShapeX(3).Add(" X ")
                ShapeX(3).Add("XX ")
                ShapeX(3).Add("X  ")

            Case ShapeType.LeftS
                mColor = Color.Green

                'Main direction
                ShapeX(0).Add(" XX")
                ShapeX(0).Add("XX ")
                ShapeX(0).Add("   ")

                'Rotate once
                ShapeX(1).Add(" X ")
                ShapeX(1).Add(" XX")
                ShapeX(1).Add("  X")

                'Rotate twice
                ShapeX(2).Add("   ")
                ShapeX(2).Add(" XX")
                ShapeX(2).Add("XX ")

                'Rotate three times
                ShapeX(3).Add("X  ")
                ShapeX(3).Add("XX ")
                ShapeX(3).Add(" X ")

        End Select

        CreateShape()   'Create shape

    End Sub

#End Region

#Region "CreateShape"

    ''' <summary>
    ''' Width and height come from rotation 0: the Line gives 4 by 4, the Blok 2 by 2, the rest 3 by
    ''' 3.
    ''' </summary>
    Private Sub CreateShape()
        Dim row, rotation As Integer
        Dim strTemp As String

        mWidth = ShapeX(0)(0).Length
        mHeight = ShapeX(0).Count

        For rotation = 0 To 3 'Do for every move / rotate
            ShapeB(rotation) = New BlockCollection 'Create new blockcollection
            For row = 0 To mHeight - 1 'For every line...
                strTemp = ShapeX(rotation)(row) 'Get line
                ' Rows of only spaces are skipped, but still count toward mHeight and row
                ' positions, so the lying Line at step 3 sits three block sizes below the shape's
                ' Y.
                If strTemp.Trim.Length > 0 Then 'If line is not empty
                    For column As Integer = 0 To mWidth - 1 'For every character..
                        ' ToUpper makes a lower-case x count too.
                        If strTemp.Substring(column, 1).ToUpper = "X" Then 'If char is x
                            ' Example: with block size 20, the T's row 1 " X " gives one block at
                            ' column 1, placed at (mX + 20, mY + 20).
                            ShapeB(rotation).Add(New Block(mX + (column * mBlockSize), mY + (row * mBlockSize), mBlockSize, mColor)) 'Add block
                        End If
                    Next
                End If
            Next
        Next

    End Sub

#End Region

#End Region

#Region "Interface implementation"

#Region "Clone"

    ''' <summary>
    ''' The new shape starts at the origin, so SetPos shifts its blocks by exactly (mX, mY); the
    ''' copy has its own blocks, so moving or turning it leaves this shape untouched.
    ''' </summary>
    Public Function Clone() As Shape
        Clone = New Shape(mShape, mBlockSize)
        Clone.SetPos(mX, mY)
        Clone.RotatingStep = mRotatingStep

    End Function

#End Region

#Region "SetPos"

    ''' <summary>
    ''' Works by offset, not absolute placement: each block of all four rotations moves by the
    ''' change in position. Example: from (40, 0) to (40, 20) every block, drawn or not, gains 20 on
    ''' Y.
    ''' </summary>
    Public Sub SetPos(ByVal x As Integer, ByVal y As Integer)
        Dim block As Block
        Dim movex As Integer = x - mX
        Dim movey As Integer = y - mY

        mX = x
        mY = y

        For v As Integer = 0 To 3 'Loop for all four steps
            With ShapeB(v) 'Select the blockcollection
                Dim h As Integer
                For h = 0 To .Count - 1 'for every block in blockcollection v
                    block = .Item(h)

                    If Not (block Is Nothing) Then 'If there is a block in this position
                        block.SetPos(block.X + movex, block.Y + movey) 'set new position
                    End If
                Next
            End With
        Next

    End Sub

#End Region

#Region "Move"

    ''' <summary>
    ''' Each move is one block size; Down raises Y, matching the PlayField, whose row index falls as
    ''' Y grows.
    ''' </summary>
    Public Sub Move(ByVal direction As ShapeMove)

        Select Case direction
            Case ShapeMove.Up : SetPos(mX, mY - mBlockSize)
            Case ShapeMove.Down : SetPos(mX, mY + mBlockSize)
            Case ShapeMove.Left : SetPos(mX - mBlockSize, mY)
            Case ShapeMove.Right : SetPos(mX + mBlockSize, mY)
        End Select

    End Sub

#End Region

#Region "Rotate"

    ''' <summary>
    ''' Steps wrap around: clockwise from Step4 returns to Step1, counter-clockwise from Step1 goes
    ''' to Step4. Position is unchanged, since all four rotations are already placed.
    ''' </summary>
    Public Sub Rotate(ByVal direction As ShapeRotate)


        Select Case direction
            Case ShapeRotate.CounterClockWise
                Select Case mRotatingStep
                    Case ShapeRotateStep.Step1 : mRotatingStep = ShapeRotateStep.Step4
                    Case ShapeRotateStep.Step2 : mRotatingStep = ShapeRotateStep.Step1
                    Case ShapeRotateStep.Step3 : mRotatingStep = ShapeRotateStep.Step2
                    Case ShapeRotateStep.Step4 : mRotatingStep = ShapeRotateStep.Step3
                End Select
            Case ShapeRotate.ClockWise
                Select Case mRotatingStep
                    Case ShapeRotateStep.Step1 : mRotatingStep = ShapeRotateStep.Step2
                    Case ShapeRotateStep.Step2 : mRotatingStep = ShapeRotateStep.Step3
                    Case ShapeRotateStep.Step3 : mRotatingStep = ShapeRotateStep.Step4
                    Case ShapeRotateStep.Step4 : mRotatingStep = ShapeRotateStep.Step1
                End Select
        End Select

    End Sub

#End Region

#Region "Draw"

    ''' <summary>
    ''' Only the collection for the current step is drawn; the other three stay in place but hidden.
    ''' </summary>
    Public Sub Draw(ByRef graph As System.Drawing.Graphics)
        Dim block As Block

        With ShapeB(mRotatingStep)
            For i As Integer = 0 To .Count - 1
                block = .Item(i)
                If Not (block Is Nothing) Then block.Draw(graph)
            Next
        End With

    End Sub

#End Region

    ''' <summary>
    ''' The value indexes ShapeB directly, so it has to be one of the four steps; Clone uses this to
    ''' carry the step over.
    ''' </summary>
    Property RotatingStep() As ShapeRotateStep
        Get
            Return mRotatingStep
        End Get
        Set(ByVal value As ShapeRotateStep)
            mRotatingStep = value
        End Set
    End Property
    ReadOnly Property ShapeKind() As Shape.ShapeType
        Get
            Return mShape
        End Get
    End Property
    ''' <summary>
    ''' The index runs over the current rotation's blocks only, so the same index can give a
    ''' different block after Rotate.
    ''' </summary>
    Default ReadOnly Property Item(ByVal index As Integer) As Block
        Get
            Return ShapeB(Me.mRotatingStep).Item(index)
        End Get
    End Property
    ''' <summary>
    ''' Every pattern here has four X marks in each rotation, so Count is the same for all steps.
    ''' </summary>
    ReadOnly Property Count() As Integer
        Get
            If ShapeB Is Nothing Then
                Return 0
            Else
                Return ShapeB(Me.mRotatingStep).Count
            End If
        End Get
    End Property
    ''' <summary>
    ''' Taken from rotation 0 and unchanged by Rotate; the game area uses it to center a new shape.
    ''' </summary>
    ReadOnly Property Width() As Integer
        Get
            Return mWidth
        End Get
    End Property
    ReadOnly Property Height() As Integer
        Get
            Return mHeight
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
    ReadOnly Property BlockColor() As Color
        Get
            Return mColor
        End Get
    End Property
    ReadOnly Property BlockSize() As Integer
        Get
            Return mBlockSize
        End Get
    End Property

#End Region

    Public Enum ShapeMove
        Up
        Down
        Left
        Right
    End Enum

    Public Enum ShapeRotate
        ClockWise
        CounterClockWise
    End Enum

    ''' <summary>
    ''' Values 0 to 3 in this order index ShapeX and ShapeB, and Step1 is where a new shape starts.
    ''' </summary>
    Public Enum ShapeRotateStep
        Step1 'Just created
        Step2 'First turn
        Step3 'Second turn
        Step4 'Third turn

    End Enum

    ''' <summary>
    ''' The constructor's Select Case sets pattern and color for each of these seven values.
    ''' </summary>
    Public Enum ShapeType
        Blok 'Oooh
        Line 'I silly shape
        LeftL 'Funny shape
        RightL ' funny..
        LeftS ' "S" shape
        RightS ' same
        T 'Shapy
    End Enum


End Class
End Namespace
