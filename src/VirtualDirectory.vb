' Collects ComparableFile entries for one side of a comparison and compares two such sides by
' relative path, producing report rows. SetAllFile fills the list from a folder tree or a single
' file and can be called several times for one side. CheckUniqueRelativeFilePath then rejects a
' side where two entries share a relative path, since matching uses only the first path hit.
' CompareDirectorysFile walks this side against the other and removes each matched entry from the
' other side, so its leftovers become side-two-only rows. Progress and cancellation go through the
' supplied BackgroundWorker, and each row also widens the Result singleton's columns.
Imports System.IO
Imports System.Text

'■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
'
' クラス名    : VirtualDirectory
'
' 機能      　: ディレクトリ/ファイルチェック対象クラス
'
' 備考        : 格納するComparableFileのインスタンスは
'               チェック対象となるファイル/ディレクトリの
'               基準パスからの相対パスによってユニークで
'               なければならない
'
'■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
Public Class VirtualDirectory

    '▼2007/03/14 5.処理速度の向上

    Private mcolComparableFile As New List(Of ComparableFile)
    ''' <summary>
    ''' Collects the duplicate path pairs found by IsUniqueRelativePath. Nothing in this class
    ''' clears it, so text from an earlier check stays in it.
    ''' </summary>
    Private mMatchPath As New StringBuilder


    '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
    '
    ' プロシージャ名  : SetAllFile
    '
    ' 機能      　　  : Directory配下のファイルをすべて取得する（再帰的に処理）
    '
    ' 戻り値          : OK        True
    '                  NG        False
    ' 引数　argPath　 : ファイル走査を行うベースパス
    '
    '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
    Public Function SetAllFile(ByVal argPath As String, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean

        ' Appends to the existing list instead of replacing it, so several paths can build one
        ' side. A path that is neither an existing folder nor an existing file adds nothing and
        ' still returns True.
        If Directory.Exists(argPath) = True Then    'フォルダだったら

            Try
                Dim msg As MessageInfo
                msg.MainMsg = "ファイル情報を取得しています。"
                msg.SubMsg = ""
                msg.ProgressMsg = ""
                worker.ReportProgress(0, msg)

                'ベースディレクトリ内のすべてのファイル情報を取得する
                Dim diInfo As New DirectoryInfo(argPath)
                ' Every file in all subfolders is gathered before the loop starts, so cancellation
                ' is only checked after this call returns. Progress is reported as 0 percent
                ' throughout.
                Dim aryFileInfo As FileInfo() = diInfo.GetFiles("*", SearchOption.AllDirectories)

                'すべてのファイル情報を取得する（再帰的にディレクトリを探索する）
                For Each fiInfo As FileInfo In aryFileInfo

                    If (worker.CancellationPending) Then
                        e.Cancel = True
                        Return False
                    End If

                    Dim tempFile As New ComparableFile 'コレクションにファイル情報として追加するオブジェクト
                    tempFile.FileInfo = fiInfo 'ファイルパスを取得
                    ' Relative paths are measured from the scanned folder, so files at the same
                    ' place under two different roots get equal paths and can be paired.
                    tempFile.SetRelativeFilePath(diInfo.FullName) 'argPass(デフォルトは"")からの相対パスをセット

                    mcolComparableFile.Add(tempFile)
                    msg.MainMsg = "ファイル情報を取得しています。"
                    msg.SubMsg = fiInfo.FullName
                    msg.ProgressMsg = ""
                    worker.ReportProgress(0, msg)

                Next


            Catch ex As Exception
                ' After an error or a cancellation, entries already added stay in the list.
                MessageBox.Show(ex.Message, "Error")
                Return False
            End Try

        ElseIf File.Exists(argPath) Then    'ファイルだったら
            Try

                'ファイル情報を取得する
                Dim fiInfo As New FileInfo(argPath)

                Dim tempFile As New ComparableFile 'コレクションにファイル情報として追加するオブジェクト
                tempFile.FileInfo = fiInfo 'ファイルパスを取得
                ' Measured from the file's own folder rather than from argPath.
                tempFile.SetRelativeFilePath(fiInfo.DirectoryName) 'argPass(デフォルトは"")からの相対パスをセット

                mcolComparableFile.Add(tempFile)

            Catch ex As Exception

                MessageBox.Show(ex.Message, "Error")
                Return False

            End Try

        End If

        Return True


    End Function
    '▲2007/03/14 5.処理速度の向上


    '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
    '
    ' プロシージャ名  : CheckUniqueRelativeFilePath
    '
    ' 機能      　　  : ファイル相対パスのユニークチェック
    '
    ' 戻り値          : OK        True
    '                  NG        False
    '　
    ' 引数　
    '   argMatchPath　: 相対パスが一致したパスのリスト
    '
    '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
    Public Function CheckUniqueRelativeFilePath(ByRef argMatchPath As String) As Boolean

        '▼2007/03/13 8.論理ミスの修正
        If mcolComparableFile.TrueForAll(AddressOf IsUniqueRelativePath) Then
            Return True
        Else
            ' TrueForAll stops at the first entry that reports a duplicate, so this call adds only
            ' one pair. argMatchPath gets all text collected so far, including pairs from earlier
            ' calls on this instance, and is left unchanged when every path is unique.
            argMatchPath = mMatchPath.ToString
            Return False
        End If

        '▲2007/03/13 8.論理ミスの修正

    End Function

    ''' <summary>
    ''' Counts entries that share the argument's relative path, the argument itself included, so a
    ''' second hit means a duplicate. Example: for [A: x, B: y, C: x], checking A hits A and then C
    ''' and records "C&lt;tab&gt;A". Each call scans the whole list, so the full check is quadratic
    ''' in the number of files.
    ''' </summary>
    Private Function IsUniqueRelativePath(ByVal argComparableFile As ComparableFile) As Boolean

        Dim count As Integer = 0

        For Each tempCompFile As ComparableFile In mcolComparableFile

            If tempCompFile.RelativeFilePath = argComparableFile.RelativeFilePath Then
                count += 1

                If count >= 2 Then
                    mMatchPath.Append(tempCompFile.FileInfo.FullName & vbTab & argComparableFile.FileInfo.FullName & vbCrLf)
                    Return False
                End If

            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Pairs each entry of this side with the first entry of argDirectory that has the same
    ''' relative path. It adds rows to argResultInfo for differing pairs, for entries only on this
    ''' side and for entries only on the other side. Every matched entry is removed from
    ''' argDirectory's list, so that object is changed by the call. It returns False on cancellation
    ''' or error, and rows already added stay in the list.
    ''' </summary>
    Public Function CompareDirectorysFile(ByVal argDirectory As VirtualDirectory, ByRef argResultInfo As List(Of ResultInfo), ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Boolean

        Dim isMatch As Boolean = False
        Dim total As Long = mcolComparableFile.Count
        Dim count As Long = 1
        Dim msg As MessageInfo
        msg.MainMsg = "ファイル情報をコンペアしています。"
        msg.SubMsg = ""
        msg.ProgressMsg = ""
        worker.ReportProgress(0, msg)
        Try

            For Each ComparableFile As ComparableFile In mcolComparableFile

                If (worker.CancellationPending) Then
                    e.Cancel = True
                    Return False
                End If

                isMatch = False

                Dim buf As New System.Text.StringBuilder 'プログレス用バッファ
                ' The percentage uses floating division rounded by CInt; with 3 files it reports
                ' 33, 67 and 100. With no files the loop never runs, so a total of zero is never
                ' divided by.
                buf.Append(CInt(count / total * 100).ToString & "% (" & count.ToString & "/" & total.ToString & ")")
                buf.Append(" || ")
                buf.Append(ComparableFile.FileInfo.Name)

                msg.MainMsg = buf.ToString
                worker.ReportProgress(CInt(count / total * 100), msg)

                For Each tempCompFile As ComparableFile In argDirectory.mcolComparableFile

                    If (worker.CancellationPending) Then
                        e.Cancel = True
                        Return False
                    End If

                    If ComparableFile.CompareRelativeFilePath(tempCompFile) = True Then 'パスが一致していた場合

                        Dim tempCompResult As CompResult
                        ' These starting values print as blank slots in GetCompResultInfo;
                        ' CompareFileInfo receives the structure to record mismatches.
                        tempCompResult.FileSize = True 'ファイルサイズはとる
                        tempCompResult.LastWriteTime = True
                        tempCompResult.Binary = BinaryResult.Match


                        '日付とサイズとバイナリコンペア ． 出力
                        If ComparableFile.CompareFileInfo(tempCompFile, tempCompResult) = False Then  '日付またはサイズが一致しない

                            ' Only a pair for which CompareFileInfo returns False produces a row,
                            ' and that row shows both sides' times and sizes.
                            Dim tempResultInfo As ResultInfo
                            tempResultInfo.strFileName = ComparableFile.RelativeFilePath
                            tempResultInfo.strDateTime1 = ComparableFile.FileInfo.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss")
                            tempResultInfo.strFileSize1 = ComparableFile.FileInfo.Length.ToString
                            tempResultInfo.strDateTime2 = tempCompFile.FileInfo.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss")
                            tempResultInfo.strFileSize2 = tempCompFile.FileInfo.Length.ToString


                            tempResultInfo.strCheckResult = CTU.Result.Instance.GetCompResultInfo(tempCompResult)

                            ' Widens the report columns for this row so that WriteResultInfo lines
                            ' it up.
                            CTU.Result.Instance.SetMaxLength(tempResultInfo)

                            argResultInfo.Add(tempResultInfo)
                        End If

                        isMatch = True
                        'リストから一致したものを削除
                        argDirectory.mcolComparableFile.Remove(tempCompFile)
                        ' Leaving right after Remove means the enumeration never continues over
                        ' the changed list. The removal also stops one file on the other side from
                        ' pairing twice, and it leaves only unmatched entries for the final loop.
                        Exit For

                    End If

                Next 'ComparableFile

                ' No entry with the same path exists on the other side. The row holds this side's
                ' data, blanks for side two and E in the result cell.
                If isMatch = False Then 'パスが一致しなかったらエラーメッセージを出力
                    Dim tempResultInfo As ResultInfo
                    tempResultInfo.strFileName = ComparableFile.RelativeFilePath
                    tempResultInfo.strDateTime1 = ComparableFile.FileInfo.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss")
                    tempResultInfo.strFileSize1 = ComparableFile.FileInfo.Length.ToString
                    tempResultInfo.strDateTime2 = ""
                    tempResultInfo.strFileSize2 = ""
                    tempResultInfo.strCheckResult = CTU.Result.Instance.GetNotMatchNameResultInfo

                    CTU.Result.Instance.SetMaxLength(tempResultInfo)

                    argResultInfo.Add(tempResultInfo)

                End If

                count = count + 1
            Next '次のファイル

            ' Whatever remains in argDirectory had no partner on this side, so these rows leave
            ' side one blank.
            For Each notMatch As ComparableFile In argDirectory.mcolComparableFile

                If (worker.CancellationPending) Then
                    e.Cancel = True
                    Return False
                End If

                Dim tempResultInfo As ResultInfo
                tempResultInfo.strFileName = notMatch.RelativeFilePath
                tempResultInfo.strDateTime1 = ""
                tempResultInfo.strFileSize1 = ""

                tempResultInfo.strDateTime2 = notMatch.FileInfo.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss")
                tempResultInfo.strFileSize2 = notMatch.FileInfo.Length.ToString
                tempResultInfo.strCheckResult = CTU.Result.Instance.GetNotMatchNameResultInfo

                CTU.Result.Instance.SetMaxLength(tempResultInfo)

                argResultInfo.Add(tempResultInfo)

            Next


        Catch ex As Exception
            ' Any exception shows its message and returns False; rows added before it remain in
            ' argResultInfo.
            MessageBox.Show(ex.Message)
            Return False
        End Try

        Return True

    End Function

End Class
'▲2007/03/14 5.処理速度の向上
