''' <summary>
''' Three named values, FilePath, Directory and File, numbered 0, 1 and 2 by default.
''' </summary>
Public Enum getDirMode
    FilePath
    Directory
    File
End Enum
