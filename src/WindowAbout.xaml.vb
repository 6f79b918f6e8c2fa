Imports System.ComponentModel
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Navigation

Public NotInheritable Class AboutWindow

  Private Sub OpenBrowser(sender As Object, e As RequestNavigateEventArgs)
    Process.Start(New ProcessStartInfo(e.Uri.AbsoluteUri))
    e.Handled = True
    Hide()
    Thread.Sleep(1000)
    Close()
  End Sub

  Private Sub WindowAbout_OnClosing(sender As Object, e As CancelEventArgs) Handles Me.Closing
    AppState.WindowClosed()
  End Sub

#Region "OnLoaded - 載入時"
  ''' <summary>
  ''' 載入時
  ''' </summary>
  Private Sub OnLoaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

      Title = StringTable.GetString(-1023274927)

      AppState.SetAlwaysOnTop(FeatureFlags.GetWindowHandle(Nothing, Title), My.Settings.AlwaysOnTop)

      Dim lNewLog = AppState.ReleaseNotes

      Do While lNewLog.EndsWith(StringTable.GetString(-1023274827))
        lNewLog = lNewLog.Remove(lNewLog.Length - 2)
      Loop

      AppState.FillRichTextBox(ContentBox, StringTable.GetString(-1023274820), lNewLog)
      LinkOne.NavigateUri = New Uri(StringTable.GetString(-1023274859))
    LinkTwo.NavigateUri = New Uri(AppState.RepositoryUrl)
      LinkThree.NavigateUri = New Uri(StringTable.GetString(-1023274870))
    LinkFour.NavigateUri = New Uri(AppState.SecondRepositoryUrl)
    LinkFive.NavigateUri = New Uri(StringTable.GetString(-1023274799))

    AppState.SetActionMode(AppState.ActionMode.AboutWindow)

  End Sub
#End Region
End Class
