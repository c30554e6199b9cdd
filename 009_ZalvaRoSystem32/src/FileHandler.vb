Imports System.IO

''' -----------------------------------------------------------------------------
''' Class	 : FileHandler
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The FileHandler class handles all file related activity.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class FileHandler

#Region " Variables "
    Private m_sRootDir As String
    Private m_sNewRootDir As String
    Private m_sFolder As String
    Private m_sNewFolder As String
    Private m_sFileName As String
    Private m_sNewFileName As String
    Private m_sFilePath As String
    Private m_sNewFilePath As String
    Private m_sFileExt As String

#End Region

#Region " Properties "
    ''' <summary>
    ''' Gets or sets the FileHandler's RootDir property.
    ''' </summary>
    ''' <value>The new value for the RootDir property.</value>
    ''' <remarks>This is the data folders or drives.</remarks>
    Public Property RootDir() As String
        Get
            Return (m_sRootDir)
        End Get
        Set(ByVal value As String)
            m_sRootDir = value
            If (String.IsNullOrEmpty(m_sRootDir) = False) Then
                System.IO.Directory.SetCurrentDirectory(m_sRootDir)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the FileHandler's NewRootDir property.
    ''' </summary>
    ''' <value>The new value for the NewRootDir property.</value>
    ''' <remarks>This is the data folders or drives.</remarks>
    Public Property NewRootDir() As String
        Get
            Return (m_sNewRootDir)
        End Get
        Set(ByVal value As String)
            m_sNewRootDir = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the FileHandler's Folder property.
    ''' </summary>
    ''' <value>The new value for the Folder property.</value>
    Public Property Folder() As String
        Get
            Return (m_sFolder)
        End Get
        Set(ByVal value As String)
            m_sFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the FileHandler's NewFolder property.
    ''' </summary>
    ''' <value>The new value for the NewFolder property.</value>
    Public Property NewFolder() As String
        Get
            Return (m_sNewFolder)
        End Get
        Set(ByVal value As String)
            m_sNewFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the FileHandler's FileName property.
    ''' </summary>
    ''' <value>The new value for the FileName property.</value>
    Public Property FileName() As String
        Get
            Return (m_sFileName)
        End Get
        Set(ByVal value As String)
            m_sFileName = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the FileHandler's NewFileName property.
    ''' </summary>
    ''' <value>The new value for the NewFileName property.</value>
    Public Property NewFileName() As String
        Get
            Return (m_sNewFileName)
        End Get
        Set(ByVal value As String)
            m_sNewFileName = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the FileHandler's FilePath property.
    ''' </summary>
    ''' <value>The new value for the FilePath property.</value>
    ''' <remarks>The file path includes the Rootdir, Folder, and FileName.</remarks>
    Public Property FilePath() As String
        Get
            If (String.IsNullOrEmpty(m_sFilePath) = True) Then
                Return MyFilePath(True)
            Else
                Return (m_sFilePath)
            End If
        End Get
        Set(ByVal value As String)
            m_sFilePath = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the FileHandler's NewFilePath property.
    ''' </summary>
    ''' <value>The new value for the NewFilePath property.</value>
    ''' <remarks>The file path includes the Rootdir, Folder, and FileName.</remarks>
    Public Property NewFilePath() As String
        Get
            If (String.IsNullOrEmpty(m_sNewFilePath) = True) Then
                Return MyNewFilePath(True)
            Else
                Return (m_sNewFilePath)
            End If
        End Get
        Set(ByVal value As String)
            m_sNewFilePath = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the FileHandler's FileExt property.
    ''' </summary>
    ''' <value>The new value for the FileExt property.</value>
    Public Property FileExt() As String
        Get
            Return (m_sFileExt)
        End Get
        Set(ByVal value As String)
            m_sFileExt = value
        End Set
    End Property

#End Region

#Region " Constructor "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Creates a new FileHandler object.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub New()
        m_sRootDir = String.Empty
        m_sNewRootDir = String.Empty
        m_sFolder = String.Empty
        m_sNewFolder = String.Empty
        m_sFileName = String.Empty
        m_sNewFileName = String.Empty
        m_sFilePath = String.Empty
        m_sNewFilePath = String.Empty
        m_sFileExt = String.Empty
    End Sub
#End Region

#Region " Public Methods "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method creates a folder under the RootDir property path.
    ''' </summary>
    ''' <remarks>Make sure that Foldername, and PathFilename properties are set before calling this method.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub CreateFolder()
        ' Create folder under the root directory; the current directory stays as it is.
        System.IO.Directory.CreateDirectory(MyFilePath(False))
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method copies a file.
    ''' </summary>
    ''' <remarks>Make sure that NewFile is reset before calling this method.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub CopyFile()
        ' Copy the file to its new path.
        System.IO.File.Copy(MyFilePath(), MyNewFilePath)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method creates a new file.
    ''' </summary>
    ''' <remarks>Make sure that Filename property is set before calling this method.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub CreateFile()
        ' Specify the file to create.
        Dim sPath As String = MyFilePath()
        Dim oWriter As StreamWriter = File.CreateText(sPath)
        oWriter.Close()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method reads from the file.
    ''' </summary>
    ''' <remarks>Make sure that FilePath property is set before calling this method.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Function ReadFromFile() As String
        ' Initialize filedata.
        Dim sFileData As String = ""
        ' Specify the file to read from.
        Dim sPath As String = MyFilePath()
        If (File.Exists(sPath)) Then
            ' Open the file to read from. 
            Dim oReader As StreamReader = New StreamReader(sPath)
            sFileData = oReader.ReadToEnd()
            oReader.Close()
        End If

        Return (sFileData)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method writes to an existing file.
    ''' </summary>
    ''' <remarks>Make sure that PathFilename is set, and the file exists before calling this method.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub WriteToFile(ByVal sData As String)
        ' Specify the file to write to.
        Dim sPath As String = MyFilePath()
        If (File.Exists(sPath)) Then
            ' Open the file to write to.
            Dim oWriter As StreamWriter = New StreamWriter(sPath)
            oWriter.Write(sData)
            oWriter.Close()
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method checks if a file is existing or not.
    ''' </summary>
    ''' <returns>True if the file exists, otherwise returns False.</returns>
    ''' <remarks>Make sure that FilePath property is set before calling this method.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Function IsFileExisting() As Boolean
        Return System.IO.File.Exists(MyFilePath)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method gets the file path including the Rootdir, Folder, and FileName property settings.
    ''' </summary>
    ''' <returns>The file path based from the Rootdir, Folder, and Filename property settings.</returns>
    ''' <remarks>Make sure that Rootdir, Folder, and FileName are set before calling this method.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Function GetPath() As String
        Dim sPath As String = GetDir()

        ' Trim pathfilename of invalid characters.
        m_sFolder = m_sFolder.Trim().Trim(Chr(92)).Trim(Chr(47))
        m_sFileName = m_sFileName.Trim().Trim(Chr(92)).Trim(Chr(47))
        If (String.IsNullOrEmpty(m_sFolder) = False) Then
            sPath &= "\" & m_sFolder & "\" & m_sFileName & _
                        IIf(String.IsNullOrEmpty(m_sFileExt) = False, "." & m_sFileExt, "")
        Else
            sPath &= "\" & m_sFileName & _
                        IIf(String.IsNullOrEmpty(m_sFileExt) = False, "." & m_sFileExt, "")
        End If

        Return (sPath)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method gets the file path including the Folder, FileName, and FileExt property settings.
    ''' </summary>
    ''' <param name="sFolder">Specifies the Folder path.</param>
    ''' <param name="sFileName">Specifies the FileName.</param>
    ''' <param name="sFileExt">Specifies the file extension.</param>
    ''' <returns>The file path based from the Rootdir and Folder property settings before piping it with sParam string.</returns>
    ''' <remarks>Make sure that Rootdir and Folder are set before calling this method.</remarks>
    ''' -----------------------------------------------------------------------------
    Public Function GetFilePath(Optional ByVal sFolder As String = "", Optional ByVal sFileName As String = "", Optional ByVal sFileExt As String = "") As String
        Dim sPath As String = GetDir()

        ' Trim pathfilename of invalid characters.
        sFolder = sFolder.Trim().Trim(Chr(92)).Trim(Chr(47))
        sFileName = sFileName.Trim().Trim(Chr(92)).Trim(Chr(47))

        If (String.IsNullOrEmpty(sFolder) = False) Then
            sPath &= "\" & sFolder & "\" & sFileName & _
                        IIf(String.IsNullOrEmpty(sFileExt) = False, "." & sFileExt, "")
        Else
            sPath &= "\" & sFileName & _
                        IIf(String.IsNullOrEmpty(sFileExt) = False, "." & sFileExt, "")
        End If

        Return (sPath)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method gets the current directory of the program.
    ''' </summary>
    ''' <returns>The current directory of the program.</returns>
    ''' -----------------------------------------------------------------------------
    Public Function GetCurrentDirectory() As String
        ' Returns the directory of the executing program.
        Dim sCurrentDir As String = System.Windows.Forms.Application.ExecutablePath()
        If (String.IsNullOrEmpty(sCurrentDir) = False) Then
            ' The path's own separator: "\" on Windows, "/" under Mono.
            Dim iPos = sCurrentDir.LastIndexOf(Path.DirectorySeparatorChar)
            If (iPos > 0) Then
                sCurrentDir = sCurrentDir.Substring(0, iPos)
            End If
        End If

        Return (sCurrentDir)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method gets the application data directory of the program.
    ''' </summary>
    ''' <returns>The application data directory of the program.</returns>
    ''' -----------------------------------------------------------------------------
    Public Function GetAppDataDirectory() As String
        ' Returns the application data folder.
        Return (System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData))
    End Function
#End Region

#Region " Private Methods "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method returns the RootDir property if it is set, otherwise returns the CurrentDirectory.
    ''' </summary>
    ''' <returns>The RootDir property if it is set, otherwise returns the CurrentDirectory.</returns>
    ''' -----------------------------------------------------------------------------
    Private Function GetDir() As String
        Return (IIf(String.IsNullOrEmpty(m_sRootDir) = False, m_sRootDir, GetCurrentDirectory()))
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method returns the NewRootDir property if it is set, otherwise returns the CurrentDirectory.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function GetNewDir() As String
        Return (IIf(String.IsNullOrEmpty(m_sNewRootDir) = False, m_sNewRootDir, GetCurrentDirectory()))
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method formats a directory to be pleasing to the eyes.
    ''' </summary>
    ''' <param name="sDir">Specifies the directory to format.</param>
    ''' <returns>A directory that is properly formatted.</returns>
    ''' -----------------------------------------------------------------------------
    Private Function FormatDir(ByVal sDir As String) As String
        Dim sNewDir As String = sDir
        Dim cTchars As Char() = New Char(0) {}

        ' Trim the Rootdir property to get rid of any "\" at the beginning of the path (keeping a leading "\\" of a
        ' network path), then concatenate "\" character to the end for proper formatting.
        cTchars(0) = Chr(92)
        sNewDir = If(sNewDir.StartsWith("\\"), "\\", "") & sNewDir.Trim(cTchars) & "\"

        Return (sNewDir)
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method constructs a file path using Rootdir, Folderm and Filename. 
    ''' </summary>
    ''' <param name="bIncudeFileName">Specifies if the File name is included in the path.</param>
    ''' <returns>Returns a file path constructed from Rootdir, Folderm and Filename properties.</returns>
    ''' -----------------------------------------------------------------------------
    Private Function MyFilePath(Optional ByVal bIncudeFileName As Boolean = True) As String
        If (String.IsNullOrEmpty(m_sFilePath) = False) Then
            Return (m_sFilePath)
        Else
            Return (FormatDir(GetDir()) & FormatDir(m_sFolder) & _
                        IIf(bIncudeFileName = True, m_sFileName, ""))

        End If
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method constructs a file path using NewRootdir, NewFolder and NewFilename property settings. 
    ''' </summary>
    ''' <param name="bIncudeFileName">Specifies if the File name is included in the path.</param>
    ''' <returns>Returns a file path constructed from NewRootdir, NewFolder and NewFilename properties.</returns>
    ''' -----------------------------------------------------------------------------
    Private Function MyNewFilePath(Optional ByVal bIncudeFileName As Boolean = True) As String
        If (String.IsNullOrEmpty(m_sNewFilePath) = False) Then
            Return (m_sNewFilePath)
        Else
            Return (FormatDir(GetNewDir()) & FormatDir(m_sNewFolder) & _
                            IIf(bIncudeFileName = True, m_sNewFileName, ""))
        End If
    End Function
#End Region

End Class
