Imports System.Windows
Imports System.Windows.Input

Partial Public Class MainWindow2
    Inherits Window

    Public Delegate Sub TimestampHandler(value As DateTime)

    Private Structure ConnectionInfo
        Public Primary As String
        Public Secondary As String
        Public Tertiary As String
        Public IsActive As Boolean
    End Structure

    Friend Structure ServerEntry
        Public Timestamp As DateTime
        Public Count As Integer
    End Structure

    Public Delegate Sub SimpleAction()

    Public Delegate Sub CursorHandler(value As Cursor)

    Public Delegate Sub StringIntHandler(text As String, number As Integer)

    Private Structure PendingMessage
        Public Command As MessageKind
        Public Text As String
        Public CreatedAt As DateTime
    End Structure

    Public Enum ActionKind As Integer
        add = 1
        delete = 2
        copy = 3
        insert_a_blank_line = 4
        move_up = 5
        move_down = 6
        move_top = 7
        move_bottom = 8
        sort = 9
        remove_sort = 10
        toggle_Master_Switch = 11
        toggle_a_switch = 12
        change_to_existing_Push2Run_card = 13
        drop = 14
        import = 15
    End Enum

    Public Delegate Sub StringHandler(text As String)

    Private Structure ClientInfo
        Public Kind As ClientKind
        Public Name As String
    End Structure

    Private Structure FileWatchState
        Public First As String
        Public Second As String
    End Structure

    Public Structure UndoStep
        Public Command As ActionKind
        Public Index As Integer
        Friend Items() As Push2Run.MyTable1Class
    End Structure

    Public Delegate Sub WindowStateHandler(value As WindowState)

    Public Delegate Sub Callback()

    Public Delegate Sub VisibilityHandler(value As Visibility)

    Public Delegate Sub DateHandler(value As DateTime)

End Class
