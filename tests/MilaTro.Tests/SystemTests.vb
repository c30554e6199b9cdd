Imports System.IO

''' <summary>
''' 009: the Encryptor that the client-server protocol uses, RegistryHandler under Mono's registry,
''' InstanceHandler, Messenger and FileHandler.
''' </summary>
Public Class SystemTests

    <Fact>
    Public Sub Encryptor_DecryptsWhatItEncrypted()
        Dim oEncryptor As New Encryptor
        Dim sText As String = "{""Symbol"":""ABC"",""Type"":1}"
        ' The JSON is a message of the kind the client-server protocol sends, encrypted with the
        ' key a new Encryptor starts with.
        Dim sCipher As String = oEncryptor.Encrypt(sText)

        Assert.NotEqual(sText, sCipher)
        Assert.Equal(sText, oEncryptor.Decrypt(sCipher))

        ' Another key can't read it back.
        Dim oOther As New Encryptor With {.Key = "another key"}
        ' ThrowsAny passes whether Decrypt throws or returns different text, since a failed
        ' Assert.Equal throws too.
        Assert.ThrowsAny(Of Exception)(Sub() Assert.Equal(sText, oOther.Decrypt(sCipher)))
    End Sub

    <Fact>
    Public Sub RegistryHandler_ReadsBackEachValueType()
        Dim oRegistry As New RegistryHandler With {.Company = "ZalvaRoTests", .AppName = "MilaTro", .AppTitle = "MilaTro"}
        oRegistry.SubDir = "Values"
        Assert.True(oRegistry.IsOpen)

        ' Each value is written with the type it will be read back as, and each write returns
        ' whether it succeeded.
        Assert.True(oRegistry.SetValue("Text", "abc", RegistryHandler.ValueType.String))
        Assert.True(oRegistry.SetValue("Number", 42, RegistryHandler.ValueType.Integer))
        Assert.True(oRegistry.SetValue("Flag", True, RegistryHandler.ValueType.Boolean))
        Assert.True(oRegistry.SetValue("Colour", Color.FromArgb(10, 20, 30), RegistryHandler.ValueType.Color))
        Assert.True(oRegistry.SetValue("Day", New Date(2024, 3, 5, 14, 30, 0), RegistryHandler.ValueType.Date))
        ' Closing the writer before a second handler opens the same key makes the reads below come
        ' from what was stored, not from this handler.
        oRegistry.Close()

        ' A new handler opens the same key and reads each value back as its type.
        Dim oReader As New RegistryHandler With {.Company = "ZalvaRoTests", .AppName = "MilaTro", .AppTitle = "MilaTro"}
        oReader.SubDir = "Values"
        Assert.Equal("abc", oReader.GetValue("Text", "", RegistryHandler.ValueType.String))
        Assert.Equal(42, oReader.GetValue("Number", 0, RegistryHandler.ValueType.Integer))
        Assert.Equal(True, oReader.GetValue("Flag", False, RegistryHandler.ValueType.Boolean))
        ' Colours are compared as ARGB numbers because Color equality also weighs a colour's name
        ' and known-colour state, not just its channels.
        Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb(), CType(oReader.GetValue("Colour", Color.Empty, RegistryHandler.ValueType.Color), Color).ToArgb())
        ' Dates keep their day only.
        Assert.Equal(New Date(2024, 3, 5), oReader.GetValue("Day", Date.MinValue, RegistryHandler.ValueType.Date))
        ' A missing value or one that doesn't parse gives the default.
        Assert.Equal(7, oReader.GetValue("Missing", 7, RegistryHandler.ValueType.Integer))
        ' "Text" holds "abc", which is not an integer, so the default 5 comes back.
        Assert.Equal(5, oReader.GetValue("Text", 5, RegistryHandler.ValueType.Integer))
        Assert.True(oReader.ClearValue("Text"))
        ' ClearValue returns whether it removed a value: true the first time, false once the value
        ' is gone.
        Assert.False(oReader.ClearValue("Text"))
        oReader.Close()
    End Sub

    <Fact>
    Public Sub InstanceHandler_ASecondRunOfTheSameTitleIsRefused()
        ' A fresh GUID in the title keeps this test from clashing with any other instance,
        ' including one left from an earlier run.
        Dim sTitle As String = "MilaTro Test " & Guid.NewGuid.ToString("N")
        Using oUi As New UiHelper
            Dim oFirst As New InstanceHandler With {.Title = sTitle}
            Assert.True(oFirst.Run())
            ' The refused run shows a message box, which UiHelper's timer answers with OK and
            ' records together with its title and buttons.
            Assert.False(New InstanceHandler With {.Title = sTitle}.Run())
            Assert.Equal({sTitle & " is already running!"}, oUi.Messages.ToArray)
            Assert.Equal({sTitle & ": OK"}, oUi.Titles.ToArray)
            ' One that needn't be the only one runs.
            Assert.True(New InstanceHandler With {.Title = sTitle, .IsUnique = False}.Run())
        End Using
    End Sub

    <Fact>
    Public Sub Messenger_ShowsTheButtonsAsked_AndGivesTheOnePressed()
        ' The helper answers every message box with No, and ShowMessage hands that back as its
        ' result.
        Using oUi As New UiHelper With {.Answer = DialogResult.No}
            Assert.Equal(DialogResult.No, Messenger.ShowMessage("Save the layout?", Messenger.MessageType.Question, Messenger.ButtonType.YesNo))
            Messenger.ShowMessageEx("Try again?", "Layout", Messenger.MessageType.Error, Messenger.ButtonType.RetryCancel)
            Messenger.ShowMessageEx("Saved.")
            Assert.Equal({"Save the layout?", "Try again?", "Saved."}, oUi.Messages.ToArray)
            ' Without a title, both take the first word of the product's name.
            Dim sProduct As String = oUi.Titles(0).Split(":"c)(0)
            ' Titles are recorded as "title: buttons", so the product's word is read from the
            ' first entry and not written into the test.
            Assert.Equal({sProduct & ": YesNo", "Layout: RetryCancel", sProduct & ": OK"}, oUi.Titles.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub FileHandler_WritesOnlyToAFileThatExists_ReadsItBack_AndCopiesIt()
        ' A random folder under the temp path gives the test a tree of its own.
        Dim sRoot As String = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)
        Directory.CreateDirectory(sRoot)
        ' The working directory is saved and restored in Finally, so any change made through
        ' FileHandler does not carry into later tests.
        Dim sCurrent As String = Directory.GetCurrentDirectory
        Try
            Dim oFile As New FileHandler With {.RootDir = sRoot, .Folder = "Data", .FileName = "Notes.txt"}
            oFile.CreateFolder()
            Assert.True(Directory.Exists(Path.Combine(sRoot, "Data")))
            ' Writing before CreateFile must leave no file behind, which the next line checks.
            oFile.WriteToFile("early")
            Assert.False(oFile.IsFileExisting)
            oFile.CreateFile()
            oFile.WriteToFile("ACME 12.50")
            Assert.Equal("ACME 12.50", oFile.ReadFromFile)
            Assert.Equal("ACME 12.50", File.ReadAllText(Path.Combine(sRoot, "Data", "Notes.txt")))

            ' The New* properties name the copy's target, here the same folder under another name.
            oFile.NewRootDir = sRoot
            oFile.NewFolder = "Data"
            oFile.NewFileName = "Notes.bak"
            oFile.CopyFile()
            Assert.Equal("ACME 12.50", File.ReadAllText(Path.Combine(sRoot, "Data", "Notes.bak")))
            ' Paths join the root, folder, name and extension, with the slashes around them trimmed.
            Assert.Equal(sRoot & "\Data\Layout.tsf", oFile.GetFilePath("\Data\", "Layout", "tsf"))
            ' A missing file reads as empty.
            Assert.Equal("", New FileHandler With {.FilePath = Path.Combine(sRoot, "None.txt")}.ReadFromFile)
        Finally
            Directory.SetCurrentDirectory(sCurrent)
        End Try
    End Sub

End Class
