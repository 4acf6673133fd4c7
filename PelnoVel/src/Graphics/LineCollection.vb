' Stores lines in an array that Add grows by one slot, returning the new index, and that Insert
' grows only when writing past the end. Count is the array length, so slots left as Nothing still
' count; Clear drops the array and Count returns 0.
Namespace Graphics
Public Class LineCollection
#Region "Class internals"

#Region "Variables"

    Private mLines() As Line
    Private mCount As Integer

#End Region

#Region "New"

    Public Sub New()

    End Sub

#End Region

#End Region

#Region "Interface implementation"

#Region "Add Line"

    Public Overridable Function Add(ByVal line As Line) As Integer
        If mLines Is Nothing Then
            ReDim mLines(0)
        Else
            ReDim Preserve mLines(mLines.Length) 'Make a preserver lines array
        End If

        Dim index As Integer = mLines.Length - 1

        mLines(index) = line

        Return index

    End Function

#End Region

#Region "Clear"

    Public Overridable Sub Clear()
        mLines = Nothing

    End Sub

#End Region

#Region "Insert"

    Public Overridable Sub Insert(ByVal index As Integer, ByVal line As Line)

        ' Example: on an empty collection Insert(2, line) makes three slots, leaving 0 and 1 as
        ' Nothing.
        If index >= Me.Count Then
            ReDim Preserve mLines(index)
        End If
        mLines(index) = line

    End Sub

#End Region

#Region "Remove"

    ''' <summary>
    ''' Empties the slot without shrinking the array; a bad index is ignored.
    ''' </summary>
    Public Overridable Sub Remove(ByVal index As Integer)
        Try
            mLines(index) = Nothing
        Catch
            'Nothing
        End Try
    End Sub

#End Region

#Region "Item"

    Default Public ReadOnly Property Item(ByVal index As Integer) As Line
        Get
            ' A bad index or cleared array yields Nothing rather than an error.
            Try

                Return mLines(index)
            Catch
                Return Nothing
            End Try
        End Get

    End Property

#End Region

#Region "Count"

    Public ReadOnly Property Count() As Integer
        Get
            If mLines Is Nothing Then Return 0

            Return mLines.Length
        End Get
    End Property

#End Region

#End Region


End Class
End Namespace
