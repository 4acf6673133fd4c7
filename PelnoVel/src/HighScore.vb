' Keeps a list of high-score entries, loads it from a binary file when constructed, and writes it
' back on Save. Each entry holds a name with its score, lines and level. Adding an entry re-sorts
' the list so the best entry comes first, and reports where the new entry landed. Deserialization
' goes through a binder that accepts only the list, object array and entry types. Enumerating
' yields entries in the list's current order.
Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

Public Class HighScore
  Implements IEnumerable

  <Serializable()> Public Structure ScoreItem
    Implements IComparable

    Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
      If Me.Score = CType(obj, ScoreItem).Score AndAlso Me.Lines = CType(obj, ScoreItem).Lines AndAlso Me.Level = CType(obj, ScoreItem).Level Then
        Return 0
      ElseIf Me.Score < CType(obj, ScoreItem).Score Then
        Return 1
      ElseIf Me.Score = CType(obj, ScoreItem).Score AndAlso Me.Lines < CType(obj, ScoreItem).Lines Then
        Return 1
      ElseIf Me.Score = CType(obj, ScoreItem).Score AndAlso Me.Lines = CType(obj, ScoreItem).Lines AndAlso Me.Level < CType(obj, ScoreItem).Level Then
        Return 1
      ElseIf Me.Score > CType(obj, ScoreItem).Score Then
        Return -1
      ElseIf Me.Score = CType(obj, ScoreItem).Score AndAlso Me.Lines > CType(obj, ScoreItem).Lines Then
        Return -1
      ElseIf Me.Score = CType(obj, ScoreItem).Score AndAlso Me.Lines = CType(obj, ScoreItem).Lines AndAlso Me.Level > CType(obj, ScoreItem).Level Then
        Return -1
      End If
    End Function

    Public Name As String
    Public Level As Integer
    Public Lines As Integer
    Public Score As Integer

    Public Overrides Function ToString() As String
      Dim sb As New Text.StringBuilder
      sb.Append(Name)
      sb.Append(" - Score: ")
      sb.Append(Score.ToString)
      sb.Append(" - Lines: ")
      sb.Append(Lines.ToString)
      sb.Append(" - Level: ")
      sb.Append(Level.ToString)
      Return sb.ToString
    End Function

  End Structure

  Private Class ScoreBinder
    Inherits SerializationBinder

    Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
      If typeName = GetType(ArrayList).FullName Then Return GetType(ArrayList)
      If typeName = GetType(Object()).FullName Then Return GetType(Object())
      If typeName = GetType(ScoreItem).FullName Then Return GetType(ScoreItem)
      ' Any type name outside these three stops deserialization with an exception.
      Throw New SerializationException("Unexpected type in high score file: " & typeName)
    End Function
  End Class

  Dim Scores As New ArrayList
  Dim HighScoreFile As String

  Public Sub New(ByVal file As String)
    HighScoreFile = file
    Load()
  End Sub
  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    Return Scores.GetEnumerator
  End Function

  Private Sub Load()
    ' With no file the list stays empty, and a file holding anything but an ArrayList fails the
    ' cast.
    If IO.File.Exists(HighScoreFile) Then
      Using fs As New IO.FileStream(HighScoreFile, IO.FileMode.Open)
        Dim bf As New BinaryFormatter
        bf.Binder = New ScoreBinder
        Scores = DirectCast(bf.Deserialize(fs), ArrayList)
      End Using
    End If
  End Sub
  Public Function Add(ByVal name As String, ByVal score As Integer, ByVal lines As Integer, ByVal level As Integer) As Integer
    Dim item As ScoreItem
    item.Name = name
    item.Score = score
    item.Lines = lines
    item.Level = level
    Return Add(item)
  End Function

  Public Function Add(ByVal score As ScoreItem) As Integer
    Scores.Add(score)
    Scores.Sort()
    ' IndexOf matches on all four fields, so with identical duplicates it returns the position of
    ' the first one.
    Return Scores.IndexOf(score)
  End Function

  Sub Save()
    ' FileMode.Create replaces any existing file with the whole current list.
    Dim fs As New IO.FileStream(HighScoreFile, IO.FileMode.Create)
    Dim bf As New BinaryFormatter
    bf.Serialize(fs, Scores)
    fs.Close()
  End Sub
End Class
