Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows
Imports System.Windows.Controls
Imports WebSocket4Net

Partial Public NotInheritable Class MainWindow2
    Inherits System.Windows.Window

#Region "Variables"

    Private _isAutoStartEnabled As Boolean = True '### DEV VAR TO TURN ON OR OFF SPECIFIC FEATURES FOR DEV BUILD ####
    Private _isTrayEnabled As Boolean = True
    Private _isSoundEnabled As Boolean = True
    Private _isNotifyOnConnect As Boolean = True
    Private _isNotifyOnDisconnect As Boolean = True
    Private _isMqttEnabled As Boolean = True
    Private _isPushoverEnabled As Boolean = True
    Private _isPushbulletEnabled As Boolean = True
    Private _isLogToFileEnabled As Boolean = True
    Private _isFooterVisible As Boolean = True

    Private _hasEntries As Boolean = False
    Private _sortColumn As GridViewColumn 'USED WHEN CLICKING COLUMN HEADER
    Private _isRefreshing As Boolean = False
    Private _commandTarget As String = String.Empty
    Private _windowOpacity As Double = 0.0 'OFFSET TO MAKE THE MAINWINDOW SEAMLESS WHEN THE GRID SECTION HIDES/SHOWS
    Private _primarySocket As WebSocket
    Private _secondarySocket As WebSocket

    Private _isPushoverReady As Boolean = True
    Private _mqttFactory As New MQTTnet.MqttFactory
    Private WithEvents _tickTimer As New System.Windows.Forms.Timer
    Private WithEvents _trayIcon As New System.Windows.Forms.NotifyIcon
    Private WithEvents _trayMenu As New System.Windows.Forms.ContextMenuStrip
    Private WithEvents _headerMenuItem As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents _headerSeparator As New System.Windows.Forms.ToolStripSeparator
    Private WithEvents _firstMenuItem As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents _secondMenuItem As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents _thirdMenuItem As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents _fourthMenuItem As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents _middleSeparator As New System.Windows.Forms.ToolStripSeparator
    Private WithEvents _checkedMenuItem As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents _fifthMenuItem As New System.Windows.Forms.ToolStripMenuItem
    Private WithEvents _lowerSeparator As New System.Windows.Forms.ToolStripSeparator
    Private WithEvents _lastMenuItem As New System.Windows.Forms.ToolStripMenuItem

    Private Shared _adapterName As String = String.Empty
    Private _currentStatus As OperationalStatus = OperationalStatus.Unknown

    Private _isWatchingNetwork As Boolean = True 'RUN AS ADMINISTRATOR
    Private _isCheckingUpdates As Boolean = True 'SHOW PUSH2RUN
    Private _isRunAsService As Boolean = True 'SHOW PUSH2RUN (initial state at startup)
    Private _isRunAsAdmin As Boolean = False 'SHOW PUSH2RUN AS ADMINISTRATOR
    Private _isStartWithWindows As Boolean = False 'SHOW PUSH2RUN ON TOP
    Private _serverStateStore As ServerStateStore
    Private _aboutWindow As New AboutWindow

    Private _isSlotsBusy As Boolean
    Private _refreshMode As Integer = 0
    Private _undoIndex As Integer = 0
    Private _undoCapacity As Integer = 100
    ''' <summary>
    ''' A VB array bound is the upper index, so this holds 101 slots, 0 through 100. _undoCapacity
    ''' is declared above, so it is already 100 when this initializer runs.
    ''' </summary>
    Private _undoSteps(_undoCapacity) As UndoStep
    Private _tempFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Push2Run\temp"
    Private _isExitRequested As Boolean = False

    Private WithEvents _refreshTimer As New System.Windows.Forms.Timer
    Private WithEvents _keepAliveTimer As New System.Windows.Forms.Timer
    Private _lockObjectA As New Object
    Private _bufferSize As Integer = 125000
    ''' <summary>
    ''' This allocates 125000 bytes of unmanaged memory when the window is constructed. The garbage
    ''' collector never reclaims it; it stays allocated until Marshal.FreeHGlobal is called on this
    ''' pointer. _bufferSize must stay declared above this line, because field initializers run in
    ''' declaration order.
    ''' </summary>
    Private _unmanagedBuffer As IntPtr = Marshal.AllocHGlobal(_bufferSize)
    Private _lockObjectB As New Object
    Private _pendingMessages As New List(Of PendingMessage)
    Private _isSendingMessage As Boolean = False
    Private _lastMessageText As String = String.Empty
    Private _lastTitleText As String = String.Empty
    Friend MessageBody As String = String.Empty
    Private _lockObjectC As New Object
    Private _rowCounter As Integer
    Private _onlineBrush As New System.Windows.Media.SolidColorBrush
    Private _offlineBrush As New System.Windows.Media.SolidColorBrush
    Private _brushA As System.Windows.Media.Brush
    Private _brushB As System.Windows.Media.Brush
    Private _brushC As System.Windows.Media.Brush
    Private _brushD As System.Windows.Media.Brush
    Private _brushE As System.Windows.Media.Brush
    Private _brushF As System.Windows.Media.Brush
    Private WithEvents _pollTimerA As New System.Windows.Forms.Timer
    Private WithEvents _pollTimerB As New System.Windows.Forms.Timer
    Private WithEvents _pollTimerC As New System.Windows.Forms.Timer
    Private WithEvents _pollTimerD As New System.Windows.Forms.Timer
    Private _isFirstTick As Boolean = True
    Private _lastMousePosition As System.Drawing.Point = Nothing
    Private _hitVisual As New Object
    Private _fileWatchState As FileWatchState
    Private _fileWatcher As System.IO.FileSystemWatcher
    Private _pushState As New PushState
    Private _clientInfos As New List(Of ClientInfo)
    Private _logLines As New List(Of String)
    Private _isMqttDone As Boolean
    Private _mqttOptionsBuilder As New MQTTnet.Client.Options.MqttClientOptionsBuilder

    Private _rowBottom As RowDefinition
    Private _fileSeparatorA As Separator
    Private _logMenuItem As MenuItem
    Private _optionsMenuItem2 As MenuItem
    Private _renameServerMenuItem As MenuItem
    Private _disconnectMenuItem2 As MenuItem
    Private _cleanSessionMenuItem As MenuItem
    Private _keepAliveMenuItem As MenuItem
    Private _certificateMenuItem As MenuItem
    Private _emailMenuItem As MenuItem
    Private _historyMenuItem As MenuItem
    Private _clearHistoryMenuItem As MenuItem
    Private _copyMenuItem As MenuItem
    Private _findMenuItem As MenuItem
    Private _filterMenuItem As MenuItem
    Private _backgroundRectangle As System.Windows.Shapes.Rectangle

#End Region

    Public Sub New()

        InitializeComponent()

        'INITIAL BOSS STARTUP
        If My.Settings.ApplicationVersion = "1.0.0.0" Then 'REQUIRED FOR INITIAL INSTALL, BECAUSE WHEN THE VERSION IS NOT 1.0.0.0, THIS PROBLEM NO LONGER OCCURS PER:  https://social.msdn.microsoft.com/Forums/vstudio/en-US/d2f5c038-fa52-4d30-b5bc-a8b73f908499/clickonce-issue-after-applicationupgrade
            ' Upgrade brings values forward from an earlier installed version's settings, and Save
            ' persists them. Without the Save, the upgraded values would be lost on exit.
            My.Settings.Upgrade()
            My.Settings.Save()
        End If

        Try
            ' MainWindow is passed as the first argument to every ShowMessage call below, so it must be
            ' set before any of them.
            AppState.MainWindow = System.Windows.Application.Current.MainWindow

            ' This places the window far off any screen while startup decides whether the program
            ' keeps running.
            Me.Top = -5000
            Me.Left = -5000

            ' This is the same folder that _tempFolder extends with \temp.
            AppState.DataFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Push2Run"
            AppState.SoundsFolder = AppState.DataFolder & "\Assets\Sounds"

            CreateFolders()
            CheckEnvironment()
            CreateCardFile()

            ConfigFiles.EnsureUniqueId()

            AppState.UniqueId = My.Settings.MyUniqueID

            ' Command() returns the arguments without the executable name, so an empty value means
            ' no arguments were given.
            Dim commandLine As String = Interaction.Command().Trim
            Dim arguments As String() = Environment.GetCommandLineArgs()

            ' These are the defaults. The IsInSandbox branch or the switches may replace them, then the
            ' flag file, then the setting below. The last writer wins.
            _isRunAsService = True
            _isStartWithWindows = AppState.IsElevated
            _isRunAsAdmin = False

            'ALLOW OVERRIDING OF RUN AS ADMINISTRATOR SETTING
            If AppState.IsInSandbox = True Then
                ' The flag is saved right away, so this message appears on only one start.
                If My.Settings.SandboxMessageHasBeenShown = False Then
                    AppState.ShowMessage(AppState.MainWindow, "RUNNING AS ADMINISTRATOR IN WINDOWS SANDBOX IS DISABLED BY DEFAULT.", "PUSH2RUN", MessageBoxButton.OK, MessageBoxImage.Information, MessageBoxResult.None, MessageBoxOptions.None)

                    My.Settings.SandboxMessageHasBeenShown = True
                    My.Settings.Save()
                End If

                ' On this path the command-line switches are never examined.
                _isRunAsService = True
                _isRunAsAdmin = True

            Else

                ' GetCommandLineArgs includes the executable path as element 0. Only the first
                ' matching switch counts because of Exit For. StartsWith is case-sensitive, so
                ' "-NORUN" matches nothing and "-norunX" matches -norun.
                For Each arg As String In arguments

                    If arg.StartsWith("-norun") Then
                        _isRunAsService = True
                        _isStartWithWindows = False
                        _isRunAsAdmin = False
                        Exit For
                    ElseIf arg.StartsWith("-nosb") Then
                        _isRunAsService = False
                        _isStartWithWindows = False
                        _isRunAsAdmin = True
                        Exit For
                    ElseIf arg.StartsWith("-adminRun") Then
                        _isRunAsService = True
                        _isStartWithWindows = True
                        _isRunAsAdmin = False
                        Exit For
                    ElseIf arg.StartsWith("-adminNoSb") Then
                        _isRunAsService = False
                        _isStartWithWindows = True
                        _isRunAsAdmin = True
                        Exit For
                    End If

                Next

            End If

            ' This flag file overrides both the IsInSandbox result and the command-line switches. It is
            ' deleted at once so it affects a single launch only. If the delete throws, the outer
            ' Catch shows the fatal error box.
            Dim flagFile As String = System.IO.Path.GetTempPath & "push2run.txt"

            If System.IO.File.Exists(flagFile) = True Then
                _isRunAsService = False
                _isStartWithWindows = True
                _isRunAsAdmin = True
                System.IO.File.Delete(flagFile)
            End If

            ' This can only raise _isStartWithWindows to True, never lower it. It applies after
            ' the switches and the flag file.
            If _isRunAsService = True AndAlso My.Settings.StartBossAsAdministratorByDefault = True Then
                _isStartWithWindows = True
            End If

            ' Each blocked branch below sets _isExitRequested, calls ShutdownApp and then Returns.
            ' Shutdown does not stop this constructor, so without the Return the instance check
            ' and FinishStartup would still run.
            If AppState.IsUacEnabled = True OrElse AppState.IsInRunKey = True Then

                If _isRunAsService = True Then

                    If _isStartWithWindows = True Then

                        If AppState.IsElevated = False Then
                            ForwardStringMessage("push2run run as administrator: BLOCKED")

                            _isExitRequested = True
                            ShutdownApp()
                            Return
                        End If

                    Else

                        If AppState.IsInRunKey = True AndAlso AppState.IsElevated = True Then
                            ForwardStringMessage("push2run sandbox: BLOCKED")

                            _isExitRequested = True
                            ShutdownApp()
                            Return
                        End If

                    End If

                Else

                    If _isStartWithWindows = True Then

                        If AppState.IsElevated = True Then

                            'ENSURE DYNAMIC PUSH2RUN ON IS STILL ENABLED
                            If _isRunAsAdmin = False Then
                                ' This fills the value from the setting only when it is still
                                ' False, so a True set by -nosb, -adminNoSb or the flag file is
                                ' kept.
                                _isRunAsAdmin = My.Settings.ShowPush2RunAtStartup
                            End If

                        Else
                            ForwardStringMessage("push2run sandbox: BLOCKED")

                            _isExitRequested = True
                            ShutdownApp()
                            Return
                        End If

                    Else

                        If AppState.IsElevated = True Then
                            ForwardStringMessage("push2run sandbox: BLOCKED")

                            _isExitRequested = True
                            ShutdownApp()
                            Return
                        End If

                    End If

                End If

            End If

            If _isRunAsService = True Then

                If commandLine.Length > 0 Then
                    _commandTarget = commandLine.Trim
                End If

                'IF PUSH2RUN IS ALREADY "RUNNING" THEN RUN ForwardStringMessage() & END THIS FORM!!!
                Dim instanceCount As Integer = Process.GetProcessesByName(System.Windows.Application.ResourceAssembly.GetName.Name).Length

                If instanceCount > 1 Then
                    ' ForwardStringMessage receives either the fixed text or the trimmed command line, and then
                    ' this copy shuts down.
                    If commandLine = String.Empty Then
                        ForwardStringMessage("push2run is already running")
                    Else
                        ForwardStringMessage(commandLine)
                    End If
                    ShutdownApp()
                    Return
                End If

            End If

            FinishStartup()

        Catch ex As Exception

            Dim buildVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            Dim buildText As String = "build: " & buildVersion.Major & "." & buildVersion.Minor & "." & buildVersion.Build & "." & buildVersion.Revision

            If ex.Message <> "Invalid online version Attribute" Then
                MsgBox("FATAL ERROR!  push2run will close." & vbNewLine & buildText & vbNewLine & vbNewLine & ex.ToString)
                ShutdownApp()
            End If

        End Try

    End Sub

    Private Sub CheckEnvironment()
        AppState.CheckElevated()
        AppState.CheckSandbox()
        AppState.CheckUac()
        AppState.CheckRunKey()
    End Sub

    Private Sub ShutdownApp()
        Try
            ' Any exception from Shutdown is discarded, so callers always reach their Return.
            System.Windows.Application.Current.Shutdown()
        Catch
        End Try
    End Sub

    Private Sub RunGuarded()

        Try
            RefreshDropboxWatcher()
        Catch ex As Exception
            ' An empty WriteLog call follows each logged error, matching the other handlers.
            AppState.WriteLog("ERROR: " & ex.Message)

            AppState.WriteLog(String.Empty)
        End Try

    End Sub

#Region "MQTT"

    Private _selectedRowIndex As Integer = -1

    Private Sub RefreshQueue()
        _logLines.Clear()
        AppState.IsStartupDone = False
        RunStartup()
        ' This waits at most 5 seconds, checking every 50 ms (about 100 passes), and calls DoEvents
        ' between sleeps. Thread.Sleep blocks the calling thread. If IsStartupDone never turns True, the
        ' method returns at the deadline with no error. IsStartupDone is cleared before RunStartup so a True
        ' left from an earlier run cannot end the wait early.
        Dim deadline As Date = Now().AddSeconds(5)
        Do While AppState.IsStartupDone = False AndAlso Now() < deadline
            Thread.Sleep(50)
            AppState.DoEvents()
        Loop
    End Sub

    Private Sub RefreshMqttQueue()
        ' This uses the same 5 second, 50 ms polling wait, ended by _isMqttDone. The flag is
        ' cleared before RunShutdown for the same reason.
        _isMqttDone = False
        RunShutdown()
        Dim deadline As Date = Now().AddSeconds(5)
        Do While _isMqttDone = False AndAlso Now() < deadline
            Thread.Sleep(50)
            AppState.DoEvents()
        Loop
    End Sub

#End Region

    Private Sub SetupPushbullet()
        Try
            If My.Settings.UsePushbullet = True Then

                ' In VB, a string compared with > String.Empty is True for any non-empty value,
                ' and Nothing compares as empty. So this test means the decoded key is neither
                ' Nothing nor "".
                If Integrations.PasswordCodec.Decode(My.Settings.PushBulletAPI) > String.Empty Then

                    If My.Settings.PushBulletTitleFilter > String.Empty Then

                        WatchPushbullet()
                    End If

                Else

                    If AppState.ShowMessage(AppState.MainWindow, "You Must Obtain Your Own Pushbullet API Key To Use This Feature.", "PUSH2RUN", MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.None, MessageBoxOptions.None) = MessageBoxResult.Yes Then
                        AppState.SelectedPushService = AppState.PushService.Pushbullet
                        Me.AskForPushKeys()
                    End If

                End If

                ' The key and filter are checked again here because AskForPushKeys may have just changed
                ' them. The 3000 ms timer starts only when both are now set.
                If Integrations.PasswordCodec.Decode(My.Settings.PushBulletAPI) > String.Empty AndAlso My.Settings.PushBulletTitleFilter > String.Empty Then

                    With _keepAliveTimer
                        'CHECK IF NEW PUSHES REQUIRE OPENING EVERY X SECONDS
                        .Interval = 3000
                        .Enabled = True
                        .Start()
                    End With

                End If

            End If
        Catch ex As Exception
            AppState.WriteLog("ERROR: " & ex.Message)

            AppState.WriteLog(String.Empty)
        End Try
    End Sub

    Private Sub SetupPushover()
        Try

            If My.Settings.UsePushover = True Then

                If AppState.HasPushoverAppKey() = True Then

                    If AppState.HasPushoverUserKey() = True Then
                        ' On the normal path, _isPushoverReady is True only while OpenPushover and ReportPushoverReady run.
                        _isPushoverReady = True
                        OpenPushover()
                        AppState.ReportPushoverReady()
                        _isPushoverReady = False

                    ElseIf AppState.ShowMessage(AppState.MainWindow, "ENTER PUSHOVER USER AND APP KEY PARAMETERS", "PUSH2RUN", MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.None, MessageBoxOptions.None) = MessageBoxResult.Yes Then

                        AppState.SelectedPushService = AppState.PushService.Pushover
                        Me.AskForPushKeys()

                    End If

                ElseIf AppState.ShowMessage(AppState.MainWindow, "You Must Obtain Your Own Pushover App Key To Use This Feature", "PUSH2RUN", MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.None, MessageBoxOptions.None) = MessageBoxResult.Yes Then

                    AppState.SelectedPushService = AppState.PushService.Pushover
                    Me.AskForPushKeys()

                End If

                ' This registration runs whenever UsePushover is True, whatever the key checks or
                ' dialog answers were.
                AppState.SetPushoverHandler(AddressOf ShowForwardedMessage)

            End If

        Catch ex As Exception
            AppState.WriteLog("ERROR: " & ex.Message)

            AppState.WriteLog(String.Empty)
        End Try

    End Sub

#Region "Shared"

    Private Sub ScheduleTimer()

        ' The timer fires one minute after the value GetMillisecondsUntilMidnight returns. For
        ' example, a return of 1,800,000 gives an interval of 1,860,000 ms.
        _tickTimer.Interval = GetMillisecondsUntilMidnight() + 60000

        With _tickTimer
            .Enabled = True
            .Start()
        End With

    End Sub

    Private Sub OnTimerTick(sender As System.Object, e As System.EventArgs) Handles _tickTimer.Tick
        BackUpCardFile()
        AppState.RefreshStatusBar(Me, True)
        ' The interval is recomputed on every tick so each tick is scheduled from the current
        ' time. For example, a return of 86,340,000 gives 86,400,000 ms, which still fits the
        ' Integer Interval.
        _tickTimer.Interval = Me.GetMillisecondsUntilMidnight() + 60000
    End Sub

#End Region

End Class
