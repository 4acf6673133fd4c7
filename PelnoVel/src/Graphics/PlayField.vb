Imports System
Imports System.Drawing
Namespace Graphics
''' <summary>
''' Rows of landed blocks, where row index 0 is the bottom row on screen.
''' </summary>
Public Class PlayField
#Region "Class internals"

#Region "Events"

    Public Event LinesCleared(ByVal count As Int32)

#End Region

#Region "Variables"

    Private mX As Integer 'x position
    Private mY As Integer 'y position
    Private mWidth As Integer 'width in blocks
    Private mHeight As Integer 'height in blocks
    Private mBlockSize As Integer 'size of block
    Private mLines As LineCollection ' empty playing field

#End Region

#Region "New"

    Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal blockSize As Integer, ByVal widthBlocks As Integer, ByVal heightBlocks As Integer)
        mX = x
        mY = y
        mBlockSize = blockSize
        mWidth = widthBlocks
        mHeight = heightBlocks

        mLines = New LineCollection

        'Create empty rows
        For i As Integer = 0 To mHeight - 1
            ' Row i sits at y = mY + (mHeight - 1 - i) * size, so 20 rows of 20 pixels put row 0
            ' at y 380 and row 19 at y 0.
            mLines.Add(New Line(mX, mY + (((mHeight - 1) - i) * mBlockSize), mBlockSize, mWidth))
        Next

    End Sub

#End Region

#Region "SortLines..."

    Private Sub SortLines()
        Dim li, li2, nr As Integer
        Dim fieldLine As Line
        Dim sline As Line

        Dim lines As New LineCollection

        'Sort lines... Empty lines go first
        For li = 0 To mLines.Count - 1
            fieldLine = mLines.Item(li)
            If fieldLine.Status <> Line.StatusType.Empty Then
                sline = fieldLine.Clone()
                sline.SetPos(sline.X, mY + (((mHeight - 1) - nr) * mBlockSize))
                lines.Insert(nr, sline)
                nr += 1
            End If
        Next

        'Lines are before not filled fill lines for full play...
        For li2 = nr To mHeight - 1
            lines.Insert(li2, New Line(mX, mY + (((mHeight - 1) - li2) * mBlockSize), mBlockSize, mWidth))
        Next

        'the lines get new position... the next time there are lines removed
        mLines = lines

    End Sub

#End Region

#End Region

#Region "Interface implementation"

#Region "Validate"

    Public Function Validate(ByVal shape As PelnoVel.Graphics.Shape) As Boolean
        Dim block As Block
        Dim blx As Integer
        Dim bly As Integer

        'Test for every block if it can be placed or not
        For i As Integer = 0 To shape.Count - 1
            block = shape.Item(i)
            blx = (block.X - mX) \ mBlockSize
            ' The same mapping in reverse: y 380 gives row 0, and a block one row above the top
            ' gives mHeight and is refused.
            bly = (mHeight - 1) - ((block.Y - mY) \ mBlockSize)
            If blx < 0 Then Return False
            If bly < 0 Then Return False
            If blx >= mWidth Then Return False
            If bly >= mHeight Then Return False
            ' Bounds are checked first, so Item is never read outside the field.
            If Not (mLines.Item(bly).Item(blx) Is Nothing) Then Return False
        Next

        Return True

    End Function

#End Region

#Region "Draw"

    Public Sub Draw(ByRef graph As System.Drawing.Graphics)

        graph.DrawRectangle(Pens.Gray, mX, mY, mWidth * mBlockSize, mHeight * mBlockSize)
        Dim fieldLine As Line
        For i As Integer = 0 To mLines.Count - 1
            fieldLine = mLines.Item(i)
            If Not fieldLine Is Nothing Then fieldLine.Draw(graph) 'Draw lines...
        Next

    End Sub

#End Region

#Region "AddShape"

    Public Sub AddShape(ByVal shape As Shape)
        Dim block As Block
        Dim bly, blx, nrl As Integer
        Dim fieldLine As Line

        'Place every block of the shape in its line
        For i As Integer = 0 To shape.Count - 1
            block = shape.Item(i)
            blx = (block.X - mX) \ mBlockSize
            bly = (mHeight - 1) - ((block.Y - mY) \ mBlockSize)
            fieldLine = mLines.Item(bly)
            fieldLine.Insert(blx, block)
            ' A row turns full only on the shape's last block in it, so each row is counted once.
            If fieldLine.Status = Line.StatusType.Full Then 'If row is full remove!
                fieldLine.Clear()
                nrl += 1
            End If
        Next

        If nrl > 0 Then
            ' Sorted before the event, so handlers see the compacted field.
            SortLines()
            RaiseEvent LinesCleared(nrl)
        End If

    End Sub

#End Region

#End Region

End Class
End Namespace
