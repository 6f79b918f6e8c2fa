''' <summary>
''' The program's shared state and the helpers its windows call.
''' </summary>
Friend Module AppState

#Region "State"

    Friend MainWindow As Window 'OWNER OF MESSAGE BOXES
    Friend DataFolder As String
    Friend SoundsFolder As String
    Friend UniqueId As String
    Friend IsElevated As Boolean
    Friend IsInSandbox As Boolean
    Friend IsUacEnabled As Boolean
    Friend IsInRunKey As Boolean
    Friend IsStartupDone As Boolean
    Friend giris As Boolean
    Friend kullanıcı As String = String.Empty
    Friend IsDragging As Boolean
    Friend IsUpdating As Boolean
    Friend SelectedPushService As PushService
    Friend CurrentActionMode As ActionMode = ActionMode.None
    ''' <summary>
    ''' The card selected in the main window's list before its last reload.
    ''' </summary>
    Friend SelectedCardId As Integer = -1
    Private _pushoverHandler As Action(Of String)

    Friend Enum PushService
        Pushbullet
        Pushover
    End Enum

    Friend Enum ActionMode
        None
        AboutWindow
    End Enum

    Friend NotInheritable Class CurrentView
        ''' <summary>
        ''' The main window list's filter; empty lists every card.
        ''' </summary>
        Friend Shared FilterText As String = String.Empty
    End Class

    Private Declare Function SetWindowPos Lib "user32" (hWnd As IntPtr, hWndInsertAfter As IntPtr, x As Integer, y As Integer, cx As Integer, cy As Integer, flags As UInteger) As Boolean

#End Region

#Region "Start-up checks"

    Friend Sub CheckElevated()
        IsElevated = New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent()).IsInRole(Security.Principal.WindowsBuiltInRole.Administrator)
    End Sub

    Friend Sub CheckSandbox()
        IsInSandbox = String.Equals(Environment.UserName, "WDAGUtilityAccount", StringComparison.OrdinalIgnoreCase)
    End Sub

    Friend Sub CheckUac()
        IsUacEnabled = CInt(Microsoft.Win32.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Policies\System", "EnableLUA", 0)) <> 0
    End Sub

    Friend Sub CheckRunKey()
        Dim programFile As String = Process.GetCurrentProcess().MainModule.FileName
        Using run = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
            IsInRunKey = run IsNot Nothing AndAlso run.GetValueNames().Any(Function(name) InStr(CStr(run.GetValue(name)), programFile, CompareMethod.Text) > 0)
        End Using
    End Sub

#End Region

#Region "Windows"

    Friend Function ShowMessage(owner As Window, text As String, caption As String, buttons As MessageBoxButton, image As MessageBoxImage, defaultResult As MessageBoxResult, options As MessageBoxOptions) As MessageBoxResult
        Return MessageBox.Show(owner, text, caption, buttons, image, defaultResult, options)
    End Function

    Friend Sub WriteLog(text As String)
        MyServices.GetLog().WriteEntry(text)
    End Sub

    ''' <summary>
    ''' Lets the dispatcher run the work it has pending, once.
    ''' </summary>
    Friend Sub DoEvents()
        Dim frame As New System.Windows.Threading.DispatcherFrame()
        System.Windows.Threading.Dispatcher.CurrentDispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Background, New Action(Sub() frame.Continue = False))
        System.Windows.Threading.Dispatcher.PushFrame(frame)
    End Sub

    ''' <summary>
    ''' Centres the active window on the work area of its screen.
    ''' </summary>
    Friend Sub pencereyiortala()
        Dim active As Window = Application.Current.Windows.OfType(Of Window)().FirstOrDefault(Function(w) w.IsActive)
        If active Is Nothing Then Return
        Dim area = System.Windows.Forms.Screen.FromHandle(New Interop.WindowInteropHelper(active).Handle).WorkingArea
        Dim toScreen As Matrix = PresentationSource.FromVisual(active).CompositionTarget.TransformFromDevice
        Dim corner As Point = toScreen.Transform(New Point(area.Left, area.Top))
        Dim size As Point = toScreen.Transform(New Point(area.Width, area.Height))
        active.Left = corner.X + (size.X - active.ActualWidth) / 2
        active.Top = corner.Y + (size.Y - active.ActualHeight) / 2
    End Sub

    ''' <summary>
    ''' When refresh, the main window's status bar shows today's date and how many cards are listed.
    ''' </summary>
    Friend Sub RefreshStatusBar(window As Window, refresh As Boolean)
        If Not refresh Then Return
        Dim main = DirectCast(window, MainWindow2)
        main.InfoLabel.Content = Today.ToLongDateString()
        main.CaptionLabel.Content = main.ItemList.Items.Count & " cards"
    End Sub

    Friend Sub SetActionMode(mode As ActionMode)
        CurrentActionMode = mode
    End Sub

    Friend Sub WindowClosed()
        CurrentActionMode = ActionMode.None
    End Sub

    Friend Sub SetAlwaysOnTop(handle As IntPtr, onTop As Boolean)
        Const NoSize As UInteger = &H1, NoMove As UInteger = &H2
        SetWindowPos(handle, New IntPtr(If(onTop, -1, -2)), 0, 0, 0, 0, NoSize Or NoMove)
    End Sub

#End Region

#Region "About"

    Friend ReadOnly Property ReleaseNotes As String
        Get
            Using reader As New IO.StreamReader(GetType(AppState).Assembly.GetManifestResourceStream("Views.ReleaseNotes.txt"))
                Return reader.ReadToEnd()
            End Using
        End Get
    End Property

    Friend Sub FillRichTextBox(box As RichTextBox, header As String, text As String)
        box.Document.Blocks.Clear()
        box.Document.Blocks.Add(New Paragraph(New Bold(New Run(header))))
        box.Document.Blocks.Add(New Paragraph(New Run(text)))
    End Sub

    ''' <summary>
    ''' The program's folder.
    ''' </summary>
    Friend ReadOnly Property RepositoryUrl As String
        Get
            Return New Uri(My.Application.Info.DirectoryPath).AbsoluteUri
        End Get
    End Property

    ''' <summary>
    ''' The data folder, which holds the cards.
    ''' </summary>
    Friend ReadOnly Property SecondRepositoryUrl As String
        Get
            Return New Uri(DataFolder).AbsoluteUri
        End Get
    End Property

#End Region

#Region "Cards"

    Friend ReadOnly Property CardFile As String
        Get
            Return IO.Path.Combine(DataFolder, "Cards.xml")
        End Get
    End Property

    Friend Function LoadCards() As List(Of Push2Run.MyTable1Class)
        Return ObjectStore(Of List(Of Push2Run.MyTable1Class)).LoadDefault(CardFile)
    End Function

    Friend Sub SaveCards(cards As List(Of Push2Run.MyTable1Class))
        ObjectStore(Of List(Of Push2Run.MyTable1Class)).SaveDefault(cards, CardFile)
    End Sub

    Friend Function GetCommandById(id As Integer) As Push2Run.MyTable1Class
        Return LoadCards().FirstOrDefault(Function(card) card.ID = id)
    End Function

    Friend Sub UpdateCommand(id As Integer, sortOrder As Integer, desiredStatus As Integer, workingStatus As Integer, description As String, listenFor As String, open As String, parameters As String, startIn As String, admin As Boolean, startingWindowState As Integer, keysToSend As String)
        Dim cards = LoadCards()
        Dim card = cards.First(Function(c) c.ID = id)
        card.SortOrder = sortOrder
        card.DesiredStatus = desiredStatus
        card.WorkingStatus = workingStatus
        card.Description = description
        card.ListenFor = listenFor
        card.Open = open
        card.Parameters = parameters
        card.StartIn = startIn
        card.Admin = admin
        card.StartingWindowState = startingWindowState
        card.KeysToSend = keysToSend
        SaveCards(cards)
    End Sub

    ''' <summary>
    ''' Selects that row of the main window's list; -1 selects again the card selected before the
    ''' list was reloaded.
    ''' </summary>
    Friend Sub RefreshSelection(index As Integer)
        Dim list As ListView = DirectCast(MainWindow, MainWindow2).ItemList
        If index = -1 Then
            index = list.Items.Cast(Of Push2Run.MyTable1Class)().ToList().FindIndex(Function(card) card.ID = SelectedCardId)
        End If
        list.SelectedIndex = index
    End Sub

    ''' <summary>
    ''' Trims each phrase, drops blank ones and repeats (whatever their case), and joins them again.
    ''' </summary>
    Friend Function CleanListenFor(text As String) As String
        Dim separator As String = StringTable.GetString(-1023273957)
        Dim phrases = text.Split({separator}, StringSplitOptions.None).Select(Function(phrase) phrase.Trim()).Where(Function(phrase) phrase <> String.Empty)
        Return String.Join(separator, phrases.Distinct(StringComparer.OrdinalIgnoreCase))
    End Function

#End Region

#Region "Pushover"

    Friend Function HasPushoverAppKey() As Boolean
        Return Integrations.PasswordCodec.Decode(My.Settings.PushoverAppKey) <> String.Empty
    End Function

    Friend Function HasPushoverUserKey() As Boolean
        Return Integrations.PasswordCodec.Decode(My.Settings.PushoverUserKey) <> String.Empty
    End Function

    ''' <summary>
    ''' Keeps the handler that incoming Pushover messages go to.
    ''' </summary>
    Friend Sub SetPushoverHandler(handler As Action(Of String))
        _pushoverHandler = handler
    End Sub

    ''' <summary>
    ''' Writes to the log that Pushover is ready for this device.
    ''' </summary>
    Friend Sub ReportPushoverReady()
        WriteLog("Pushover: ready for device " & UniqueId)
    End Sub

#End Region

End Module
