' STAND-IN: the program's encrypted handler bodies are not part of this source. GetEngine hands
' back an engine whose Execute runs nothing, and GetStream an empty stream, so the windows that call
' them still open and their own handlers work. Nothing here decodes or maps a key.

Friend Module ResourceLoader

    Friend Function GetEngine() As ScriptEngine
        Return New ScriptEngine()
    End Function

    Friend Function GetStream() As IO.Stream
        Return New IO.MemoryStream()
    End Function

End Module

Friend NotInheritable Class ScriptEngine

    ''' <summary>
    ''' Runs nothing and returns.
    ''' </summary>
    Friend Sub Execute(source As IO.Stream, key As String, args As Object())
    End Sub

End Class
