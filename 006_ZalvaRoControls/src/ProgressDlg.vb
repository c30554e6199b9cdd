''' <summary>
''' The status dialog of ThreadHandler with a progress bar running from Min to Max.
''' </summary>
Public Class ProgressDlg
	Inherits StatusDlg

	Private WithEvents pbProgress As New System.Windows.Forms.ProgressBar

	Public Sub New(Optional ByVal sStatus As String = "", Optional ByVal nProgress As Integer = 0)
		MyBase.New(sStatus)

		Me.pbProgress.Location = New System.Drawing.Point(50, 65)
		Me.pbProgress.Size = New System.Drawing.Size(285, 16)
		Me.Controls.Add(Me.pbProgress)
		SetProgress(nProgress)
	End Sub

	Public Delegate Sub SetProgress_Delegate(ByVal nValue As Integer)

	Public Property Min() As Integer
		Get
			Return Me.pbProgress.Minimum
		End Get
		Set(ByVal value As Integer)
			Me.pbProgress.Minimum = value
		End Set
	End Property

	Public Property Max() As Integer
		Get
			Return Me.pbProgress.Maximum
		End Get
		Set(ByVal value As Integer)
			Me.pbProgress.Maximum = value
		End Set
	End Property

	''' <summary>
	''' A value outside Min to Max is held at the nearer end.
	''' </summary>
	Public Sub SetProgress(ByVal nValue As Integer)
		If (Not Me.InvokeRequired) Then
			Me.pbProgress.Value = Math.Max(Me.pbProgress.Minimum, Math.Min(Me.pbProgress.Maximum, nValue))
		Else
			Me.Invoke(New SetProgress_Delegate(AddressOf SetProgress), New Object() {nValue})
		End If
	End Sub

End Class
