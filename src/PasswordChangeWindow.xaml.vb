Imports System.ComponentModel
Imports System.Data.SQLite
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Interop
Imports System.IO

Partial Class PasswordChangeWindow
#Region "Declaration"

#End Region

#Region "Initial and UnLoad Events"

    Private Sub Win_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim args As Object() = New Object(2) {}
        args(0) = Me
        args(1) = sender
        args(2) = e
        Dim engine As ScriptEngine = ResourceLoader.GetEngine()
        Dim source As Stream = ResourceLoader.GetStream()
        engine.Execute(source, "P]:bbF`_iY", args)
    End Sub

    Private Sub Win_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Dim args As Object() = New Object(2) {}
        args(0) = Me
        args(1) = sender
        args(2) = e
        Dim engine As ScriptEngine = ResourceLoader.GetEngine()
        Dim source As Stream = ResourceLoader.GetStream()
        engine.Execute(source, "i,EaXF`_gE", args)
    End Sub

#End Region

#Region "Form Behaviors"

    Private Sub PasswordBox_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp, CurrentPasswordInput.KeyUp, NewPasswordInput.KeyUp, RepeatPasswordInput.KeyUp
        Check_Key_Status()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As RoutedEventArgs) Handles CancelButton.Click
        Dim args As Object() = New Object(2) {}
        args(0) = Me
        args(1) = sender
        args(2) = e
        Dim engine As ScriptEngine = ResourceLoader.GetEngine()
        Dim source As Stream = ResourceLoader.GetStream()
        engine.Execute(source, "eT#YNF`_hn", args)
    End Sub

    Private Sub Check_Key_Status()
        Dim args As Object() = New Object(0) {}
        args(0) = Me
        Dim engine As ScriptEngine = ResourceLoader.GetEngine()
        Dim source As Stream = ResourceLoader.GetStream()
        engine.Execute(source, "*cQ1@F`_ge", args)
    End Sub

    Private Sub Check_Passwords()
        Dim args As Object() = New Object(0) {}
        args(0) = Me
        Dim engine As ScriptEngine = ResourceLoader.GetEngine()
        Dim source As Stream = ResourceLoader.GetStream()
        engine.Execute(source, "-#dpGF`_gT", args)
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As RoutedEventArgs) Handles SaveButton.Click
        Dim args As Object() = New Object(2) {}
        args(0) = Me
        args(1) = sender
        args(2) = e
        Dim engine As ScriptEngine = ResourceLoader.GetEngine()
        Dim source As Stream = ResourceLoader.GetStream()
        engine.Execute(source, "jDf6]F`_i!", args)
    End Sub

#End Region

#Region "Capture Mouse Movement vs Dragging "

    Private Sub Win_locationchanged(sender As Object, e As EventArgs) Handles Me.LocationChanged
        AppState.pencereyiortala()
    End Sub

#End Region


End Class
