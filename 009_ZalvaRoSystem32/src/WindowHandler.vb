' Tests whether a top-level window with a given class and/or title exists, optionally counting
' only visible windows, and can poll for one until a timeout. Find picks a search from which of
' Class and Title are set. Exact searches go through the FindWindow API, while partial title
' matching lists window titles via EnumWindows. Enumerator is the EnumWindows callback and fills
' the shared m_oActiveWindows collection, which GetActiveWindows clears before each enumeration,
' so an earlier result is replaced by the next call. WaitForWindowToLoad repeats Find and raises
' OnWaitComplete with the outcome.
Imports System
Imports System.Text
Imports System.Threading
Imports System.Collections.ObjectModel
Imports System.Collections.Generic
Imports System.Windows.Forms

Public Class WindowHandler

#Region "Private Win API Functions"

   Private Declare Function FindWindowEx Lib "user32" Alias "FindWindowA" _
                                         (ByVal lpClassName As String, _
                                          ByVal lpWindowName As String) As IntPtr

   Private Declare Function IsWindowVisible Lib "user32.dll" _
                                            (ByVal HWND As IntPtr) As Boolean

   Private Declare Function EnumWindows Lib "user32" _
                                        (ByVal Adress As CallBack, _
                                         ByVal y As Integer) As Integer

   Private Const GWL_STYLE As Integer = (-16)
   Private Const WS_VISIBLE As Integer = &H10000000
   Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" _
                                          (ByVal hWnd As IntPtr, _
                                           ByVal nIndex As IntPtr) As IntPtr

   Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" _
                                          (ByVal hWnd As IntPtr, _
                                           ByVal lpWindowText As StringBuilder, _
                                           ByVal cch As Integer) As Integer

   Private Declare Function GetWindowTextLength Lib "user32" Alias "GetWindowTextLengthA" _
                                                (ByVal hWnd As IntPtr) As Integer

#End Region 'Win API Functions

#Region "Fields"

   ''' <summary>
   ''' Filled only by Enumerator during GetActiveWindows; this same instance is handed to callers.
   ''' </summary>
   Private m_oActiveWindows As New Collection(Of IntPtr)

   Private m_sClass As String = Nothing
   Private m_sTitle As String = Nothing
   ''' <summary>
   ''' Also read by Enumerator, so it filters the window list used for partial title matching.
   ''' </summary>
   Private m_bVisibleOnly As Boolean = True
   Private m_bIsPartialOk As Boolean = False
   ''' <summary>
   ''' Milliseconds WaitForWindowToLoad keeps polling before giving up.
   ''' </summary>
   Private m_nTimeout As Integer = 15000

#End Region

#Region "Events"

   ''' <summary>
   ''' Raised on the calling thread by WaitForWindowToLoad just before it returns, with True if the
   ''' window was found.
   ''' </summary>
   Public Event OnWaitComplete(ByVal bIsLoaded As Boolean)

#End Region 'Events

#Region "Properties"

   Public Property [Class]() As String
      Get
         Return m_sClass
      End Get
      Set(ByVal value As String)
         m_sClass = value
      End Set
   End Property 'Class

   Public Property Title() As String
      Get
         Return m_sTitle
      End Get
      Set(ByVal value As String)
         m_sTitle = value
      End Set
   End Property 'Title

   Public Property VisibleOnly() As Boolean
      Get
         Return m_bVisibleOnly
      End Get
      Set(ByVal value As Boolean)
         m_bVisibleOnly = value
      End Set
   End Property

   Public Property IsPartialOk() As Boolean
      Get
         Return m_bIsPartialOk
      End Get
      Set(ByVal value As Boolean)
         m_bIsPartialOk = value
      End Set
   End Property

   Public Property Timeout() As Integer
      Get
         Return m_nTimeout
      End Get
      Set(ByVal value As Integer)
         m_nTimeout = value
      End Set
   End Property

#End Region 'Properties

#Region "Public Methods"

   Public Sub New()
   End Sub 'New

   ''' <summary>
   ''' Class and Title both set searches by both; Class alone searches by class; otherwise it
   ''' searches by title, even when Title is empty.
   ''' </summary>
   Public Function Find() As Boolean

      If Not String.IsNullOrEmpty(m_sClass) And Not String.IsNullOrEmpty(m_sTitle) Then

         Return FindWindow(m_sClass, m_sTitle, m_bVisibleOnly)

      ElseIf Not String.IsNullOrEmpty(m_sClass) Then

         Return FindByClass()

      End If

      Return FindByTitle()

   End Function 'Find

   Public Function FindByTitle() As Boolean

      ' An exact match goes to the API, which compares the whole title.
      If Not m_bIsPartialOk Then
         Return FindWindowByTitle(m_sTitle, m_bVisibleOnly)

      Else
         Dim bRtn As Boolean
         Dim sTitle As String = m_sTitle
         Dim o As List(Of String)
         o = Me.GetWindowList()

         ' Case-insensitive prefix match: Title "note" matches "Notepad - a.txt" but not "My
         ' Notepad".
         For Each sHWndText As String In o
            If sHWndText.Length >= sTitle.Length AndAlso String.Compare(sHWndText.Substring(0, sTitle.Length), sTitle, True) = 0 Then
               bRtn = True
               Exit For
            End If
         Next sHWndText

         Return bRtn
      End If

      Return False

   End Function

   Public Function FindByClass() As Boolean
      Return FindWindowByClass(m_sClass, m_bVisibleOnly)
   End Function

   Public Function WaitForWindowToLoad() As Object
      Dim bIsFound As Boolean = False
      Dim oStart As DateTime = Date.Now
      Dim oElapsed As TimeSpan

      ' loop until timeout is reached or window is found
      Do
         ' Find runs before the timeout test, so at least one check happens even with a zero
         ' Timeout.
         bIsFound = Find()

         oElapsed = Date.Now - oStart
         If oElapsed.TotalMilliseconds >= m_nTimeout Then Exit Do

         Threading.Thread.Sleep(100)
         ' Pumps messages so a UI thread stays responsive during the wait; with the default 15000
         ' ms the loop runs about 150 times.
         Application.DoEvents()

      Loop Until bIsFound = True

      ' notify the events owner
      RaiseEvent OnWaitComplete(bIsFound)

      ' The Object result always holds a Boolean.
      Return bIsFound

   End Function

   Public Function GetActiveWindows() As Collection(Of IntPtr)
      ' Cleared first because Enumerator only appends.
      m_oActiveWindows.Clear()
      ' Blocks until every top-level window has been passed to Enumerator.
      EnumWindows(AddressOf Me.Enumerator, 0)
      Return m_oActiveWindows
   End Function

   Public Function GetWindowList() As List(Of String)
      Dim oWindowList As New List(Of String)
      Dim oActiveWindows As Collection(Of IntPtr)
      oActiveWindows = Me.GetActiveWindows()

      If Not IsNothing(oActiveWindows) Then
         For Each oWindow As IntPtr In oActiveWindows
            If oWindow <> IntPtr.Zero Then
               Dim nLen As Integer = GetWindowTextLength(oWindow)

               If nLen > 0 Then
                  ' One extra character of capacity leaves room for the terminating null, so a
                  ' 5-character title is read whole.
                  Dim sb As New StringBuilder(String.Empty, nLen + 1)
                  GetWindowText(oWindow, sb, sb.Capacity)
                  Dim sWindowTitle As String = sb.ToString.Trim()

                  ' Titles that are only whitespace are dropped, so list positions need not match
                  ' the handle collection.
                  If Not String.IsNullOrEmpty(sWindowTitle) Then
                     oWindowList.Add(sWindowTitle)
                  End If
               End If

            End If

         Next oWindow

      End If

      Return oWindowList

   End Function

#End Region 'Public Methods

#Region "Public Shared Methods"

   Public Shared Function FindWindowByClass(ByVal sClass As String, Optional ByVal bVisibleOnly As Boolean = True) As Boolean
      Return FindWindow(sClass, Nothing, bVisibleOnly)
   End Function 'FindWindowByClass

   Public Shared Function FindWindowByTitle(ByVal sTitle As String, Optional ByVal bVisibleOnly As Boolean = True) As Boolean
      Return FindWindow(Nothing, sTitle, bVisibleOnly)
   End Function 'FindWindowByTitle

   ''' <summary>
   ''' A zero handle means no match; with bVisibleOnly the found window must also be visible,
   ''' otherwise any match counts.
   ''' </summary>
   Public Shared Function FindWindow(ByVal sClass As String, ByVal sTitle As String, Optional ByVal bVisibleOnly As Boolean = True) As Boolean

      Dim bIsFound As Boolean = False

      Dim oHWnd As IntPtr = FindWindowEx(sClass, sTitle)

      If Not oHWnd = IntPtr.Zero Then
         If bVisibleOnly Then
            bIsFound = IsWindowVisible(oHWnd)
         Else
            bIsFound = True
         End If
      End If

      Return bIsFound

   End Function

#End Region 'Public Shared Methods

#Region "Private Methods"

   ''' <summary>
   ''' Signature EnumWindows expects for its callback; lParam is the 0 passed by GetActiveWindows
   ''' and goes unused.
   ''' </summary>
   Private Delegate Function CallBack(ByVal hWnd As IntPtr, ByVal lParam As Integer) As Boolean

   Private Function Enumerator(ByVal hWnd As IntPtr, ByVal lParam As Integer) As Boolean

      If (Not m_bVisibleOnly) OrElse (IsWindowVisible(hWnd)) Then
         m_oActiveWindows.Add(hWnd)
      End If

      ' Returning True tells EnumWindows to continue to the next window.
      Return True

   End Function 'Enumerator

#End Region 'Private Methods

End Class '#WINDOWHANDLER
