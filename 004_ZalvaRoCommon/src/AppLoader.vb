' Keeps a list of Program entries for an application under a root directory and answers queries on
' it: filtered lists and lookup by name. Load creates an empty list only when RootDir is
' non-empty, so GetProgramList, the indexer and the private helpers need Load to have run with a
' root set first, or the list is Nothing. Name comparisons are case-insensitive throughout.
Imports System.IO
Imports ZalvaRo.Objects
Imports ZalvaRo.TDSystem
Imports ZalvaRo.TDControls
Imports System.Windows.Forms
Imports ZalvaRo.Connect

Public Class AppLoader

#Region " Member Variables "

    ' Simple Management. We are just looking at names on the keys.. Anything unique can be keys..
    ' In this application; it is "Program.name" property..
    Private m_oProgList As List(Of Program)
    Private m_sRootDir As String        'root directory for tdconventions.
    Private m_sCurrentApp As String     'current application name

#End Region 'Member Variables


#Region " Properties "
    Public Property RootDir() As String
        Get
            Return m_sRootDir
        End Get
        Set(ByVal sDir As String)
            ' Trims whitespace first, then backslashes at either end, so " \apps\tools\ " becomes
            ' "apps\tools".
            m_sRootDir = sDir.Trim.Trim("\"c)   ' remove leading and trailing \
        End Set
    End Property

    Public Property CurrentApp() As String
        Get
            Return m_sCurrentApp
        End Get
        Set(ByVal sValue As String)
            m_sCurrentApp = sValue
        End Set
    End Property
#End Region


#Region "Public Methods "
    Public Sub New(Optional ByVal sRootDir As String = "", Optional ByVal sCurrentApp As String = "")
        RootDir = sRootDir
        CurrentApp = sCurrentApp
    End Sub

    Public Sub Load()
        If Not String.IsNullOrEmpty(m_sRootDir) Then
            m_oProgList = New List(Of Program)
        End If
    End Sub

    Public Function GetProgramList(Optional ByVal bLinkableOnly As Boolean = False, Optional ByVal bExisting As Boolean = True, Optional ByVal bGroup As Boolean = True) As List(Of Program)
        Dim oProgList As New List(Of Program)
        Dim oProg As Program

        For Each oProg In m_oProgList
            ' When bLinkableOnly is False every program passes this test; when True only linkable
            ' ones do.
            If Not (bLinkableOnly AndAlso Not oProg.IsLinkable) Then
                ' With bGroup False nothing more is checked. Otherwise the program must be top
                ' level in its group, must exist unless bExisting is False, and must not be named
                ' like CurrentApp.
                If Not bGroup OrElse _
                    (IsTopLevelProgram(oProg.Group, oProg.Type) AndAlso (Not bExisting OrElse oProg.IsExisting) AndAlso (String.Compare(oProg.Name, m_sCurrentApp, True) <> 0)) Then
                    oProgList.Add(oProg)
                End If
            End If
        Next
        Return oProgList
    End Function
#End Region

#Region " Default Property "
    ''' <summary>
    ''' Get returns Nothing for an unknown name; Set ignores an unknown name and never adds an
    ''' entry.
    ''' </summary>
    Default Public Property Prog(ByVal sName As String) As Program
        Get
            Dim index As Integer

            index = FindProgramIndex(sName)
            If index <> -1 Then
                Return m_oProgList(index)
            End If
            Return Nothing
        End Get
        Set(ByVal value As Program)
            Dim index As Integer
            index = FindProgramIndex(sName)

            If index <> -1 Then
                m_oProgList(index) = value
            End If
        End Set
    End Property
#End Region

#Region "Private Methods "

    ''' <summary>
    ''' True unless an existing program in the same group has a greater Type; with types 1 and 2 in
    ''' one group, only the type 2 program is top level.
    ''' </summary>
    Private Function IsTopLevelProgram(ByVal sGroup As String, ByVal oType As Program.ProgramType) As Boolean
        Dim oProg As Program
        Dim bResult As Boolean = True

        For Each oProg In m_oProgList
            If (String.Compare(oProg.Group, sGroup, True) = 0) And (oProg.Type > oType) And (oProg.IsExisting) Then
                bResult = False
                Exit For
            End If
        Next
        Return bResult
    End Function


    Private Function FindProgramIndex(ByVal sName As String) As Integer
        Dim index As Integer = -1
        Dim i As Integer

        ' Both the argument and each stored name go through Program.GetName before comparing; the
        ' first match's index is returned, or -1.
        sName = Program.GetName(sName)
        For i = 0 To m_oProgList.Count - 1 Step 1
            If String.Compare(Program.GetName(m_oProgList(i).Name), sName, True) = 0 Then
                index = i
                Exit For
            End If
        Next
        Return index
    End Function
#End Region

End Class
