Friend Module Html

    Friend Enum BrowserEmulation
        [Default] = 11001
    End Enum

    ''' <summary>
    ''' Sets the browser emulation mode of this program (the value named after its file) for the
    ''' current user.
    ''' </summary>
    Friend Sub SetBrowserFeatureControl(mode As BrowserEmulation)
        Dim programFile As String = IO.Path.GetFileName(Process.GetCurrentProcess().MainModule.FileName)
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION")
            key.SetValue(programFile, CInt(mode), Microsoft.Win32.RegistryValueKind.DWord)
        End Using
    End Sub

End Module
