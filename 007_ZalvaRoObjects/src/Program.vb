Imports System.Drawing
Imports ZalvaRo.System32

''' <summary>
''' Represents a program and contains its files and information.
''' </summary>
Public Class Program

#Region " Objects & Variables "

#Region " Properties "

#Region " Public "

	''' <summary>
	''' Gets or sets the name.
	''' </summary>
	''' <value>The name.</value>
	Public Property Name As String
		Get
			Return m_sName
		End Get
		Set(ByVal value As String)
			' Setting the name strips every space, as GetName does.
			m_sName = GetName(value)
		End Set
	End Property

	''' <summary>
	''' Gets or sets the title.
	''' </summary>
	''' <value>The title.</value>
	Public Property Title As String
		Get
			Return m_sTitle
		End Get
		Set(ByVal value As String)
			m_sTitle = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the sub title.
	''' </summary>
	''' <value>The sub title.</value>
	Public Property SubTitle As String
		Get
			Return m_sSubTitle
		End Get
		Set(ByVal value As String)
			m_sSubTitle = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the group.
	''' </summary>
	''' <value>The group.</value>
	Public Property Group As String
		Get
			Return m_sGroup
		End Get
		Set(ByVal value As String)
			' Only the first word of the value is kept as the group.
			m_sGroup = GetGroup(value)
		End Set
	End Property

	''' <summary>
	''' Gets or sets the path.
	''' </summary>
	''' <value>The path.</value>
	Public Property Path As String
		Get
			Return m_sPath
		End Get
		Set(ByVal value As String)
			' Surrounding spaces and backslashes are removed because FilePath inserts exactly one
			' "\". Existence is checked again whenever the path changes.
			m_sPath = value.Trim().Trim("\"c)
			m_bIsExisting = [Exists]()
		End Set
	End Property

	''' <summary>
	''' Gets or sets the executable.
	''' </summary>
	''' <value>The executable.</value>
	Public Property Executable As String
		Get
			Return m_sExecutable
		End Get
		Set(ByVal value As String)
			' ".exe" is appended when it is missing, and existence is checked again.
			m_sExecutable = GetExecutable(value)
			m_bIsExisting = [Exists]()
		End Set
	End Property

	''' <summary>
	''' Gets or sets the type.
	''' </summary>
	''' <value>The type.</value>
	Public Property Type As ProgramType
		Get
			Return m_oType
		End Get
		Set(ByVal value As ProgramType)
			m_oType = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the class.
	''' </summary>
	''' <value>The class.</value>
	Public Property [Class] As Investor.[Class]
		Get
			Return m_oClass
		End Get
		Set(ByVal value As Investor.[Class])
			m_oClass = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets the image.
	''' </summary>
	''' <value>The image.</value>
	Public Property Image As Icon
		Get
			Return m_oImage
		End Get
		Set(ByVal value As Icon)
			m_oImage = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets a value indicating whether this instance can be linked.
	''' </summary>
	''' <value>
	''' <c>true</c> if this instance can be linked; otherwise, <c>false</c>.
	''' </value>
	Public Property IsLinkable As Boolean
		Get
			Return m_bIsLinkable
		End Get
		Set(ByVal value As Boolean)
			m_bIsLinkable = value
		End Set
	End Property

	''' <summary>
	''' Gets or sets a value indicating whether this instance is existing.
	''' </summary>
	''' <value>
	''' <c>true</c> if this instance is existing; otherwise, <c>false</c>.
	''' </value>
	Public Property IsExisting As Boolean
		Get
			Return m_bIsExisting
		End Get
		Set(ByVal value As Boolean)
			' This can be overwritten directly, but it is recomputed whenever Path or Executable
			' is assigned.
			m_bIsExisting = value
		End Set
	End Property

	''' <summary>
	''' Gets the file path.
	''' </summary>
	''' <value>The file path.</value>
	Public ReadOnly Property FilePath() As String
		Get
			If Not String.IsNullOrEmpty(m_sPath) AndAlso Not String.IsNullOrEmpty(m_sExecutable) Then
				Return m_sPath + "\" + m_sExecutable
			End If

			Return String.Empty
		End Get
	End Property

	''' <summary>
	''' Gets or sets the <see cref="System.String" /> with the specified index.
	''' </summary>
	Default Public Property Parameter(ByVal nIndex As Integer) As String
		Get
			' Indexes at or beyond Count read as empty, and writes there are ignored. The indexer
			' never adds items; use AddParameter for that.
			If nIndex < m_oParameters.Count Then
				Return GetParameter(m_oParameters(nIndex))
			End If

			Return String.Empty
		End Get
		Set(ByVal value As String)
			If nIndex < m_oParameters.Count Then
				m_oParameters(nIndex) = SetParameter(value)
			End If
		End Set
	End Property

#End Region 'Public

#End Region 'Properties

#Region " Fields "

#Region " Private "

	Private m_sName As String = String.Empty
	Private m_sTitle As String = String.Empty
	Private m_sSubTitle As String = String.Empty
	Private m_sGroup As String = String.Empty
	Private m_sPath As String = String.Empty
	Private m_sExecutable As String = String.Empty
	Private m_oType As ProgramType = ProgramType.Standard
	Private m_oClass As Investor.[Class] = Investor.[Class].Beginner
	Private m_oImage As Icon = Nothing
	Private m_bIsLinkable As Boolean = False
	Private m_bIsExisting As Boolean = False

	''' <summary>
	''' The parameters passed to the program.
	''' </summary>
	Private m_oParameters As New List(Of String)

#End Region 'Private

#End Region 'Fields

#Region " Enums "

	''' <summary>
	''' Members start at 1, so zero matches no ProgramType.
	''' </summary>
	Public Enum ProgramType
		Standard = 1
		Pro
		Elite
	End Enum

#End Region 'Enums

#End Region 'Objects & Variables

#Region " Constructor "

	''' <summary>
	''' Initializes a new instance of the <see cref="Program" /> class.
	''' </summary>
	Public Sub New(Optional ByVal sTitle As String = "", Optional ByVal oType As ProgramType = ProgramType.Standard, Optional ByVal oClass As Investor.[Class] = Investor.[Class].Beginner, Optional ByVal oImage As Icon = Nothing, Optional ByVal bIsLinkable As Boolean = False, Optional ByVal sPath As String = "")
		' Every other name is derived from the title. For example, "Stock Screener Pro" gives
		' SubTitle "Stock", Name "StockScreenerPro" and Executable "StockScreenerPro.exe". Group
		' is taken from the first word of the title, so it equals SubTitle.
		If Not String.IsNullOrEmpty(sTitle) Then
			'Set the title
			Title = sTitle

			'Set the sub title
			SubTitle = Program.GetSubTitle(sTitle)

			'Set the name
			Name = Program.GetName(sTitle)

			'Set the executable
			Executable = Program.GetExecutable(sTitle)

			'Set the group
			Group = Program.GetGroup(sTitle)
		End If

		m_oType = oType  'Set the type
		m_oClass = oClass 'Set the class

		'Set the image
		If Not IsNothing(oImage) Then
			m_oImage = oImage
		End If

		m_bIsLinkable = bIsLinkable 'Set whether can be linked
		' The path goes straight to the field, so unlike the Path setter it is not trimmed of
		' spaces or backslashes.
		m_sPath = sPath   'Set the path
		' This check is needed because the Executable setter above ran before the path was set and
		' always saw no file.
		m_bIsExisting = [Exists]() 'Set whether exists
	End Sub

#End Region 'Constructor

#Region " Methods "

#Region " Public "

	''' <summary>
	''' Executes this instance.
	''' </summary>
	Public Sub Execute()
		Dim sFilePath As String = FilePath 'Get the file path

		'Check if the file path is set
		If Not String.IsNullOrEmpty(sFilePath) Then
			Dim sParams As String = ""

			'Get the parameters
			For Each sParam As String In Me.m_oParameters
				' Parameters are joined with single spaces. SetParameter turned inner spaces into
				' underscores, so each value stays one argument.
				sParams += sParam + " "
			Next

			'Launch the program
			FileLinker.Load(sFilePath, sParams.Trim(), ProcessWindowStyle.Normal)
		End If
	End Sub

	''' <summary>
	''' Adds the parameter.
	''' </summary>
	''' <param name="sValue">The s value.</param>
	Public Sub AddParameter(ByVal sValue As String)
		m_oParameters.Add(SetParameter(sValue))
	End Sub

	''' <summary>
	''' Clears the parameters.
	''' </summary>
	Public Sub ClearParameters()
		m_oParameters.Clear()
	End Sub

#End Region 'Public

#Region " Shared "

	''' <summary>
	''' Sets the parameter.
	''' </summary>
	''' <param name="sValue">The s value.</param>
	Public Shared Function SetParameter(ByVal sValue As String) As String
		' sValue must not be Nothing. "Top Gainers" is stored as "Top_Gainers"; GetParameter
		' reverses this, so an underscore in the original value comes back as a space.
		sValue = sValue.Trim()

		If Not String.IsNullOrEmpty(sValue) Then
			sValue = sValue.Replace(" ", "_")
		End If

		Return sValue.Trim()
	End Function

	''' <summary>
	''' Gets the parameter.
	''' </summary>
	''' <param name="sValue">The s value.</param>
	Public Shared Function GetParameter(ByVal sValue As String) As String
		sValue = sValue.Trim()

		If Not String.IsNullOrEmpty(sValue) Then
			sValue = sValue.Replace("_", " ")
		End If

		Return sValue.Trim()
	End Function

	''' <summary>
	''' Gets the name.
	''' </summary>
	''' <param name="sValue">The s value.</param>
	Public Shared Function GetName(ByVal sValue As String) As String
		sValue = sValue.Trim()

		If Not String.IsNullOrEmpty(sValue) Then
			' All spaces are removed: "Stock Screener" becomes "StockScreener".
			sValue = sValue.Replace(" ", "")
		End If

		Return sValue.Trim()
	End Function

	''' <summary>
	''' Gets the sub title.
	''' </summary>
	''' <param name="sValue">The s value.</param>
	Public Shared Function GetSubTitle(ByVal sValue As String) As String
		sValue = sValue.Trim()

		If Not String.IsNullOrEmpty(sValue) Then
			' Only the first word is kept: "Stock Screener" gives "Stock", and a single word is
			' returned whole.
			Dim nIndex As Integer = sValue.IndexOf(" ")

			If nIndex <> -1 Then
				sValue = sValue.Substring(0, nIndex)
			End If
		End If

		Return sValue.Trim()
	End Function

	''' <summary>
	''' Gets the executable.
	''' </summary>
	''' <param name="sValue">The s value.</param>
	Public Shared Function GetExecutable(ByVal sValue As String) As String
		sValue = sValue.Trim()

		If Not String.IsNullOrEmpty(sValue) Then
			sValue = sValue.Replace(" ", "")

			' ".exe" in any case and at any position counts, so "Viewer.EXE" is left unchanged.
			If sValue.ToLower().IndexOf(".exe") = -1 Then
				sValue += ".exe"
			End If
		End If

		Return sValue.Trim()
	End Function


	''' <summary>
	''' Gets the group.
	''' </summary>
	''' <param name="sValue">The s value.</param>
	Public Shared Function GetGroup(ByVal sValue As String) As String
		Return GetSubTitle(sValue)
	End Function

#End Region  'Shared

#End Region 'Methods

#Region " Privates "

#Region " Methods "

	''' <summary>
	''' Determines whether this instance exists.
	''' </summary>
	''' <returns>
	'''   <c>true</c> if this instance exists; otherwise, <c>false</c>.
	''' </returns>
	Private Function [Exists]() As Boolean
		' Both path and executable must be set. File.Exists returns False for missing,
		' inaccessible or invalid paths rather than throwing.
		If Not String.IsNullOrEmpty(m_sPath) And Not String.IsNullOrEmpty(m_sExecutable) Then
			Dim sPath As String = m_sPath + "\" + m_sExecutable

			Return System.IO.File.Exists(sPath)
		End If

		Return False
	End Function

#End Region 'Methods

#End Region 'Privates

End Class
