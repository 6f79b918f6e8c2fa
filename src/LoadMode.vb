''' <summary>
''' The file format ObjectStore reads and writes.
''' </summary>
Public Enum LoadMode
    Binary
    Xml
End Enum
