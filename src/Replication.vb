' Copies the configured source folders and files into the destination folder on a
' BackgroundWorker, reporting progress per file and honouring cancellation, and can then start a
' comparison of each source against its copy. go first counts every file to be copied, then walks
' SourcePath in order. Folders go through the recursive CopyDirectory here, and single files
' through Library.CopyFile. Both paths share the two counters, so the percentage runs across the
' whole job. A failed copy, a missing source or a cancellation stops the run with False.
Imports System
Imports System.IO
Imports System.ComponentModel

Public Class Replication
    ''' <summary>
    ''' Total number of files to copy, set by GetSourceFileCount at the start of go and used as the
    ''' divisor of every progress percentage.
    ''' </summary>
    Private mlngMaxFileCount As Long = 0
    ''' <summary>
    ''' Position of the file about to be copied. It starts at 1 and is reported before each copy,
    ''' then incremented, so the first report reads 1 of the total; go does not reset it.
    ''' </summary>
    Private mlngFileCount As Long = 1
    ''' <summary>
    ''' Counts files the same way the copy walks them: each existing folder contributes its
    ''' recursive file count, each existing file counts 1, and a missing path counts 0.
    ''' </summary>
    Private Function GetSourceFileCount() As Long
        Dim lngRet As Long
        For Each strSource As String In SettingData.Instance.SourcePath
            If Directory.Exists(strSource) Then
                Dim d As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(strSource)
                lngRet += Library.GetDirFileCount(d)
            ElseIf File.Exists(strSource) Then
                lngRet += 1
            End If
        Next
        Return lngRet
    End Function

    ''' <summary>
    ''' Returns False as soon as a copy fails, a source is missing or the worker is cancelled. The
    ''' comparison runs only after every source was copied, and only when DoCopyAndComp is set.
    ''' </summary>
    Public Function go(ByVal worker As BackgroundWorker, _
                       ByVal e As DoWorkEventArgs) As Boolean

        'コピー対象のファイル数を取得
        mlngMaxFileCount = GetSourceFileCount()

        '再帰的にコピー処理
        For Each strSource As String In SettingData.Instance.SourcePath
            If Directory.Exists(strSource) Then
                ' A source folder C:\src\docs is copied to DestPath\docs, keeping its own folder
                ' name under the destination.
                Dim strDest As String = Path.Combine(SettingData.Instance.DestPath, Path.GetFileName(strSource))
                If CopyDirectory(strSource, _
                                 strDest, _
                                 SettingData.Instance.DoOverWrite, _
                                 worker, _
                                 e) = False Then
                    Return False
                End If
            ElseIf File.Exists(strSource) Then
                '処理中メッセージ
                Dim msg As MessageInfo
                msg.MainMsg = "ファイルをコピーしています。"
                msg.SubMsg = System.IO.Path.GetFileName(strSource)
                ' For example, file 3 of 12 gives CInt(25.0) = 25 and the text "25% (3/12件)"; CInt
                ' rounds halves to even, so 1 of 8 (12.5) shows 12%.
                msg.ProgressMsg = CInt(mlngFileCount / mlngMaxFileCount * 100).ToString + "% (" + mlngFileCount.ToString + "/" + mlngMaxFileCount.ToString + "件)"
                worker.ReportProgress(CInt(mlngFileCount / mlngMaxFileCount * 100), msg)

                ' Library.CopyFile puts the file directly in DestPath under its own name and shows
                ' its own error message on failure.
                If Library.CopyFile(strSource, SettingData.Instance.DestPath, _
                              SettingData.Instance.DoOverWrite) = False Then
                    Return False
                End If

                mlngFileCount += 1
            Else
                ' A source that no longer exists stops the whole run here, even if earlier sources
                ' were already copied.
                MessageBox.Show("指定されたディレクトリ/ファイルが存在しません。" & vbNewLine & _
                                strSource, _
                                "ERROR", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
                Return False
            End If
        Next

        If SettingData.Instance.DoCopyAndComp = True Then
            If Compare(worker, e) = False Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Performs the same tree copy as Library.CopyDirectory, but checks for cancellation and
    ''' reports progress before each file. A destination folder that must be created forces
    ''' overwrite for itself and, through the recursive call, for every folder under it. A False
    ''' from any nested call is passed straight up, so go stops too.
    ''' </summary>
    Private Function CopyDirectory(ByVal stSourcePath As String, _
                                   ByVal stDestPath As String, _
                                   ByVal bOverwrite As Boolean, _
                                   ByVal worker As BackgroundWorker, _
                                   ByVal e As DoWorkEventArgs) As Boolean

        '初期処理中メッセージ
        Dim msg As MessageInfo
        msg.MainMsg = "ファイルをコピーしています。"
        msg.SubMsg = ""
        msg.ProgressMsg = ""
        ' Reports 0% with blank detail lines each time a folder is entered, before its first file
        ' is reported.
        worker.ReportProgress(0, msg)

        Try
            If Not Directory.Exists(stDestPath) Then
                Directory.CreateDirectory(stDestPath)
                File.SetAttributes(stDestPath, File.GetAttributes(stSourcePath))
                bOverwrite = True
            End If

            If bOverwrite Then
                For Each srcFile As String In Directory.GetFiles(stSourcePath)
                    '中止するなら中止処理
                    If worker.CancellationPending Then
                        ' Setting e.Cancel marks the worker's result as cancelled for its
                        ' RunWorkerCompleted handler, and returning False unwinds every recursion
                        ' level.
                        e.Cancel = True
                        Return False
                    End If

                    Dim desFile As String = Path.Combine(stDestPath, Path.GetFileName(srcFile))

                    '処理中メッセージ
                    msg.MainMsg = "ファイルをコピーしています。"
                    msg.SubMsg = System.IO.Path.GetFileName(srcFile)
                    msg.ProgressMsg = CInt(mlngFileCount / mlngMaxFileCount * 100).ToString + "% (" + mlngFileCount.ToString + "/" + mlngMaxFileCount.ToString + "件)"
                    worker.ReportProgress(CInt(mlngFileCount / mlngMaxFileCount * 100), msg)

                    File.Copy(srcFile, desFile, True)

                    mlngFileCount += 1
                Next
            Else
                For Each srcFile As String In Directory.GetFiles(stSourcePath)
                    '中止するなら中止処理
                    If worker.CancellationPending Then
                        e.Cancel = True
                        Return False
                    End If

                    Dim desFile As String = Path.Combine(stDestPath, Path.GetFileName(srcFile))

                    '処理中メッセージ
                    msg.MainMsg = "ファイルをコピーしています。"
                    msg.SubMsg = System.IO.Path.GetFileName(srcFile)
                    msg.ProgressMsg = CInt(mlngFileCount / mlngMaxFileCount * 100).ToString + "% (" + mlngFileCount.ToString + "/" + mlngMaxFileCount.ToString + "件)"
                    worker.ReportProgress(CInt(mlngFileCount / mlngMaxFileCount * 100), msg)

                    If File.Exists(desFile) = False Then
                        File.Copy(srcFile, desFile, False)
                    End If

                    ' Skipped files still advance the counter, so the position keeps matching the
                    ' total from GetSourceFileCount.
                    mlngFileCount += 1
                Next
            End If


            For Each srcFolder As String In Directory.GetDirectories(stSourcePath)
                Dim desFolder As String = Path.Combine(stDestPath, Path.GetFileName(srcFolder))
                '再帰的に処理
                If CopyDirectory(srcFolder, _
                                 desFolder, _
                                 bOverwrite, _
                                 worker, _
                                 e) = False Then
                    Return False
                End If
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERROR!!")
            Return False
        End Try
        Return True
    End Function


    ''' <summary>
    ''' Loads SettingData's two path lists with index-matched pairs, each source in Directorypath1
    ''' and its copy in Directorypath2. It then hands the run to DifferentChecker.go with the same
    ''' worker and event arguments.
    ''' </summary>
    Private Function Compare(ByVal worker As BackgroundWorker, _
                             ByVal e As DoWorkEventArgs) As Boolean

        Dim c As New DifferentChecker()
        c.init()

        ' Clearing first keeps pairs from an earlier run out of the lists.
        SettingData.Instance.Directorypath1.Clear()
        SettingData.Instance.Directorypath2.Clear()

        For Each strSource As String In SettingData.Instance.SourcePath
            ' The copy location is built as in go and in Library.CopyFile, from DestPath plus the
            ' source's last path segment, for folders and files alike.
            Dim strDest As String = Path.Combine(SettingData.Instance.DestPath, Path.GetFileName(strSource))
            SettingData.Instance.Directorypath2.Add(strDest)
            SettingData.Instance.Directorypath1.Add(strSource)
        Next

        If c.go(worker, e) = False Then
            Return False
        End If

        c = Nothing

        Return True
    End Function
End Class
