' Stand-in for the Scripting Runtime (COM) and its interop assembly, which can't be had here.
' It holds only what CTU calls, and every value is read from the file system.
Imports System.IO

Public Interface FileSystemObject
    Function GetFolder(ByVal FolderPath As String) As Folder
    Function GetFile(ByVal FilePath As String) As File
End Interface

Public Class FileSystemObjectClass
    Implements FileSystemObject

    Public Function GetFolder(ByVal FolderPath As String) As Folder Implements FileSystemObject.GetFolder
        Return New Folder(New DirectoryInfo(FolderPath))
    End Function

    Public Function GetFile(ByVal FilePath As String) As File Implements FileSystemObject.GetFile
        Return New File(New FileInfo(FilePath))
    End Function
End Class

''' <summary>
''' What a folder and a file have alike: its name, last write time and full path.
''' </summary>
Public MustInherit Class FileSystemItem
    Protected ReadOnly mInfo As FileSystemInfo

    Protected Sub New(ByVal info As FileSystemInfo)
        mInfo = info
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return mInfo.Name
        End Get
    End Property

    Public ReadOnly Property DateLastModified() As Date
        Get
            Return mInfo.LastWriteTime
        End Get
    End Property

    Public ReadOnly Property Path() As String
        Get
            Return mInfo.FullName
        End Get
    End Property
End Class

Public Class Folder
    Inherits FileSystemItem

    Friend Sub New(ByVal info As DirectoryInfo)
        MyBase.New(info)
    End Sub

    ''' <summary>
    ''' Total bytes of all files in this folder and every folder below it.
    ''' </summary>
    Public ReadOnly Property Size() As Long
        Get
            Return CType(mInfo, DirectoryInfo).EnumerateFiles("*", SearchOption.AllDirectories).Sum(Function(f) f.Length)
        End Get
    End Property

    Public ReadOnly Property Type() As String
        Get
            Return "File folder"
        End Get
    End Property
End Class

Public Class File
    Inherits FileSystemItem

    Friend Sub New(ByVal info As FileInfo)
        MyBase.New(info)
    End Sub

    Public ReadOnly Property Size() As Long
        Get
            Return CType(mInfo, FileInfo).Length
        End Get
    End Property

    ''' <summary>
    ''' The extension in capitals followed by "File", as for a type with no registered name.
    ''' </summary>
    Public ReadOnly Property Type() As String
        Get
            Return (mInfo.Extension.TrimStart("."c).ToUpper() & " File").Trim()
        End Get
    End Property
End Class
