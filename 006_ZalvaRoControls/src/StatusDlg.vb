''' <summary>
''' The plain status dialog of ThreadHandler: the connection dialog's status line and Cancel button.
''' </summary>
Public Class StatusDlg
	Inherits ConnectionDlg

	Public Sub New(Optional ByVal sStatus As String = "")
		MyBase.New(sStatus)
	End Sub

End Class
