Namespace Graphics
''' <summary>
''' One row of the field. Count is its width in columns, not the number of blocks present.
''' </summary>
Public Class Line
#Region "Class internals"

#Region "Variables"

    Private mBlocks As BlockCollection 'Holds all blocks
    Private mX As Integer 'X position
    Private mY As Integer 'Y position
    Private mBlockSize As Integer 'The size of each block
    Private mCount As Integer 'The number of blocks in a full row
    ''' <summary>
    ''' A new row is Empty, the first enum value.
    ''' </summary>
    Private mStatus As StatusType 'Current status of row

    Public Enum StatusType
        Empty
        Filled
        Full
    End Enum

#End Region

#Region "New"

    Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal blockSize As Integer, ByVal blockCount As Integer)
        mBlocks = New BlockCollection
        mX = x
        mY = y
        mBlockSize = blockSize
        mCount = blockCount
    End Sub

#End Region

#End Region


#Region "Interface implementation"


    Public Function Clone() As Line
        Dim lineBlock As Block
        Clone = New Line(mX, mY, mBlockSize, mCount)

        For i As Integer = 0 To mBlocks.Count - 1
            lineBlock = mBlocks.Item(i)
            If Not (lineBlock Is Nothing) Then
                ' Insert clones again and recounts, so the copy ends with this row's status.
                Clone.Insert(i, lineBlock.Clone)
            End If
        Next

    End Function

#Region "Insert"

    Public Function Insert(ByVal index As Integer, ByVal block As Block) As Integer
        ' Columns run from 0 to mCount - 1, so column 10 of a 10 wide row throws.
        If index >= mCount Then
            Throw New ArgumentOutOfRangeException
        End If

        'Prepare block
        Dim newBlock As Block
        ' The block is cloned, resized and placed at its column, so column 3 with 20 pixel blocks
        ' sits at mX + 60.
        newBlock = block.Clone()
        newBlock.BlockSize = mBlockSize 'resize block to correct size
        newBlock.SetPos(mX + (index * mBlockSize), mY)
        mBlocks.Insert(index, newBlock) 'Insert block in line

        Dim lineBlock As Block
        Dim blockcount As Integer
        'Count how many blocks are filled to make row...
        For i As Integer = 0 To mBlocks.Count - 1
            lineBlock = mBlocks.Item(i)
            If Not lineBlock Is Nothing Then
                blockcount += 1 'only count if a block is present
            End If
        Next

        'Set status so playfield can sort its lines.
        If blockcount = 0 Then
            mStatus = StatusType.Empty 'Nothing in line
        ElseIf blockcount = mCount Then
            mStatus = StatusType.Full 'One full line
        Else
            mStatus = StatusType.Filled 'Line contains blocks, but is not full.
        End If
    End Function

#End Region

#Region "SetPos"

    Public Sub SetPos(ByVal x As Integer, ByVal y As Integer)
        Dim block As Block

        'Move every block to the new position
        For i As Integer = 0 To mBlocks.Count - 1
            block = mBlocks.Item(i)
            If Not (block Is Nothing) Then
                ' Each block keeps its offset from the old mX, so mX and mY are updated only after
                ' the loop.
                block.SetPos(x + (block.X - mX), y)
            End If
        Next
        mX = x
        mY = y

    End Sub

#End Region

#Region "Draw"

    Public Sub Draw(ByRef graph As Drawing.Graphics)
        Dim lineBlock As Block

        For i As Integer = 0 To mBlocks.Count - 1
            lineBlock = mBlocks.Item(i) 'Get block, be carefull for the nothings...
            If Not (lineBlock Is Nothing) Then
                lineBlock.Draw(graph)
            End If
        Next

    End Sub

#End Region

    Public Sub Clear()
        mBlocks.Clear()
        ' Empty is how SortLines drops a cleared row.
        mStatus = StatusType.Empty
    End Sub
#Region "Item"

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

    Default ReadOnly Property Item(ByVal index As Integer) As Block
        Get
            Return mBlocks.Item(index)
        End Get
    End Property

#End Region

#End Region

    ReadOnly Property BlockSize() As Integer
        Get
            Return mBlockSize
        End Get
    End Property
    ReadOnly Property Count() As Integer
        Get
            Return mCount
        End Get
    End Property
    ReadOnly Property Status() As StatusType
        Get
            Return mStatus
        End Get
    End Property

End Class
End Namespace
