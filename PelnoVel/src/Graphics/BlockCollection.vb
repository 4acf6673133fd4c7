' Keeps blocks in an array that grows by one slot on each Add. Insert can stretch the array out to
' a given index, and Remove blanks a slot without shrinking the array.
Namespace Graphics
Public Class BlockCollection

    Dim mBlocks As Block()
    Dim mCount As Integer
    Default Public ReadOnly Property Item(ByVal index As Integer) As Block
        Get
            Try
                ' An index outside the array, or a cleared collection, yields Nothing instead of
                ' an error.
                Item = mBlocks(index)
            Catch
                Item = Nothing
            End Try
        End Get
    End Property
    Public Overridable Function Add(ByVal block As Block) As Integer
        If mBlocks Is Nothing Then
            ReDim mBlocks(0)
        Else
            ReDim Preserve mBlocks(mBlocks.Length)
        End If

        Dim index As Integer = mBlocks.Length - 1

        mBlocks(index) = block

        Return index
    End Function

    Public Overridable Sub Clear()
        mBlocks = Nothing
    End Sub

    Public Overridable Sub Insert(ByVal index As Integer, ByVal block As Block)
        If index >= Me.Count Then ReDim Preserve mBlocks(index)

        mBlocks(index) = block
    End Sub

    Public Overridable Sub Remove(ByVal index As Integer)
        Try
            mBlocks(index) = Nothing
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Counts slots, not blocks: a slot emptied by Remove still counts, and Clear brings the count
    ''' back to 0.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            If mBlocks Is Nothing Then
                Return 0
            Else
                Return mBlocks.Length
            End If
        End Get
    End Property
End Class
End Namespace
