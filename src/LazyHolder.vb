''' <summary>
''' Creates its T on the first GetInstance and hands back the same one after that.
''' </summary>
Friend NotInheritable Class LazyHolder(Of T As {Class, New})
    Private _instance As T

    Friend Function GetInstance() As T
        If _instance Is Nothing Then _instance = New T()
        Return _instance
    End Function
End Class
