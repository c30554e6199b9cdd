''' <summary>
''' Shows a status dialog that any thread can drive: Start shows it and applies the cancel setting,
''' SetStatus updates the label and Stop closes it. Each of the three calls itself again on the UI
''' thread through a matching delegate when called from another thread. Clicking Cancel only raises
''' OnCancelled and leaves closing to the handler. AllowCancel must be set before Start, because
''' Start reads it only once.
''' </summary>
Public Class ConnectionDlg
	Public Sub New(Optional ByVal sStatus As String = "")

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		If sStatus <> "" Then SetStatus(sStatus)

	End Sub

	Public Delegate Sub SetStatus_Delegate(ByVal sValue As String)
	Public Delegate Sub Start_Delegate()
	Public Delegate Sub Stop_Delegate()

	Public Sub Start()
		If (Not Me.InvokeRequired) Then
			Me.Show()
			Me.ControlBox = m_bAllowCancel
			Me.btnCancel.Enabled = m_bAllowCancel
			Me.btnCancel.Visible = m_bAllowCancel
		Else
			Me.Invoke(New Start_Delegate(AddressOf Start))
		End If
	End Sub
	Public Sub SetStatus(ByVal sValue As String)
		If (Not Me.InvokeRequired) Then
			Me.lblStatus.Text = sValue
		Else
			Me.Invoke(New SetStatus_Delegate(AddressOf SetStatus), New Object() {sValue})
		End If
	End Sub
	Public Sub [Stop]()
		If (Not Me.InvokeRequired) Then
			Me.Close()
		Else
			Me.Invoke(New Stop_Delegate(AddressOf [Stop]))
		End If
	End Sub

	Public Event OnCancelled()
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		RaiseEvent OnCancelled()
	End Sub

	Private m_bAllowCancel As Boolean = True
	Public Property AllowCancel() As Boolean
		Get
			Return m_bAllowCancel
		End Get
		Set(ByVal value As Boolean)
			m_bAllowCancel = value
		End Set
	End Property

End Class
