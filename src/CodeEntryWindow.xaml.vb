Imports System.Windows

Public NotInheritable Class CodeEntryWindow
    ''' <summary>
    ''' This calls the FeatureFlags routine, not this window's yazuyarigoster, so both labels keep
    ''' their XAML visibility until the first key release.
    ''' </summary>
    Private Sub CodeEntryWindow_SourceInitialized(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SourceInitialized
        FeatureFlags.yazuyarigoster()
    End Sub

    Private Sub ExitButton_Click(sender As Object, e As RoutedEventArgs) Handles ExitButton.Click
        ' Sign-in state is cleared before Close, so leaving through this button always signs the
        ' user out.
        AppState.kullanıcı = String.Empty
        AppState.giris = False
        Me.Close()
    End Sub

    Private Sub CodeEntryWindow_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp, tbx_hesap.KeyUp
        yazuyarigoster()
    End Sub

    Private Sub yazuyarigoster()
        If FeatureFlags.GetKeyState(Forms.Keys.CapsLock) <> 0 Then
            MessageLabel.Visibility = Windows.Visibility.Visible
        Else
            MessageLabel.Visibility = Windows.Visibility.Hidden
        End If

        If FeatureFlags.GetKeyState(Forms.Keys.NumLock) <> 0 Then
            HintLabel.Visibility = Windows.Visibility.Hidden
        Else
            HintLabel.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    Private Sub CodeEntryWindow_LocationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LocationChanged
        AppState.pencereyiortala()
    End Sub

End Class
