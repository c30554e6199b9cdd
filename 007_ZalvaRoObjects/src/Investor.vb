''' <summary>
''' Represents an investor and all of its information.
''' </summary>
Public Class Investor
#Region " Objects & Variables "

	''' <summary>
	''' Specifies the experience class of an investor.
	''' </summary>
	Public Enum [Class]

		''' <summary>
		''' None comes first, so it is the value of an unset Investor.Class; Program uses Beginner
		''' as its default instead.
		''' </summary>
		None
		Beginner
		Intermediate
		Advanced

	End Enum

#End Region 'Objects & Variables

#Region " Properties "

#End Region 'Properties

#Region " Constructor "

	''' <summary>
	''' Initializes a new instance of the <see cref="Investor" /> class.
	''' </summary>
	Public Sub New()


	End Sub

#End Region 'Constructor

#Region " Methods "

#Region " Public "

#End Region 'Public

#End Region ' Methods

End Class
