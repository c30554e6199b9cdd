''' <summary>
''' 009: the Encryptor that the client-server protocol uses, and RegistryHandler under Mono's registry.
''' </summary>
Public Class SystemTests

    <Fact>
    Public Sub Encryptor_DecryptsWhatItEncrypted()
        Dim oEncryptor As New Encryptor
        Dim sText As String = "{""Symbol"":""ABC"",""Type"":1}"
        Dim sCipher As String = oEncryptor.Encrypt(sText)

        Assert.NotEqual(sText, sCipher)
        Assert.Equal(sText, oEncryptor.Decrypt(sCipher))

        ' Another key can't read it back.
        Dim oOther As New Encryptor With {.Key = "another key"}
        Assert.ThrowsAny(Of Exception)(Sub() Assert.Equal(sText, oOther.Decrypt(sCipher)))
    End Sub

    <Fact>
    Public Sub RegistryHandler_ReadsBackEachValueType()
        Dim oRegistry As New RegistryHandler With {.Company = "ZalvaRoTests", .AppName = "MilaTro", .AppTitle = "MilaTro"}
        oRegistry.SubDir = "Values"
        Assert.True(oRegistry.IsOpen)

        Assert.True(oRegistry.SetValue("Text", "abc", RegistryHandler.ValueType.String))
        Assert.True(oRegistry.SetValue("Number", 42, RegistryHandler.ValueType.Integer))
        Assert.True(oRegistry.SetValue("Flag", True, RegistryHandler.ValueType.Boolean))
        Assert.True(oRegistry.SetValue("Colour", Color.FromArgb(10, 20, 30), RegistryHandler.ValueType.Color))
        Assert.True(oRegistry.SetValue("Day", New Date(2024, 3, 5, 14, 30, 0), RegistryHandler.ValueType.Date))
        oRegistry.Close()

        ' A new handler opens the same key and reads each value back as its type.
        Dim oReader As New RegistryHandler With {.Company = "ZalvaRoTests", .AppName = "MilaTro", .AppTitle = "MilaTro"}
        oReader.SubDir = "Values"
        Assert.Equal("abc", oReader.GetValue("Text", "", RegistryHandler.ValueType.String))
        Assert.Equal(42, oReader.GetValue("Number", 0, RegistryHandler.ValueType.Integer))
        Assert.Equal(True, oReader.GetValue("Flag", False, RegistryHandler.ValueType.Boolean))
        Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb(), CType(oReader.GetValue("Colour", Color.Empty, RegistryHandler.ValueType.Color), Color).ToArgb())
        ' Dates keep their day only.
        Assert.Equal(New Date(2024, 3, 5), oReader.GetValue("Day", Date.MinValue, RegistryHandler.ValueType.Date))
        ' A missing value or one that doesn't parse gives the default.
        Assert.Equal(7, oReader.GetValue("Missing", 7, RegistryHandler.ValueType.Integer))
        Assert.Equal(5, oReader.GetValue("Text", 5, RegistryHandler.ValueType.Integer))
        Assert.True(oReader.ClearValue("Text"))
        Assert.False(oReader.ClearValue("Text"))
        oReader.Close()
    End Sub

End Class
