' Stores and reads per-user application settings under HKEY_CURRENT_USER, converting typed values
' to and from forms the registry can hold. Open builds a key path from RootDir, Company, the app
' part and SubDir, then opens that key writable or creates it, and keeps it in oRegistry.
' SetValue, GetValue and ClearValue act on that one key and do nothing while it is closed. Every
' public method swallows exceptions and reports failure through its return value or the caller's
' default. Company must be set before Open, and changing SubDir afterwards reopens the key at
' once.
Imports System.Drawing
Imports ZalvaRo.Objects

Public Class RegistryHandler

   ''' <summary>
   ''' Selects the conversion GetFormattedValue applies; Default passes the value through unchanged
   ''' in both directions.
   ''' </summary>
   Enum ValueType
      [Default] = 1
      [String] = 2
      [Integer] = 3
      [Long] = 4
      [Double] = 5
      [Date] = 6
      Color = 7
      [Boolean] = 8
   End Enum

   Public Structure App
      Public Name As String
      Public Title As String
      Dim FolderPath As String
      Public FilePath As String
   End Structure

#Region "Fields"

   ''' <summary>
   ''' The currently open key; Nothing means closed, which IsOpen reports and which turns every
   ''' value operation into a no-op.
   ''' </summary>
   Private oRegistry As Microsoft.Win32.RegistryKey
   ''' <summary>
   ''' Hive that every path is relative to; Open does nothing while this is Nothing.
   ''' </summary>
   Private m_rkRoot As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
   Private m_sCompany As String
   Private m_sAppName As String
   Private m_sAppTitle As String
   ''' <summary>
   ''' First path segment; an empty RootDir is simply left out of the path.
   ''' </summary>
   Private m_sRootDir As String = "Software"
   Private m_sSubDir As String

#End Region

#Region "Properties"

   Public Property Company() As String
      Get
         Return m_sCompany
      End Get
      Set(ByVal value As String)
         m_sCompany = value
      End Set
   End Property

   Public Property AppName() As String
      Get
         Return m_sAppName
      End Get
      Set(ByVal value As String)
         m_sAppName = value
      End Set
   End Property

   Public Property AppTitle() As String
      Get
         Return m_sAppTitle
      End Get
      Set(ByVal value As String)
         m_sAppTitle = value
      End Set
   End Property

   Public Property RootDir() As String
      Get
         Return m_sRootDir
      End Get
      Set(ByVal value As String)
         m_sRootDir = value
      End Set
   End Property

   Public Property SubDir() As String
      Get
         Return m_sSubDir
      End Get
      Set(ByVal value As String)
         'disposal of old registry is dependant on different key after subdir change 
         'if subdir is changed then reload the new key 
         Dim bIsCloseNeeded As Boolean = IIf(String.Compare(m_sSubDir, value, True) = 0, False, True)
         m_sSubDir = value
         ' The comparison ignores case, so changing "Prefs" to "PREFS" keeps the current key; any
         ' real change calls Open even if the key was never opened, and Open fails quietly while
         ' Company is empty.
         If bIsCloseNeeded Then Open()
      End Set
   End Property

#End Region

#Region "Public Properties"

   Public ReadOnly Property IsOpen() As Boolean
      Get
         Return Not IsNothing(oRegistry)
      End Get
   End Property

#End Region

#Region "Public Methods"

   ''' <summary>
   ''' Returns True only when a key ended up open; a missing Company or an empty path returns False,
   ''' with any old key already closed.
   ''' </summary>
   Public Function Open() As Boolean
      Dim bIsSuccess As Boolean = False
      Dim sRegistryPath As String

      'disposal of old registry is dependant on different key after subdir change 
      'if registry is open then dispose the old one
      If Not IsNothing(oRegistry) Then Me.Close()

      If Not IsNothing(m_rkRoot) And Not String.IsNullOrEmpty(Me.Company) Then
         sRegistryPath = GetPath()

         If Not String.IsNullOrEmpty(sRegistryPath) Then

            Try
               ' Opened writable so SetValue and ClearValue work; Nothing here means the key does
               ' not exist yet, so it is created.
               oRegistry = m_rkRoot.OpenSubKey(sRegistryPath, True)

               If IsNothing(oRegistry) Then
                  oRegistry = m_rkRoot.CreateSubKey(sRegistryPath)
               End If

               If Not IsNothing(oRegistry) Then
                  bIsSuccess = True

               End If

            Catch ex As Exception

            End Try

         End If

      End If

      Return bIsSuccess

   End Function

   ''' <summary>
   ''' Returns True even when no key was open, so callers can call it unconditionally.
   ''' </summary>
   Public Function Close() As Boolean
      Dim bIsSuccess As Boolean = False

      Try

         If Not IsNothing(oRegistry) Then
            oRegistry.Close()
            oRegistry = Nothing
         End If

         bIsSuccess = True

      Catch ex As Exception

      End Try

      Return bIsSuccess

   End Function

   ''' <summary>
   ''' Converts with bIsOutput True, so Long, Double, Date and Boolean are written as strings and
   ''' Integer as a number; if the value fails its type check the conversion yields Nothing,
   ''' RegistryKey.SetValue throws, and the result stays False.
   ''' </summary>
   Public Function SetValue(ByVal sName As String, _
                            ByVal oValue As Object, _
                            Optional ByVal oType As ValueType = ValueType.Default) As Boolean
      Dim bIsSuccess As Boolean = False

      Try

         If Not IsNothing(oRegistry) Then
            oRegistry.SetValue(sName, GetFormattedValue(oValue, Nothing, oType, True))
            bIsSuccess = True
         End If

      Catch ex As Exception

      End Try

      Return bIsSuccess

   End Function

   ''' <summary>
   ''' Starts from oDefault, so a closed key, a missing value (RegistryKey.GetValue gives Nothing)
   ''' or a failed conversion all return the caller's default, e.g. GetValue("Width", 800,
   ''' ValueType.Integer) gives 800 when Width holds "wide".
   ''' </summary>
   Public Function GetValue(ByVal sName As String, _
                            Optional ByVal oDefault As Object = Nothing, _
                            Optional ByVal oType As ValueType = ValueType.Default) As Object

      GetValue = oDefault

      Try

         If Not IsNothing(oRegistry) Then
            GetValue = GetFormattedValue(oRegistry.GetValue(sName), oDefault, oType)
         End If

      Catch ex As Exception

      End Try

      Return GetValue

   End Function

   ''' <summary>
   ''' DeleteValue throws when the name is absent, so False means either a closed key or no such
   ''' value.
   ''' </summary>
   Public Function ClearValue(ByVal sName As String) As Boolean
      Dim bIsSuccess As Boolean = False

      Try

         If Not IsNothing(oRegistry) Then
            oRegistry.DeleteValue(sName)
            bIsSuccess = True
         End If

      Catch ex As Exception

      End Try

      Return bIsSuccess

   End Function

#End Region

#Region "Private Methods"

   ''' <summary>
   ''' Joins the non-empty parts with backslashes and trims the trailing one: RootDir "Software",
   ''' Company "C", SubDir "S" and no app part give "Software\C\S".
   ''' </summary>
   Private Function GetPath() As String

      GetPath = ""

      If Not String.IsNullOrEmpty(m_sRootDir) Then GetPath += m_sRootDir & "\"
      If Not String.IsNullOrEmpty(m_sCompany) Then GetPath += m_sCompany & "\"
      If Not String.IsNullOrEmpty(m_sAppName) Then GetPath += m_sAppTitle & "\"
      If Not String.IsNullOrEmpty(m_sSubDir) Then GetPath += m_sSubDir & "\"

      Return GetPath.Trim.Trim("\"c)

   End Function

   ''' <summary>
   ''' Converts in both directions: bIsOutput True prepares a value for writing, False turns a
   ''' stored value back into the requested type, and a value that fails its check keeps oDefault.
   ''' </summary>
   Private Function GetFormattedValue(ByVal oValue As Object, _
                               ByVal oDefault As Object, _
                               ByVal oType As ValueType, _
                               Optional ByVal bIsOutput As Boolean = False) As Object
      GetFormattedValue = oDefault

      If Not IsNothing(oValue) Then

         Select Case oType

            Case ValueType.String
               GetFormattedValue = oValue.ToString()

            Case ValueType.Integer
               If IsNumeric(oValue) Then
                  GetFormattedValue = CInt(oValue)
               End If

            Case ValueType.Long
               If IsNumeric(oValue) Then
                  If bIsOutput Then
                     GetFormattedValue = oValue.ToString()
                  Else
                     GetFormattedValue = CLng(oValue)
                  End If
               End If

            Case ValueType.Double
               If IsNumeric(oValue) Then
                  If bIsOutput Then
                     GetFormattedValue = oValue.ToString()
                  Else
                     GetFormattedValue = CDbl(oValue)
                  End If
               End If

            Case ValueType.Date
               ' Written as a short date string in the current culture and parsed back through
               ' IsDate and CDate.
               If IsDate(oValue) Then
                  If bIsOutput Then
                     GetFormattedValue = CDate(oValue).ToShortDateString()
                  Else
                     GetFormattedValue = CDate(oValue)
                  End If
               End If

            ' No type check here; conversion is left entirely to ColorTranslatorEx, and a read
            ' passes the stored value as a string.
            Case ValueType.Color
               If bIsOutput Then
                  GetFormattedValue = ColorTranslatorEx.ToInt(oValue)
               Else
                  GetFormattedValue = ColorTranslatorEx.FromInt(oValue.ToString)
               End If

            Case ValueType.Boolean
               If bIsOutput Then
                  GetFormattedValue = oValue.ToString()
               Else
                  ' Only the text True or False, in any letter case, is accepted on read; anything
                  ' else, such as "1", keeps oDefault.
                  If String.Compare(oValue.ToString, "True", True) = 0 Or _
                     String.Compare(oValue.ToString, "False", True) = 0 Then
                     GetFormattedValue = CBool(oValue)
                  End If

               End If

            Case Else
               GetFormattedValue = oValue

         End Select

      End If

   End Function

   ''' <summary>
   ''' Returns everything before the last backslash, or an empty string when there is none: "a\b\c"
   ''' gives "a\b".
   ''' </summary>
   Private Function GetFolderPath(ByVal sPath As String) As String
      Dim sFolderPath As String = ""

      If Not String.IsNullOrEmpty(sPath) AndAlso sPath.IndexOf("\") <> -1 Then
         sFolderPath = sPath.Substring(0, sPath.LastIndexOf("\"))
      End If

      Return sFolderPath
   End Function

#End Region

End Class
