Public Class InputName

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

	Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Returned as typed, without trimming or checks, so it can be empty.
	''' </summary>
	Public ReadOnly Property PlayerName() As String
		Get
			Return TextBoxName.Text
		End Get
	End Property
End Class
