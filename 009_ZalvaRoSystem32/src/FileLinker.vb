#Region " Imports "

Imports System.Windows.Forms

#End Region

''' -----------------------------------------------------------------------------
''' Class	 : FileLink
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' The FileLink class provides functions to load/unload file links.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class FileLinker

#Region " Shared Methods "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This method opens a file with the default application if any.
    ''' </summary>
    ''' <param name="sFilePath">Specifies the File path.</param>
    ''' <param name="sArguments">Specifies the arguments to pass to the program.</param>
    ''' <param name="oWindowStyle">Specifies the window style.</param>
    ''' <returns>True if the file is opened with success, otherwise returns False.</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function Load(ByVal sFilePath As String, Optional ByVal sArguments As String = "", _
                                Optional ByVal oWindowStyle As ProcessWindowStyle = ProcessWindowStyle.Normal) As Boolean
        Dim bIsSuccess As Boolean = False

        Try
            ' Set the process information.
            Dim oPInfo As New ProcessStartInfo
            ' Set the filename.
            oPInfo.FileName = sFilePath
            oPInfo.Arguments = sArguments
            oPInfo.UseShellExecute = True
            oPInfo.WindowStyle = oWindowStyle

            ' Attempt to start the process.
            Process.Start(oPInfo)
            bIsSuccess = True
        Catch ex As System.ComponentModel.Win32Exception When Environment.OSVersion.Platform = PlatformID.Unix AndAlso sFilePath <> "xdg-open"
            ' Mono's shell execute hands no web page or document to an opener of its own: give it
            ' to the desktop's.
            bIsSuccess = Load("xdg-open", """" & sFilePath & """ " & sArguments, oWindowStyle)
        Catch ex As Exception
            ' Trap all exceptions.
        End Try

        ' Return value to the caller.
        Return (bIsSuccess)
    End Function
#End Region

End Class
