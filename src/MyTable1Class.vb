Namespace Push2Run

    ''' <summary>
    ''' One card: what it listens for and what it opens.
    ''' </summary>
    Public Class MyTable1Class
        Public Property ID As Integer
        Public Property SortOrder As Integer
        Public Property DesiredStatus As Integer
        Public Property WorkingStatus As Integer
        Public Property Description As String = String.Empty
        Public Property ListenFor As String = String.Empty
        Public Property Open As String = String.Empty
        Public Property Parameters As String = String.Empty
        Public Property StartIn As String = String.Empty
        Public Property Admin As Boolean
        Public Property StartingWindowState As Integer
        Public Property KeysToSend As String = String.Empty
    End Class

End Namespace
