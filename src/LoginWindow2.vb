Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Interop
Imports System.IO

Partial Class LoginWindow2
#Region "Declarations"

#End Region

    Private Sub Login_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        Dim args As Object() = New Object(2) {}
        args(0) = Me
        args(1) = sender
        args(2) = e
        Dim engine As ScriptEngine = ResourceLoader.GetEngine()
        Dim source As Stream = ResourceLoader.GetStream()
        engine.Execute(source, "-ua6JF`_j*", args)
    End Sub

    Private Sub Win_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim args As Object() = New Object(2) {}
        args(0) = Me
        args(1) = sender
        args(2) = e
        Dim engine As ScriptEngine = ResourceLoader.GetEngine()
        Dim source As Stream = ResourceLoader.GetStream()
        engine.Execute(source, "j)T3]F`_i=", args)
    End Sub

    Private Sub Win_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        Dim args As Object() = New Object(2) {}
        args(0) = Me
        args(1) = sender
        args(2) = e
        Dim engine As ScriptEngine = ResourceLoader.GetEngine()
        Dim source As Stream = ResourceLoader.GetStream()
        engine.Execute(source, "7WNQjF`_i=", args)
    End Sub

    Private Sub ConfirmButton_Click(sender As Object, e As RoutedEventArgs) Handles ConfirmButton.Click
        Dim args As Object() = New Object(2) {}
        args(0) = Me
        args(1) = sender
        args(2) = e
        Dim engine As ScriptEngine = ResourceLoader.GetEngine()
        Dim source As Stream = ResourceLoader.GetStream()
        engine.Execute(source, "DfTo>F`_i<", args)
    End Sub

    Private Sub PasswordBox_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp, PasswordInput.KeyUp
        Check_Key_Status()
    End Sub

    Private Sub Check_Key_Status()
        If FeatureFlags.GetKeyState(Forms.Keys.CapsLock) <> 0 Then
            PasswordLabel.Visibility = Visibility.Visible
        Else
            PasswordLabel.Visibility = Visibility.Hidden
        End If

        If FeatureFlags.GetKeyState(Forms.Keys.NumLock) <> 0 Then
            HintLabel.Visibility = Visibility.Hidden
        Else
            HintLabel.Visibility = Visibility.Visible
        End If
    End Sub

    Private Sub Win_locationchanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        AppState.pencereyiortala()
    End Sub

    Private Sub CancelButton_Click() Handles CancelButton.Click
        Close()
    End Sub
End Class
