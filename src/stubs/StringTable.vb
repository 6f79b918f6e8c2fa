' STAND-IN: the program's encrypted string table is not part of this source. GetString hands back
' a marker that names the id and holds none of the program's text; nothing here decodes anything.

Friend Module StringTable

    ''' <summary>
    ''' A marker naming the id, never empty (callers pass it to GetDataPresent, which refuses "").
    ''' </summary>
    Friend Function GetString(id As Integer) As String
        Return "[StringTable " & id & "]"
    End Function

End Module
