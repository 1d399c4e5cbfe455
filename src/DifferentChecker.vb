' Runs one comparison job on a BackgroundWorker thread. It either compares a single pair of files,
' or gathers two directory trees into VirtualDirectory objects and compares them by relative path.
' Every difference found becomes a ResultInfo in one list that lives as long as the instance. At
' the end that list is handed to the Result singleton along with the elapsed time. init must run
' before go whenever directories are compared, since only init creates the two VirtualDirectory
' objects.
Imports System.IO

Public Class DifferentChecker

#Region " ▼ Members Variables "

    Private mVirtualDirectory1 As VirtualDirectory
    Private mVirtualDirectory2 As VirtualDirectory

    ''' <summary>
    ''' Created once with the instance and never cleared here, so a second go on the same instance
    ''' adds to the rows of the first.
    ''' </summary>
    Private mResultInfo As List(Of ResultInfo) = New List(Of ResultInfo)

#End Region

#Region " ▼ Windows API "

#End Region

#Region " ▼ Constructor / Destructor "

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub

#End Region

#Region " ▼ Property "



#End Region

#Region " ▼ Public Method "

    ''' <summary>
    ''' Initialize
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub init()
        ' Fresh containers discard any files gathered by an earlier run. Without this call, the
        ' directory branch of go has nothing to fill.
        mVirtualDirectory1 = New VirtualDirectory
        mVirtualDirectory2 = New VirtualDirectory
    End Sub

    ''' <summary>
    ''' Go
    ''' </summary>
    ''' <param name="worker"></param>
    ''' <param name="e"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function go(ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean

        ' The timer spans both gathering and comparing. Every early return below skips writing
        ' results, so a failed run writes nothing.
        Dim sw As Stopwatch = New Stopwatch
        Dim objErrors As String

        sw.Start()
        ' Single-file mode needs exactly one path on each side, and both must be existing files.
        ' Anything else, such as a file against a directory, goes down the directory branch.
        Result.Instance.ResetMaxLength()

        ''File-File比較の判定
        If SettingData.Instance.Directorypath1.Count = 1 AndAlso SettingData.Instance.Directorypath2.Count = 1 _
                        AndAlso IO.File.Exists(SettingData.Instance.Directorypath1(0)) _
                        AndAlso IO.File.Exists(SettingData.Instance.Directorypath2(0)) Then
            ''File比較
            CompOneFile(worker, e)
        Else
            ''Root Directoryより再帰的にファイル情報を取得
            If Me.SetDirectory1File(worker, e) = False Then
                Return False
            End If
            If Me.SetDirectory2File(worker, e) = False Then
                Return False
            End If

            ''相対パスのユニークチェック
            objErrors = ""
            ' Several roots on one side can yield the same relative path, which would make pairing
            ' ambiguous. A clash is shown to the user and stops the run.
            If mVirtualDirectory1.CheckUniqueRelativeFilePath(objErrors) = False Then
                MessageBox.Show("Director/FilePath1に同一の相対ディレクトリ/ファイルパスが存在するためチェックできません。" + vbCrLf + objErrors, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            If mVirtualDirectory2.CheckUniqueRelativeFilePath(objErrors) = False Then
                MessageBox.Show("Director/FilePath2に同一の相対ディレクトリ/ファイルパスが存在するためチェックできません。" + vbCrLf + objErrors, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            ''Directory比較
            If CompDirectory(worker, e) = False Then
                Return False
            End If

        End If

        sw.Stop()

        ' The list is written whether or not it holds rows. A failure to write makes go return
        ' False.
        If Result.Instance.WriteResultInfo(mResultInfo, sw.Elapsed.ToString()) = False Then
            Return False
        Else
            Return True

        End If

    End Function

    ''' <summary>
    ''' Directory1にファイルパス情報の取得
    ''' </summary>
    ''' <param name="worker"></param>
    ''' <param name="e"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetDirectory1File(ByVal worker As System.ComponentModel.BackgroundWorker,
                                       ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean

        ''Root Directoryより再帰的にファイル情報を取得
        For Each dirPath As String In SettingData.Instance.Directorypath1

            ' Each root is added to the same VirtualDirectory, so files from several roots merge
            ' into one side. The first root that fails stops the loop.
            If mVirtualDirectory1.SetAllFile(dirPath, worker, e) = False Then
                Return False
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Directory2にファイルパス情報の取得
    ''' </summary>
    ''' <param name="worker"></param>
    ''' <param name="e"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetDirectory2File(ByVal worker As System.ComponentModel.BackgroundWorker,
                                       ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean

        ''Root Directoryより再帰的にファイル情報を取得
        For Each dirPath As String In SettingData.Instance.Directorypath2

            ' Same merging and early stop as for the first side.
            If mVirtualDirectory2.SetAllFile(dirPath, worker, e) = False Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' ファイル同士のチェック
    ''' </summary>
    ''' <param name="worker"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CompOneFile(ByVal worker As System.ComponentModel.BackgroundWorker,
                                       ByVal e As System.ComponentModel.DoWorkEventArgs)

        Dim objFileInfo1 As FileInfo
        Dim objFileInfo2 As FileInfo
        Dim objComparableFile1 As ComparableFile
        Dim objComparableFile2 As ComparableFile
        Dim objMessageInfo As MessageInfo
        Dim objCompResult As CompResult

        ' Only the first entry of each list is used; go has already checked that both exist as
        ' files.
        objFileInfo1 = New System.IO.FileInfo(SettingData.Instance.Directorypath1(0))
        objFileInfo2 = New System.IO.FileInfo(SettingData.Instance.Directorypath2(0))

        ''相対パス格納クラス初期化
        objComparableFile1 = New ComparableFile
        ' No relative path is set, since a single pair needs no matching by path.
        objComparableFile2 = New ComparableFile

        ''相対パス格納クラスに値格納
        objComparableFile1.FileInfo = objFileInfo1
        objComparableFile2.FileInfo = objFileInfo2

        ''プログレスバーの表示
        objMessageInfo.MainMsg = "ファイル情報をコンペアしています。"
        objMessageInfo.SubMsg = objFileInfo1.FullName
        objMessageInfo.ProgressMsg = ""

        ' Progress is reported as 100 before the comparison starts, since there is only one step.
        worker.ReportProgress(100, objMessageInfo)

        ''ファイル情報比較
        If objComparableFile1.CompareFileInfo(objComparableFile2, objCompResult) = False Then
            ' A row is added only when the pair differs, so identical files leave the list empty.
            ' The file name is blank because there is no relative path to show.
            Dim objResultInfo As ResultInfo

            objResultInfo.strFileName = ""
            objResultInfo.strFileSize1 = objComparableFile1.FileInfo.Length.ToString()
            objResultInfo.strFileSize2 = objComparableFile2.FileInfo.Length.ToString()
            objResultInfo.strDateTime1 = objComparableFile1.FileInfo.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss")
            objResultInfo.strDateTime2 = objComparableFile2.FileInfo.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss")
            objResultInfo.strCheckResult = Result.Instance.GetCompResultInfo(objCompResult)
            mResultInfo.Add(objResultInfo)

        End If

    End Sub

    ''' <summary>
    ''' Directory同士の比較
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CompDirectory(ByVal worker As System.ComponentModel.BackgroundWorker,
                                       ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean

        ' The shared list is passed in, so rows from the tree comparison land in the list that go
        ' writes.
        If Not mVirtualDirectory1.CompareDirectorysFile(mVirtualDirectory2, mResultInfo, worker, e) Then
            Return False
        End If

        Return True

    End Function

#End Region

#Region " ▼ Private Method "

#End Region

#Region " ▼ Function/Subrutine "

#End Region

End Class
