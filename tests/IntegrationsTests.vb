Public Class IntegrationsTests

    <Fact>
    Public Sub PasswordCodecDecodesWhatItEncoded()
        Dim encoded = Integrations.PasswordCodec.Encode("app-key-42")

        Assert.NotEqual("app-key-42", encoded)
        Assert.Equal("app-key-42", Integrations.PasswordCodec.Decode(encoded))
    End Sub

    <Fact>
    Public Sub PasswordCodecKeepsAnEmptyValueEmpty()
        Assert.Equal(String.Empty, Integrations.PasswordCodec.Decode(String.Empty))
        Assert.Equal(String.Empty, Integrations.PasswordCodec.Decode(Nothing))
        Assert.Equal(String.Empty, Integrations.PasswordCodec.Encode(String.Empty))
    End Sub

    <Fact>
    Public Sub BrowserEmulationIsWrittenForThisProgram()
        Const KeyPath As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"
        Dim programFile As String = IO.Path.GetFileName(Process.GetCurrentProcess().MainModule.FileName)

        Html.SetBrowserFeatureControl(Html.BrowserEmulation.Default)

        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(KeyPath, True)
            Assert.Equal(11001, key.GetValue(programFile))
            key.DeleteValue(programFile)
        End Using
    End Sub

End Class
