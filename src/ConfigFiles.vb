Friend Module ConfigFiles

    ''' <summary>
    ''' Gives this installation its unique id the first time, and saves it.
    ''' </summary>
    Friend Sub EnsureUniqueId()
        If My.Settings.MyUniqueID <> String.Empty Then Return
        My.Settings.MyUniqueID = Guid.NewGuid().ToString()
        My.Settings.Save()
    End Sub

End Module
