''' <summary>
''' Represents an item in a list with extra properties.
''' </summary>
Public Class ListItem

#Region " Properties "

	''' <summary>
	''' Gets or sets the Value.
	''' </summary>
	''' <value>The Value.</value>
	Public Property Value As Object = Nothing

	''' <summary>
	''' Gets or sets the Name.
	''' </summary>
	''' <value>The Name.</value>
	Public Property Name As String = String.Empty

#End Region 'Properties

#Region " Constructor "

	''' <summary>
	''' Initializes a new instance of the <see cref="ListItem" /> class.
	''' </summary>
	''' <param name="sName">Name of the s.</param>
	''' <param name="oValue">The o value.</param>
	Public Sub New(ByVal sName As String, Optional oValue As Object = Nothing)
		' With no value given, the name doubles as the value, so Value is Nothing only when both
		' arguments are Nothing.
		Value = IIf(Not IsNothing(oValue), oValue, sName)
		Name = sName
	End Sub

#End Region 'Constructor

#Region " Methods "

#Region " Public "

	''' <summary>
	''' Overrides the to string method.
	''' </summary>
	Public Overrides Function ToString() As String
		' Returning Name makes list controls display the name rather than the stored value.
		Return Name
	End Function

#End Region 'Public

#End Region 'Methods

End Class
