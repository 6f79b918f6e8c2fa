Friend Module FeatureFlags

    Private _capsLockShown As Boolean

    ''' <summary>
    ''' The state of a virtual key: nonzero when down or toggled on.
    ''' </summary>
    Friend Declare Function GetKeyState Lib "user32" (virtualKey As Integer) As Short
    Private Declare Unicode Function FindWindow Lib "user32" Alias "FindWindowW" (className As String, windowName As String) As IntPtr

    ''' <summary>
    ''' The handle of the top-level window with this class and title (Nothing matches any).
    ''' </summary>
    Friend Function GetWindowHandle(className As String, title As String) As IntPtr
        Return FindWindow(className, title)
    End Function

    ''' <summary>
    ''' Tells the user once, in a message box, when Caps Lock is on.
    ''' </summary>
    Friend Sub yazuyarigoster()
        If _capsLockShown OrElse GetKeyState(Forms.Keys.CapsLock) = 0 Then Return
        _capsLockShown = True
        MessageBox.Show("Caps Lock is on.", String.Empty, MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub

End Module
