Imports System.ComponentModel

<HideModuleName()>
Friend Module MyServices
  Private computerHolder As New LazyHolder(Of Microsoft.VisualBasic.Devices.Computer)()
  Private userHolder As New LazyHolder(Of Microsoft.VisualBasic.ApplicationServices.User)()
  Private windowsHolder As New LazyHolder(Of WindowInstances)()
  Private logHolder As New LazyHolder(Of Microsoft.VisualBasic.Logging.Log)()

  Friend Function GetApplication() As WpfApplication
    Return CType(System.Windows.Application.Current, WpfApplication)
  End Function

  Friend Function GetComputer() As Microsoft.VisualBasic.Devices.Computer
    Return computerHolder.GetInstance()
  End Function

  Friend Function GetUser() As Microsoft.VisualBasic.ApplicationServices.User
    Return userHolder.GetInstance()
  End Function

  Friend Function GetLog() As Microsoft.VisualBasic.Logging.Log
    Return logHolder.GetInstance()
  End Function

  <DebuggerHidden()>
  Friend Function GetWindowInstances() As WindowInstances
    Return windowsHolder.GetInstance()
  End Function

  <EditorBrowsable(EditorBrowsableState.Never),
   MyGroupCollection("System.Windows.Window", "Create__Instance__", "Dispose__Instance__", "My.MyWpfExtenstionModule.Windows")>
  Friend NotInheritable Class WindowInstances
    <ThreadStatic()>
    Private Shared pendingWindows As Hashtable

    <DebuggerHidden()>
    Private Shared Function Create__Instance__(Of T As {New, System.Windows.Window})(ByVal instance As T) As T
      Dim result As T
      If instance Is Nothing Then
        If pendingWindows IsNot Nothing Then
          If pendingWindows.ContainsKey(GetType(T)) Then
            Throw New InvalidOperationException(StringTable.GetString(-1023274482))
          End If
        Else
          pendingWindows = New Hashtable()
        End If
        pendingWindows.Add(GetType(T), Nothing)
        result = New T()
      Else
        result = instance
      End If
      Return result
    End Function

    <DebuggerHidden()>
    Private Sub Dispose__Instance__(Of T As System.Windows.Window)(ByRef instance As T)
      instance = Nothing
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides Function Equals(ByVal o As Object) As Boolean
      Return MyBase.Equals(o)
    End Function

    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides Function GetHashCode() As Integer
      Return MyBase.GetHashCode()
    End Function

    <EditorBrowsable(EditorBrowsableState.Never)>
    Friend Function GetInstanceType() As Type
      Return GetType(WindowInstances)
    End Function

    <EditorBrowsable(EditorBrowsableState.Never)>
    Public Overrides Function ToString() As String
      Return MyBase.ToString()
    End Function
  End Class
End Module
