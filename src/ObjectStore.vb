Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Xml.Serialization
''' <summary>
''' 序列化/反序列化
''' </summary>
Public NotInheritable Class ObjectStore(Of T As Class)

  Public Shared Function LoadDefault(filename As String) As T
    Return ReadXml(Nothing, filename, Nothing)
  End Function

  Public Shared Function LoadWithMode(filename As String, mode As LoadMode) As T
    Dim value As T = Nothing
    Select Case mode
      Case LoadMode.Binary
        value = ReadBinary(filename, Nothing)
      Case LoadMode.Xml
        value = ReadXml(Nothing, filename, Nothing)
    End Select
    Return value
  End Function

  Public Shared Function LoadWithTypes(filename As String, types As Type()) As T
    Return ReadXml(types, filename, Nothing)
  End Function

  Public Shared Function LoadIsolated(filename As String, iStorage As IsolatedStorageFile) As T
    Return ReadXml(Nothing, filename, iStorage)
  End Function

  Public Shared Function LoadIsolatedWithMode(filename As String, iStorage As IsolatedStorageFile, mode As LoadMode) As T
    Dim value As T = Nothing
    Select Case mode
      Case LoadMode.Binary
        value = ReadBinary(filename, iStorage)
      Case LoadMode.Xml
        value = ReadXml(Nothing, filename, iStorage)
    End Select
    Return value
  End Function

  Public Shared Function LoadIsolatedWithTypes(filename As String, iStorage As IsolatedStorageFile, types As Type()) As T
    Return ReadXml(types, filename, iStorage)
  End Function

  Public Shared Sub SaveDefault(value As T, filename As String)
    WriteXml(value, Nothing, filename, Nothing)
  End Sub

  Public Shared Sub SaveWithMode(value As T, filename As String, mode As LoadMode)
    Select Case mode
      Case LoadMode.Binary
        WriteBinary(value, filename, Nothing)
      Case LoadMode.Xml
        WriteXml(value, Nothing, filename, Nothing)
    End Select
  End Sub

  Public Shared Sub SaveWithTypes(value As T, filename As String, types As Type())
    WriteXml(value, types, filename, Nothing)
  End Sub

  Public Shared Sub SaveIsolated(value As T, filename As String, iStorage As IsolatedStorageFile)
    WriteXml(value, Nothing, filename, iStorage)
  End Sub

  Public Shared Sub SaveIsolatedWithMode(value As T, filename As String, iStorage As IsolatedStorageFile, mode As LoadMode)
    Select Case mode
      Case LoadMode.Binary
        WriteBinary(value, filename, iStorage)
      Case LoadMode.Xml
        WriteXml(value, Nothing, filename, iStorage)
    End Select
  End Sub

  Public Shared Sub SaveIsolatedWithTypes(value As T, filename As String, iStorage As IsolatedStorageFile, types As Type())
    WriteXml(value, types, filename, iStorage)
  End Sub

  ''' <summary>
  ''' 打开FileStream
  ''' </summary>
  Private Shared Function OpenFileStream(iStorage As IsolatedStorageFile, filename As String) As FileStream
    Dim fStream As FileStream = Nothing
    If iStorage Is Nothing Then fStream = New FileStream(filename, FileMode.OpenOrCreate) Else fStream = New IsolatedStorageFileStream(filename, FileMode.OpenOrCreate, iStorage)
    Return fStream
  End Function

  ''' <summary>
  ''' 反序列化(二进制文件)
  ''' </summary>
  Private Shared Function ReadBinary(filename As String, iStorage As IsolatedStorageFile) As T
    Dim value As T = Nothing
    Using fs As FileStream = OpenFileStream(iStorage, filename)
      Dim formatter = New BinaryFormatter()
      value = TryCast(formatter.Deserialize(fs), T)
    End Using
    Return value
  End Function

  ''' <summary>
  ''' 反序列化(XML文件)
  ''' </summary>
  Private Shared Function ReadXml(types As Type(), filename As String, iStorage As IsolatedStorageFile) As T
    Dim value As T = Nothing
    Using reader As TextReader = OpenTextReader(iStorage, filename)
      Dim serializer = CreateXmlSerializer(types)
      value = TryCast(serializer.Deserialize(reader), T)
    End Using
    Return value
  End Function

  ''' <summary>
  ''' 打开TextReader
  ''' </summary>
  Private Shared Function OpenTextReader(iStorage As IsolatedStorageFile, filename As String) As TextReader
    Dim reader As TextReader = Nothing
    If iStorage Is Nothing Then
      reader = New StreamReader(filename)
    Else
      reader = New StreamReader(New IsolatedStorageFileStream(filename, FileMode.Open, iStorage))
    End If
    Return reader
  End Function

  ''' <summary>
  ''' 打开TextWriter
  ''' </summary>
  Private Shared Function OpenTextWriter(iStorage As IsolatedStorageFile, filename As String) As TextWriter
    Dim writer As TextWriter = Nothing
    If iStorage Is Nothing Then
      writer = New StreamWriter(filename)
    Else
      writer = New StreamWriter(New IsolatedStorageFileStream(filename, FileMode.Create, iStorage))
    End If
    Return writer
  End Function

  ''' <summary>
  ''' 创建XmlSerializer
  ''' </summary>
  Private Shared Function CreateXmlSerializer(types As Type()) As XmlSerializer
    Dim targetType = GetType(T)
    Dim serializer As XmlSerializer = Nothing
    If types IsNot Nothing Then
      serializer = New XmlSerializer(targetType, types)
    Else
      serializer = New XmlSerializer(targetType)
    End If
    Return serializer
  End Function

  ''' <summary>
  ''' 序列化(XML文件)
  ''' </summary>
  Private Shared Sub WriteXml(value As T, types As Type(), filename As String, iStorage As IsolatedStorageFile)
    Using writer As TextWriter = OpenTextWriter(iStorage, filename)
      CreateXmlSerializer(types).Serialize(writer, value)
    End Using
  End Sub

  ''' <summary>
  ''' 序列化(二进制文件)
  ''' </summary>
  Private Shared Sub WriteBinary(value As T, filename As String, iStorage As IsolatedStorageFile)
    Dim formatter = New BinaryFormatter()
    Using fs As FileStream = OpenFileStream(iStorage, filename)
      formatter.Serialize(fs, value)
    End Using
  End Sub
End Class
