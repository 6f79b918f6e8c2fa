' Shows a notice closed by its OK button; on closing, a ticked checkbox turns off and saves the
' ConfirmRedX setting, and loading sets default browser emulation.
Imports Views
Imports System.Windows
Imports System.Windows.Controls

Namespace AU2
Partial Public NotInheritable Class RedXOffDialog
    Inherits Window

    Private Sub Ok_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles ButtonOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handling Closing rather than the OK click makes the checkbox count however the window
    ''' closes, including the title bar button.
    ''' </summary>
    Private Sub Window_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If CheckBoxNoShowAgain.IsChecked Then
            My.Settings.ConfirmRedX = False
            My.Settings.Save()
        End If
    End Sub

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Html.SetBrowserFeatureControl(Html.BrowserEmulation.Default)
    End Sub

End Class
End Namespace
