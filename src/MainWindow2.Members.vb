Partial Public NotInheritable Class MainWindow2

    Private Const WM_COPYDATA As Integer = &H4A

    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)>
    Private Structure CopyData
        Public Data As IntPtr
        Public Length As Integer
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> Public Text As String
    End Structure

    Private Declare Unicode Function SendMessage Lib "user32" Alias "SendMessageW" (hWnd As IntPtr, message As Integer, wParam As IntPtr, ByRef lParam As CopyData) As IntPtr

#Region "Start"

    Private Sub CreateFolders()
        IO.Directory.CreateDirectory(AppState.SoundsFolder)
        IO.Directory.CreateDirectory(_tempFolder)
    End Sub

    Private Sub CreateCardFile()
        If Not IO.File.Exists(AppState.CardFile) Then AppState.SaveCards(New List(Of Push2Run.MyTable1Class))
    End Sub

    ''' <summary>
    ''' The start is settled: the window comes back on screen with the cards listed.
    ''' </summary>
    Private Sub FinishStartup()
        Me.Left = SystemParameters.WorkArea.Left + (SystemParameters.WorkArea.Width - Me.Width) / 2
        Me.Top = SystemParameters.WorkArea.Top + (SystemParameters.WorkArea.Height - Me.Height) / 2
        LoadCommandList(AppState.CurrentView.FilterText)
        AppState.RefreshStatusBar(Me, True)
        ScheduleTimer()
    End Sub

#End Region

#Region "Messages between copies"

    ''' <summary>
    ''' Writes the text to the log and hands it to the copy of the program that is already running.
    ''' </summary>
    Private Sub ForwardStringMessage(text As String)
        AppState.WriteLog(text)
        Dim thisProcess As Integer = Process.GetCurrentProcess().Id
        For Each other As Process In Process.GetProcessesByName(System.Windows.Application.ResourceAssembly.GetName.Name)
            If other.Id <> thisProcess AndAlso other.MainWindowHandle <> IntPtr.Zero Then
                Dim data As New CopyData With {.Length = (text.Length + 1) * 2, .Text = text}
                SendMessage(other.MainWindowHandle, WM_COPYDATA, IntPtr.Zero, data)
            End If
        Next
    End Sub

    Private Sub MainWindow2_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        Interop.HwndSource.FromHwnd(New Interop.WindowInteropHelper(Me).Handle).AddHook(AddressOf OnWindowMessage)
    End Sub

    Private Function OnWindowMessage(hWnd As IntPtr, message As Integer, wParam As IntPtr, lParam As IntPtr, ByRef handled As Boolean) As IntPtr
        If message = WM_COPYDATA Then
            ShowForwardedMessage(DirectCast(Runtime.InteropServices.Marshal.PtrToStructure(lParam, GetType(CopyData)), CopyData).Text)
            handled = True
        End If
        Return IntPtr.Zero
    End Function

    ''' <summary>
    ''' Shows a text handed on by another copy, or a Pushover message, in the status bar.
    ''' </summary>
    Private Sub ShowForwardedMessage(text As String)
        StatusLabel.Content = text
        Me.Activate()
    End Sub

#End Region

#Region "Cards"

    ''' <summary>
    ''' Lists the cards by SortOrder; with a filter, those whose description or phrases hold it.
    ''' </summary>
    Private Sub LoadCommandList(filter As String)
        Dim selected = TryCast(ItemList.SelectedItem, Push2Run.MyTable1Class)
        If selected IsNot Nothing Then AppState.SelectedCardId = selected.ID
        ItemList.ItemsSource = AppState.LoadCards().OrderBy(Function(card) card.SortOrder).Where(
            Function(card) filter = String.Empty OrElse InStr(card.Description, filter, CompareMethod.Text) > 0 OrElse
                           InStr(card.ListenFor, filter, CompareMethod.Text) > 0).ToList()
    End Sub

    Private Sub RecordUndoStep(kind As ActionKind)
        _undoSteps(_undoIndex) = New UndoStep With {.Command = kind, .Index = ItemList.SelectedIndex, .Items = AppState.LoadCards().ToArray()}
        _undoIndex = (_undoIndex + 1) Mod _undoCapacity
    End Sub

    ''' <summary>
    ''' The dragged card takes the place of the card whose SortOrder is targetId.
    ''' </summary>
    Private Sub HandleItemDrop(isRow As Boolean, text As String, targetId As Integer, e As DragEventArgs)
        Dim dragged = TryCast(e.Data.GetData(StringTable.GetString(-1023254850)), Push2Run.MyTable1Class)
        Dim cards = AppState.LoadCards().OrderBy(Function(card) card.SortOrder).ToList()
        Dim target As Integer = cards.FindIndex(Function(card) card.SortOrder = targetId)
        If dragged Is Nothing OrElse target = -1 Then Return
        RecordUndoStep(ActionKind.drop)
        Dim moved = cards.First(Function(card) card.ID = dragged.ID)
        cards.Remove(moved)
        cards.Insert(target, moved)
        For index As Integer = 0 To cards.Count - 1
            cards(index).SortOrder = index + 1
        Next
        AppState.SaveCards(cards)
        LoadCommandList(AppState.CurrentView.FilterText)
        AppState.SelectedCardId = moved.ID
        AppState.RefreshSelection(-1)
    End Sub

    Private Sub ItemList_DragEnter(sender As Object, e As DragEventArgs)
        AppState.IsDragging = True
    End Sub

    Private Sub ItemList_DragLeave(sender As Object, e As DragEventArgs)
        AppState.IsDragging = False
    End Sub

    Private Sub ToggleToolWindow()
        DrawingCanvas.Visibility = If(ToolWindowMenuItem.IsChecked, Visibility.Visible, Visibility.Collapsed)
    End Sub

#End Region

#Region "Midnight"

    Private Function GetMillisecondsUntilMidnight() As Integer
        Return CInt((Today.AddDays(1) - Now).TotalMilliseconds)
    End Function

    ''' <summary>
    ''' Keeps a copy of the card file in the temp folder.
    ''' </summary>
    Private Sub BackUpCardFile()
        IO.File.Copy(AppState.CardFile, IO.Path.Combine(_tempFolder, IO.Path.GetFileName(AppState.CardFile)), True)
    End Sub

#End Region

#Region "Push services"

    ''' <summary>
    ''' Asks for the keys of the page AppState.SelectedPushService names and saves them, protected.
    ''' </summary>
    Private Sub AskForPushKeys()
        If AppState.SelectedPushService = AppState.PushService.Pushbullet Then
            My.Settings.PushBulletAPI = Integrations.PasswordCodec.Encode(InputBox("Pushbullet API key:", "Pushbullet"))
            My.Settings.PushBulletTitleFilter = InputBox("Pushbullet title filter:", "Pushbullet", My.Settings.PushBulletTitleFilter)
        Else
            My.Settings.PushoverAppKey = Integrations.PasswordCodec.Encode(InputBox("Pushover app key:", "Pushover"))
            My.Settings.PushoverUserKey = Integrations.PasswordCodec.Encode(InputBox("Pushover user key:", "Pushover"))
        End If
        My.Settings.Save()
    End Sub

    Private Sub WatchPushbullet()
        AppState.WriteLog("Pushbullet: watching pushes titled " & My.Settings.PushBulletTitleFilter)
    End Sub

    Private Sub OpenPushover()
        AppState.WriteLog("Pushover: opening for device " & AppState.UniqueId)
    End Sub

    Private Sub RunStartup()
        AppState.WriteLog("MQTT: started")
        AppState.IsStartupDone = True
    End Sub

    Private Sub RunShutdown()
        AppState.WriteLog("MQTT: stopped")
        _isMqttDone = True
    End Sub

    ''' <summary>
    ''' Watches the data folder for card files dropped into it.
    ''' </summary>
    Private Sub RefreshDropboxWatcher()
        If _fileWatcher IsNot Nothing Then _fileWatcher.Dispose()
        _fileWatcher = New IO.FileSystemWatcher(AppState.DataFolder, "*.xml") With {.EnableRaisingEvents = True}
    End Sub

#End Region

End Class
