Imports System.Windows

Public NotInheritable Class LoginWindow

    Private Sub LoginWindow_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp, PasswordInput.KeyUp, ConfirmPasswordInput.KeyUp
        yazuyarigoster()
    End Sub

    ''' <summary>
    ''' Hidden, not Collapsed, keeps each label's space, so this SizeToContent window never resizes
    ''' as warnings toggle. The checks run in opposite sense: nonzero shows StatusLabel but hides
    ''' ErrorLabel.
    ''' </summary>
    Private Sub yazuyarigoster()
        If FeatureFlags.GetKeyState(Forms.Keys.CapsLock) <> 0 Then
            StatusLabel.Visibility = Visibility.Visible
        Else
            StatusLabel.Visibility = Visibility.Hidden
        End If

        If FeatureFlags.GetKeyState(Forms.Keys.NumLock) <> 0 Then
            ErrorLabel.Visibility = Windows.Visibility.Hidden
        Else
            ErrorLabel.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    Private Sub LoginWindow_LocationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LocationChanged
        AppState.pencereyiortala()
    End Sub


End Class
