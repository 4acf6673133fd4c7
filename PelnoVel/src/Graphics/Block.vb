' Represents one square cell of a given size and colour at a pixel position, and paints it onto a
' Graphics surface as a gradient-filled tile with a dark outline and light inner edges. The
' constructor sets the size through the BlockSize property, so the minimum size is checked. Clone
' copies a block and SetPos moves it without rebuilding it.
Imports System.Drawing

Namespace Graphics
Public Class Block

  Dim mX As Integer
  Dim mY As Integer
  Dim mBlockSize As Integer
  Dim mColor As Color

  Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal blockSize As Integer, ByVal blockColor As Color)
    ' Assigned through the property rather than the field, so a size below 5 throws before any
    ' other field is set.
    Me.BlockSize = blockSize
    mX = x
    mY = y
    mColor = blockColor
  End Sub

  Public Function Clone() As Block
    Return New Block(mX, mY, mBlockSize, mColor)
  End Function

  Public Sub SetPos(ByVal x As Integer, ByVal y As Integer)
    mX = x
    mY = y
  End Sub
  Public Sub Draw(ByRef graph As System.Drawing.Graphics)
    ' For size 20 at (0,0), the fill covers x 1..19 and y 1..18, which leaves row 0 and column 0
    ' free for the outline drawn next.
    Dim rect As New Rectangle(mX + 1, mY + 1, mBlockSize - 1, mBlockSize - 2)
    Dim brush As New Drawing2D.LinearGradientBrush(rect, mColor, Color.WhiteSmoke, 40)
    graph.FillRectangle(brush, rect)

    Dim border As New Pen(Color.Black)
    ' Each outline segment stops one pixel short of the corners, so the four corner pixels stay
    ' unpainted and the tile looks rounded.
    graph.DrawLine(border, mX + 1, mY, mX + mBlockSize - 2, mY)
    graph.DrawLine(border, mX, mY + 1, mX, mY + mBlockSize - 2)
    graph.DrawLine(border, mX + mBlockSize - 1, mY + 1, mX + mBlockSize - 1, mY + mBlockSize - 2)
    graph.DrawLine(border, mX + 1, mY + mBlockSize - 1, mX + mBlockSize - 2, mY + mBlockSize - 1)

    Dim highLight As New Pen(Color.White)
    graph.DrawLine(highLight, mX + mBlockSize - 4, mY + 4, mX + mBlockSize - 4, mY + mBlockSize - 5)
    graph.DrawLine(highLight, mX + 4, mY + mBlockSize - 4, mX + mBlockSize - 5, mY + mBlockSize - 4)

    highLight.Dispose()
    border.Dispose()
    brush.Dispose()
  End Sub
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
  Property BlockSize() As Integer
    Get
      Return mBlockSize
    End Get
    Set(ByVal Value As Integer)
      If Value < 5 Then Throw New Exception("Blocksize can't be smaller than 5 !!!")
      mBlockSize = Value

    End Set
  End Property
End Class
End Namespace
