Public Class HighScore

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

	Public WriteOnly Property Score() As PelnoVel.HighScore
		Set(ByVal value As PelnoVel.HighScore)
			' The first enumerated item fills the label and the rest fill the list; an empty
			' value leaves both empty.
			Dim bFirst As Boolean = True
			Dim item As PelnoVel.HighScore.ScoreItem
			For Each item In value
				If bFirst Then
					LabelTheBest.Text = item.ToString
					bFirst = False
				Else
					ListBoxScores.Items.Add(item.ToString)
				End If
			Next
		End Set
	End Property
End Class
