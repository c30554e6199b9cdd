Imports System.Collections.Generic

''' <summary>
''' A named value and its type, stored in text form by ParameterList.
''' </summary>
Public Class ParameterItem

#Region " Properties "

#Region " Public "

	''' <summary>
	''' Gets or sets the name.
	''' </summary>
	''' <value>The name.</value>
	Public Property Name As String = ""

	''' <summary>
	''' Gets or sets the value.
	''' </summary>
	''' <value>The value.</value>
	Public Property Value As Object = Nothing

	''' <summary>
	''' Gets or sets the type of the value.
	''' </summary>
	''' <value>The type of the value.</value>
	Public Property ValueType As Type = GetType(Object)

#End Region 'Public

#End Region 'Properties

#Region " Constructor "

#Region " Public "

	''' <summary>
	''' Initializes a new instance of the <see cref="ParameterItem" /> class.
	''' </summary>
	''' <param name="sName">The s name.</param>
	''' <param name="oValue">The o value.</param>
	''' <param name="oValueType">Type of the o value.</param>
	Public Sub New(Optional ByVal sName As String = "", Optional ByVal oValue As Object = Nothing, Optional ByVal oValueType As Type = Nothing)
		'Set the name of the parameter
		Name = sName

		'Set the value of the parameter
		Value = oValue

		'Set the type of the value of the parameter
		If Not IsNothing(oValueType) Then
			' When no type is passed, ValueType keeps its GetType(Object) default.
			ValueType = oValueType
		End If
	End Sub

#End Region 'Public

#End Region 'Constructor

End Class

''' <summary>
''' Holds parameters that round-trip through text as "name+value+type" entries joined by "|".
''' </summary>
Public Class ParameterList

#Region " Fields "

	''' <summary>
	''' The list of parameter items.
	''' </summary>
	Private m_oList As New List(Of ParameterItem)

#End Region 'Fields

#Region " Properties "

#Region " Public "

	''' <summary>
	''' Gets or sets the list.
	''' </summary>
	''' <value>The list.</value>
	Public Property List As List(Of ParameterItem)
		Get
			Return m_oList
		End Get
		Set(ByVal value As List(Of ParameterItem))
			' The list must not be set to Nothing, because Count, the indexer, Add and GetString
			' all use it directly.
			m_oList = value
		End Set
	End Property

	''' <summary>
	''' Gets the number of párameter items.
	''' </summary>
	''' <value>The number of párameter items.</value>
	ReadOnly Property Count As Integer
		Get
			Return m_oList.Count
		End Get
	End Property

	''' <summary>
	''' Gets or sets the <see cref="ParameterItem" /> with the specified n index.
	''' </summary>
	Default Public Property Parameter(ByVal nIndex As Integer) As ParameterItem
		Get
			Return m_oList(nIndex)
		End Get
		Set(ByVal value As ParameterItem)
			m_oList(nIndex) = value
		End Set
	End Property

#End Region 'Public

#End Region 'Properties

#Region " Constructor "

#Region " Public "

	''' <summary>
	''' Initializes a new instance of the <see cref="ParameterList" /> class.
	''' </summary>
	''' <param name="sStr">The s STR.</param>
	Public Sub New(Optional ByVal sStr As String = "")
		If Not String.IsNullOrEmpty(sStr) Then
			SetString(sStr)
		End If
	End Sub

#End Region 'Public

#End Region 'Constructor

#Region " Methods "

#Region " Public "

	''' <summary>
	''' Adds the specified parameter item.
	''' </summary>
	''' <param name="oParam">The parameter.</param>
	Public Sub Add(ByVal oParam As ParameterItem)
		m_oList.Add(oParam)
	End Sub

	''' <summary>
	''' Clears this instance.
	''' </summary>
	Public Sub Clear()
		m_oList.Clear()
	End Sub

	''' <summary>
	''' Sets the string.
	''' </summary>
	''' <param name="sStr">The s STR.</param>
	Public Sub SetString(ByVal sStr As String)
		' Entries are appended, so call Clear first to replace the contents. Any segment without
		' exactly three "+" parts is skipped, so names or values containing "+" or "|" are lost.
		Dim sParams() As String = sStr.Split("|"c)

		For Each sParam As String In sParams
			Dim sValues() As String = sParam.Split("+"c)

			If sValues.Length = 3 Then
				Dim oParam As New ParameterItem

				oParam.Name = sValues(0)
				' The value is always stored as the raw string; ValueType is recorded but not
				' applied.
				oParam.Value = sValues(1)
				' A type name that no loaded assembly can resolve leaves ValueType as Nothing.
				oParam.ValueType = System.Type.GetType(sValues(2))
				If oParam.ValueType Is Nothing Then
					For Each oAssembly As System.Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
						oParam.ValueType = oAssembly.GetType(sValues(2))
						If oParam.ValueType IsNot Nothing Then Exit For
					Next
				End If

				m_oList.Add(oParam)
			End If
		Next
	End Sub

	''' <summary>
	''' Gets the string.
	''' </summary>
	Public Function GetString() As String
		Dim sStr As String = ""

		For Each oParam As ParameterItem In Me.m_oList
			' Value and ValueType must not be Nothing here. For example, "Days", 5 and Int32
			' produce "Days+5+System.Int32".
			sStr += oParam.Name.ToString + "+" + oParam.Value.ToString + "+" + oParam.ValueType.ToString + "|"
		Next

		' The trailing separator is removed, and an empty list gives an empty string.
		Return sStr.Trim().Trim("|"c)
	End Function

#End Region 'Public

#End Region ' Methods

End Class
