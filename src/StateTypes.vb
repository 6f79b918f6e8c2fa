''' <summary>
''' Held by MainWindow2 for its server connection.
''' </summary>
Friend NotInheritable Class ServerStateStore
End Class

''' <summary>
''' Held by MainWindow2 for its push services.
''' </summary>
Friend NotInheritable Class PushState
End Class

''' <summary>
''' The kind of a connected client.
''' </summary>
Friend Enum ClientKind
    None
End Enum

''' <summary>
''' The command of a pending message.
''' </summary>
Friend Enum MessageKind
    None
End Enum
