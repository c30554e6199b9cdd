Imports System.IO

Namespace My

    ''' <summary>
    ''' Startup puts the data files that ship with MilaTro (Data\*.tdf beside the program) where
    ''' Main loads them, as an installer would; files already there are kept.
    ''' </summary>
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim oConfig As New ZalvaRo.Common.AppConfig
            Dim sFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), oConfig.Company, oConfig.Title, "Data")
            Directory.CreateDirectory(sFolder)
            For Each sFile As String In Directory.GetFiles(Path.Combine(Application.Info.DirectoryPath, "Data"), "*.tdf")
                If Not File.Exists(Path.Combine(sFolder, Path.GetFileName(sFile))) Then File.Copy(sFile, Path.Combine(sFolder, Path.GetFileName(sFile)))
            Next
        End Sub

    End Class

End Namespace
