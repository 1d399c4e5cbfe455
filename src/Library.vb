' Wraps common file-system, mail and shell tasks as shared helpers. These cover recursive
' counting, sizing and copying of directory trees, single-file copy, mail with an optional
' attachment, and opening a file with its associated program. They also cover free-space lookup, a
' per-user settings folder and a write test for an output file. The copy, mail and write-test
' helpers report failures in a message box and return False or simply return, instead of throwing
' to the caller, while the counting and sizing helpers let exceptions propagate. A separate module
' holds Win32 constants and kernel32 declarations for file and memory-mapping calls.
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Text
Imports System.Runtime.InteropServices

''' <summary>
''' Holds only shared members, and the private constructor at the end keeps instances from being
''' created.
''' </summary>
Public NotInheritable Class Library

    ''' <summary>
    ''' Returns True when the path names an existing directory or an existing file; a missing, empty
    ''' or inaccessible path gives False.
    ''' </summary>
    Public Shared Function CheckPath(ByVal strPath As String) As Boolean
        If Directory.Exists(strPath) OrElse _
           File.Exists(strPath) Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Counts files, not directories, in the whole tree below d by adding the files directly in d
    ''' to the recursive count of each subdirectory. For a folder with 3 files and one subfolder
    ''' holding 2, the result is 5. An access error from GetFiles or GetDirectories propagates to
    ''' the caller.
    ''' </summary>
    Public Shared Function GetDirFileCount(ByVal d As DirectoryInfo) As Long
        Dim lngFileCount As Long = 0
        Dim dirInfo As DirectoryInfo

        lngFileCount = d.GetFiles.Length

        For Each dirInfo In d.GetDirectories
            lngFileCount += GetDirFileCount(dirInfo)
        Next dirInfo

        Return lngFileCount
    End Function
    Public Shared Function GetDirectorySize(ByVal strPath As String) As Long
        Dim dirInfo As New DirectoryInfo(strPath)
        Return GetDirectorySize(dirInfo)
    End Function

    ''' <summary>
    ''' Sums the byte lengths of every file in the tree, recursing into each subdirectory; folders
    ''' themselves add nothing, so an empty tree gives 0.
    ''' </summary>
    Public Shared Function GetDirectorySize(ByVal dirInfo As DirectoryInfo) As Long
        Dim lngRet As Long = 0
        Dim fileInfo As FileInfo
        Dim dirInfoOnDir As DirectoryInfo
        For Each fileInfo In dirInfo.GetFiles
            lngRet += fileInfo.Length
        Next fileInfo
        For Each dirInfoOnDir In dirInfo.GetDirectories
            lngRet += GetDirectorySize(dirInfoOnDir)
        Next dirInfoOnDir
        Return lngRet
    End Function

    ''' <summary>
    ''' Copies without overwriting existing destination files; the Boolean result of the overload is
    ''' discarded, so callers of this form only see the message box on failure.
    ''' </summary>
    Public Shared Sub CopyDirectory(ByVal stSourcePath As String, ByVal stDestPath As String)
        CopyDirectory(stSourcePath, stDestPath, False)
    End Sub

    ''' <summary>
    ''' Mirrors the source tree into stDestPath. With bOverwrite False, files already present at the
    ''' destination are left untouched and only missing ones are copied. A destination folder that
    ''' does not yet exist is created, and overwrite mode is switched on for it and, through the
    ''' recursive call, for everything beneath it, since nothing there can collide. Any exception
    ''' shows its message and returns False.
    ''' </summary>
    Public Shared Function CopyDirectory(ByVal stSourcePath As String, ByVal stDestPath As String, ByVal bOverwrite As Boolean) As Boolean
        Try
            If Not Directory.Exists(stDestPath) Then
                Directory.CreateDirectory(stDestPath)
                ' Gives the new folder the same attributes as the source folder, such as read-only
                ' or hidden.
                File.SetAttributes(stDestPath, File.GetAttributes(stSourcePath))
                bOverwrite = True
            End If

            If bOverwrite Then
                For Each srcFile As String In Directory.GetFiles(stSourcePath)
                    Dim desFile As String = Path.Combine(stDestPath, Path.GetFileName(srcFile))
                    File.Copy(srcFile, desFile, True)
                Next
            Else
                For Each srcFile As String In Directory.GetFiles(stSourcePath)
                    Dim desFile As String = Path.Combine(stDestPath, Path.GetFileName(srcFile))
                    If File.Exists(desFile) = False Then
                        File.Copy(srcFile, desFile, False)
                    End If
                Next
            End If

            For Each srcFolder As String In Directory.GetDirectories(stSourcePath)
                ' Each subfolder keeps its own name under the destination, so src\a\b is copied to
                ' dest\a\b.
                Dim desFolder As String = Path.Combine(stDestPath, Path.GetFileName(srcFolder))
                '再帰的に処理
                CopyDirectory(srcFolder, desFolder, bOverwrite)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERROR!!")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Copies one file into the folder stDestPath under its original name, so stDestPath is a
    ''' directory, not a target file name. Without overwrite an existing destination file is skipped
    ''' and the result is still True; failures show a message box and return False.
    ''' </summary>
    Public Shared Function CopyFile(ByVal stSourcePath As String, ByVal stDestPath As String, ByVal bOverwrite As Boolean) As Boolean
        Try
            'fileをコピー
            If bOverwrite Then
                Dim desFile As String = Path.Combine(stDestPath, Path.GetFileName(stSourcePath))
                File.Copy(stSourcePath, desFile, True)
            Else
                Dim desFile As String = Path.Combine(stDestPath, Path.GetFileName(stSourcePath))
                If File.Exists(desFile) = False Then
                    File.Copy(stSourcePath, desFile, False)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERROR!!")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Sends one message from strMessageFrom to strMessageTo through a fixed SMTP host and port. It
    ''' attaches strAttachFilePath only when that file exists, so a missing or blank path sends the
    ''' mail without an attachment. Errors are shown in a message box, not returned.
    ''' </summary>
    Public Shared Sub SendMail(ByVal strMessageFrom As String, ByVal strMessageTo As String, _
            ByVal strMessageSubject As String, ByVal strMessageBody As String, _
            Optional ByVal strAttachFilePath As String = "")

        Try
            ' MailAddress throws FormatException for a malformed address, which lands in the
            ' general Catch below.
            Dim mailAdFrom As New Net.Mail.MailAddress(strMessageFrom)
            Dim mailAdTo As New Net.Mail.MailAddress(strMessageTo)
            ' Disposing its attachments closes the report file; Mono's MailMessage.Dispose leaves them open.
            Using msg As New Net.Mail.MailMessage(mailAdFrom, mailAdTo), attachments As Net.Mail.AttachmentCollection = msg.Attachments

                '件名と本文
                msg.Subject = strMessageSubject
                msg.Body = strMessageBody

                '添付ファイル
                If File.Exists(strAttachFilePath) Then
                    Dim f As New Net.Mail.Attachment(strAttachFilePath)
                    msg.Attachments.Add(f)
                End If

                'SMTPサーバーを指定してメールを送信する
                Using smtp As New Net.Mail.SmtpClient("mail.example", 50000)
                    ' The client and message are disposed when their Using blocks end, whether
                    ' Send succeeds or throws, before either Catch clause runs.
                    smtp.Send(msg)
                End Using
            End Using
        Catch e As Net.Mail.SmtpException
            ' When the server rejects the size of a message with an attachment, the same message is
            ' sent once more without it.
            If e.StatusCode = Net.Mail.SmtpStatusCode.ExceededStorageAllocation AndAlso File.Exists(strAttachFilePath) Then
                ' The retry passes no attachment path, so this condition cannot hold again inside
                ' it and at most one retry happens; a failure of the retry is reported by that
                ' inner call.
                SendMail(strMessageFrom, strMessageTo, _
                         strMessageSubject, strMessageBody, "")
            Else
                MessageBox.Show("メールの送信に失敗しました。" & vbNewLine & e.Message, "MailSendError", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            MessageBox.Show("メールの送信に失敗しました。" & vbNewLine & ex.Message, "MailSendError", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the file with the program associated with its type, through xdg-open on Unix, which
    ''' takes the path with "/" for the "\" that the default result path holds. Returns False if the
    ''' file is missing or the launch throws.
    ''' </summary>
    Public Shared Function ShowFile(ByVal strFilePath As String) As Boolean
        Try
            'ファイルが存在するか確認する 
            If (System.IO.File.Exists(strFilePath)) Then
                'ファイルの関連付けられたプログラムを実行する
                If Environment.OSVersion.Platform = PlatformID.Unix Then
                    ' The surrounding quotes keep a path that contains spaces as a single argument
                    ' to xdg-open.
                    System.Diagnostics.Process.Start("xdg-open", """" & strFilePath.Replace("\", "/") & """")
                Else
                    System.Diagnostics.Process.Start(strFilePath)
                End If
                ' True only means the launch call returned; Process.Start does not wait for the
                ' program to open the file.
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns bytes free for the current user on the volume that holds argStrPath;
    ''' GetDirectoryRoot reduces C:\data\out to C:\, which DriveInfo accepts as a drive name.
    ''' AvailableFreeSpace honours disk quotas, so it can be smaller than the drive's total free
    ''' space.
    ''' </summary>
    Public Shared Function GetFreeSpace(ByVal argStrPath As String) As Long

        Dim path As String = Directory.GetDirectoryRoot(argStrPath)
        '空き容量を取得するドライブを指定する
        Dim di As System.IO.DriveInfo
        di = New System.IO.DriveInfo(path)
        'ドライブの空き容量を取得する 
        Return di.AvailableFreeSpace
    End Function

    ''' <summary>
    ''' Returns the per-user application data folder extended by the company and product names,
    ''' creating it on first use.
    ''' </summary>
    Public Shared ReadOnly Property UserAppDataPath() As String
        Get
            'ファイルシステムに置くアプリケーション設定ファイル保存場所は、
            'ユーザ別アプリケーションデータの置き場
            'にあるべきと言われる
            'For WindowsVista
            Return GetFileSystemPath(System.Environment.SpecialFolder.ApplicationData)
        End Get

    End Property

    ''' <summary>
    ''' Builds folder\CompanyName\ProductName from the assembly's company and product attributes,
    ''' read through Application and joined with backslashes, and makes sure that directory exists
    ''' before returning it.
    ''' </summary>
    Private Shared Function GetFileSystemPath( _
            ByVal folder As System.Environment.SpecialFolder) As String

        '指定されたSpecialFolderの場所とバージョンを結合したパスを取得
        Dim dirPath As String = [String].Format("{0}\{1}\{2}", _
            System.Environment.GetFolderPath(folder), _
            System.Windows.Forms.Application.CompanyName, _
            System.Windows.Forms.Application.ProductName)

        '上記のパスに対応するディレクトリがなければ作成する
        SyncLock GetType(System.Windows.Forms.Application)
            ' The lock turns the existence test and the creation into one step for all callers
            ' that lock the same Application type object; CreateDirectory also creates any missing
            ' parent folders.
            If Not System.IO.Directory.Exists(dirPath) Then
                System.IO.Directory.CreateDirectory(dirPath)
            End If
        End SyncLock

        Return dirPath
    End Function

    ''' <summary>
    ''' Tests writability by opening argPath for writing with code page 932 and closing it at once.
    ''' Because append is False, an existing file is truncated to zero length and a missing one is
    ''' created empty, so a successful check leaves an empty file behind. On failure the user is
    ''' told to review the options and False is returned.
    ''' </summary>
    Public Shared Function CheckWritablePath(ByVal argPath As String) As Boolean
        Try
            Using sw As New System.IO.StreamWriter(argPath, False, Encoding.GetEncoding(932))
            End Using
        Catch ex As Exception
            MessageBox.Show(("チェック結果出力ファイルのオープンに失敗しました。" & ChrW(13) & ChrW(10)) + _
                            "オプションの設定を見直してください。" & ChrW(13) & _
                            ChrW(10) + ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.[Error])
            Return False
        End Try

        Return True
    End Function


    Private Sub New()
        '特に何も実行しない。
    End Sub
End Class
'mdlAPI.bas
'API宣言を行うためのモジュールです。

 
Module mdlAPI

' ファイル作成・開封  dwCreateDispositionで指定する定数
    Public Const CREATE_NEW As Integer = 1
    ''' <summary>
    ''' Creation-disposition values, like OPEN_EXISTING, OPEN_ALWAYS and TRUNCATE_EXISTING below,
    ''' are alternatives rather than flags, so one of them is passed on its own.
    ''' </summary>
    Public Const CREATE_ALWAYS As Integer = 2
' ファイル作成・開封  dwFlagsAndAttributesに指定する定数
    Public Const FILE_ATTRIBUTE_ARCHIVE As Integer = 32
    ''' <summary>
    ''' The attribute values here are distinct single bits, as are the FILE_FLAG_ values, so several
    ''' can be combined with Or into one dwFlagsAndAttributes argument.
    ''' </summary>
    Public Const FILE_ATTRIBUTE_COMPRESSED As Integer = 2048
    Public Const FILE_ATTRIBUTE_DIRECTORY As Integer = 16
    Public Const FILE_ATTRIBUTE_HIDDEN As Integer = 2
    Public Const FILE_ATTRIBUTE_NORMAL As Integer = 128
    Public Const FILE_ATTRIBUTE_READONLY As Integer = 1
    Public Const FILE_ATTRIBUTE_SYSTEM As Integer = 4
    Public Const FILE_ATTRIBUTE_TEMPORARY As Integer = 256
    Public Const FILE_FLAG_WRITE_THROUGH As Integer = &H80000000
    Public Const FILE_FLAG_OVERLAPPED As Integer = &H40000000
    Public Const FILE_FLAG_NO_BUFFERING As Integer = &H20000000
    Public Const FILE_FLAG_RANDOM_ACCESS As Integer = &H10000000
    Public Const FILE_FLAG_SEQUENTIAL_SCAN As Integer = &H8000000
    Public Const FILE_FLAG_DELETE_ON_CLOSE As Integer = &H4000000
    Public Const FILE_FLAG_POSIX_SEMANTICS As Integer = &H1000000
' CreateFileMapping lProtection パラメータに指定する定数
    Public Const FILE_MAP_COPY As Integer = &H1
    Public Const FILE_MAP_WRITE As Integer = &H2
    Public Const FILE_MAP_READ As Integer = &H4
    Public Const FILE_MAP_ALL_ACCESS As Integer = &HF001F
' ファイルのアクセス権・共有モード　dwDesiredAccess dwShareMode　で指定する定数
    Public Const GENERIC_READ As Long = &H80000000
    Public Const GENERIC_WRITE As Long = &H40000000
' CreateFile の返すエラー値
    Public Const INVALID_HANDLE_VALUE As Long = -1
' CreateFile  dwCreationDisposition パラメータ 二番目の定数
    Public Const OPEN_EXISTING As Long = 3
    Public Const OPEN_ALWAYS As Long = 4
' CreateFileMapping フラグ
    Public Const PAGE_READONLY As Integer = &H2
    Public Const PAGE_READWRITE As Integer = &H4
    Public Const PAGE_WRITECOPY As Integer = &H8
    Public Const SEC_COMMIT As Integer = &H8000000
    Public Const SEC_IMAGE As Integer = &H1000000
    Public Const SEC_NOCACHE As Integer = &H10000000
    Public Const SEC_RESERVE As Integer = &H4000000
' WindowsNTでサポートされる   CreationFile の定数
    Public Const TRUNCATE_EXISTING As Integer = 5
' ファイルの共有モードに使われます　dwShareMode
    Public Const FILE_SHARE_READ As Integer = &H1
    Public Const FILE_SHARE_WRITE As Integer = &H2
' hMemをlDestにcbCopyバイトコピーする
    Public Declare Sub MoveMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal Destination As Integer, ByVal Source As Integer, ByVal Length As Integer)
' hMemをsDestにcbCopyバイトコピーする
    Public Declare Sub MoveMemoryString Lib "kernel32" Alias "RtlMoveMemory" (ByVal lpString As System.Text.StringBuilder, ByVal Source As Integer, ByVal length As Integer)
' オブジェクトを閉じます。
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
' 開いた既存のファイルやメモリ
    Public Declare Function CreateFileInt Lib "kernel32" Alias "CreateFileA" (ByVal lpFileName As String, ByVal dwdesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer

' ファイルのマッピングを作成します
    Public Declare Function CreateFileMappingInt Lib "kernel32" Alias "CreateFileMappingA" (ByVal hFile As Integer, ByVal lpFileMappingAttributes As Integer, ByVal flProtect As Integer, ByVal dwMaximumSizeHigh As Integer, ByVal dwMaximumSizeLow As Integer, ByVal lpName As String) As Integer
' マッピング名をファイルマッピングオブジェクトに変換します。
    Public Declare Function OpenFileMapping Lib "kernel32" Alias "OpenFileMappingA" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal lpName As String) As Integer
' ファイルのビューを作成します。
    Public Declare Function MapViewOfFile Lib "kernel32" (ByVal hFileMappingObject As Integer, ByVal dwDesiredAccess As Integer, ByVal dwFileOffsetHigh As Integer, ByVal dwFileOffsetLow As Integer, ByVal dwNumberOfBytesToMap As Integer) As Integer
' ビューを開放します。
    Public Declare Function UnmapViewOfFile Lib "kernel32" (ByVal lpBaseAddress As Integer) As Integer
' エラーコードを返します。
    Public Declare Function GetLastError Lib "kernel32" () As Integer
    Public Declare Sub ShowmyName Lib "dlltest.dll" ()
End Module
