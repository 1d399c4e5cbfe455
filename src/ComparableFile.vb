' Wraps one FileInfo together with a path relative to its root, so that a file from each side of a
' comparison can be paired with its partner and checked against it. CompareFileInfo is the entry
' point. It reads flags on SettingData.Instance to decide which of the timestamp, size and content
' checks run, and records each outcome in a CompResult. Content is compared either by mapping both
' files into memory and comparing them chunk by chunk through CompFileBuffer, or by comparing MD5
' hex strings. CompareBinaryAndHashCode picks between the two by file size. The relative path must
' be set before CompareRelativeFilePath can pair anything.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public Class ComparableFile

#Region " ▼ Members Variables "

    ''Public Property member 
    Protected mobjFileInfo As FileInfo
    ''' <summary>
    ''' Path below the root directory, filled by SetRelativeFilePath or the RelativeFilePath setter.
    ''' It stays Nothing until then, and VB's string = treats Nothing like an empty string.
    ''' </summary>
    Protected mstrRelativeFilePath As String

#End Region

#Region " ▼ Windows API "
    ''' <summary>
    ''' Fills a SYSTEM_INFO structure. CompareBinaryData reads only its allocation granularity from
    ''' it, to size each mapped chunk.
    ''' </summary>
    Private Declare Sub GetSystemInfo Lib "kernel32.dll" (ByRef lpSystemInfo As SYSTEM_INFO)
    ''' <summary>
    ''' Takes two memory addresses and a byte count. CompFileBuffer treats a return of 0 as equal
    ''' contents.
    ''' </summary>
    Private Declare Function VBMemComp Lib "MEMCMP.dll" (ByVal buf1 As Integer, ByVal buf2 As Integer, ByVal count As Integer) As Integer

#End Region

#Region " ▼ Constructor / Destructor "

#End Region

#Region " ▼ Property "

    ''' <summary>
    ''' Must be set before any comparison, since every check reads Length, FullName or LastWriteTime
    ''' through it.
    ''' </summary>
    Public Property FileInfo() As FileInfo
        Get
            Return mobjFileInfo
        End Get
        Set(ByVal Value As FileInfo)
            mobjFileInfo = Value
        End Set
    End Property

#End Region

#Region " ▼ Public Method "

    ''' <summary>
    ''' Pairs files across the two trees by relative path alone, so the same name under different
    ''' roots matches. Full paths and contents play no part here.
    ''' </summary>
    Public Function CompareRelativeFilePath(ByRef argComparableFile As ComparableFile) As Boolean
        Const THIS_METHOD_NAME As String = "CompareRelativeFilePath"
        Dim blRet As Boolean

        ''Donot Compare directory
        If mstrRelativeFilePath = argComparableFile.mstrRelativeFilePath Then
            blRet = True
        Else
            blRet = False
        End If

        Return blRet
    End Function

    ''---------------------------------------------------------------------------
    ''   ファイルサイズのコンペア
    ''   ①事前条件
    ''   ②事後条件
    ''       <<戻り値>>
    ''       True    : 等しい
    ''       False   : 等しくない
    ''   ③機能説明
    ''       ・オリジナルファイルとコンペアファイルのファイルサイズをコンペアする
    ''       ・異なればFalse,等しければTrueをかえす
    ''   ④備考
    ''---------------------------------------------------------------------------
    Private Function CompareFileSize(ByRef argComparableFile As ComparableFile) As Boolean
        Const THIS_METHOD_NAME As String = "CompareFileSize"
        Dim blRet As Boolean

        ' Compares byte lengths only, so two files of equal size but different content still pass
        ' this check.
        If mobjFileInfo.Length = argComparableFile.mobjFileInfo.Length Then
            blRet = True
        Else
            blRet = False
        End If

        Return blRet
    End Function

    ''---------------------------------------------------------------------------
    ''   更新日時のコンペア
    ''   ①事前条件
    ''   ②事後条件
    ''       <<戻り値>>
    ''       True    : 等しい
    ''       False   : 等しくない
    ''   ③機能説明
    ''       ・オリジナルファイルとコンペアファイルの更新日時をコンペアする
    ''       ・異なればFalse,等しければTrueをかえす
    ''   ④備考
    ''---------------------------------------------------------------------------
    Private Function CompareLastWriteTime(ByRef argComparableFile As ComparableFile) As Boolean
        Const THIS_METHOD_NAME As String = "CompareLastWriteTime"
        Dim sabs As TimeSpan

        ''オリジナルファイルとコンペアファイル更新日付差分
        sabs = mobjFileInfo.LastWriteTime.Subtract(argComparableFile.mobjFileInfo.LastWriteTime)
        ' The difference is made absolute, so it does not matter which file is newer. With
        ' TimeDelay at 2, stamps 2 seconds apart pass and stamps 3 seconds apart fail. With
        ' TimeDelay at 0 only identical times pass.
        If Math.Abs(sabs.TotalSeconds) <= SettingData.Instance.TimeDelay Then
            Return True
        Else
            Return False
        End If

    End Function

    ''---------------------------------------------------------------------------
    ''   バイナリデータのコンペア
    ''   $a1$--- 2004.01.16
    ''   SSEにより高速化を図る
    ''   ----------------------------------------
    ''   $a2$--- 2004.03.05
    ''   プロセスのアドレス空間の制限をクリアするため、
    ''   一度に読み込むデータは割り当て単位×500までとし、
    ''   その単位で比較を行う
    ''   ----------------------------------------
    ''   ①事前条件
    ''   ②事後条件
    ''       <<戻り値>>
    ''       0       : 等しい
    ''       1       : 等しくない
    ''       2       : 上記以外のエラー
    ''   ③機能説明
    ''       ・オリジナルファイルとコンペアファイルのバイナリを比較する
    ''       ・異なれば1,等しければ0をかえす
    ''       ・上記以外のエラーが発生した場合は2をかえす
    ''   ④備考
    ''---------------------------------------------------------------------------
    ''' <summary>
    ''' バイナリデータのコンペア
    ''' </summary>
    ''' <param name="argComparableFile">Target File</param>
    ''' <returns>0 : 等しい　1：等しくない　2：エラー)</returns>
    ''' <remarks></remarks>
    Private Function CompareBinaryData(ByRef argComparableFile As ComparableFile) As Integer
        Const THIS_METHOD_NAME As String = "CompareBinaryData"
        Dim hOpened1 As Integer
        Dim hOpened2 As Integer
        Dim hMapping1 As Integer
        Dim hMapping2 As Integer
        Dim hView1 As Integer
        Dim hView2 As Integer
        Dim blRet As Boolean
        Dim ret As Integer
        Dim si As SYSTEM_INFO
        Dim lngFileSize As Integer
        Dim i As Long
        Dim lngLast As Integer
        Dim ex As Exception


        ''ファイルサイズが異なればバイナリも異なる
        If mobjFileInfo.Length <> argComparableFile.FileInfo.Length Then
            ret = BinaryResult.NotMatch

        Else
            ''コンペアファイルサイズが０の場合、バイナリは同一なのでTrue
            If mobjFileInfo.Length = 0 And argComparableFile.FileInfo.Length = 0 Then
                ret = BinaryResult.Match
            Else

                ''コンペア対象が自己の場合同一なのでTrue
                If mobjFileInfo.FullName = argComparableFile.FileInfo.FullName Then
                    ret = BinaryResult.Match
                Else
                    ' この端末のシステム情報を取得する（主にページサイズ・割り当て単位を調べる）
                    GetSystemInfo(si)

                    ' データを一度に読み込むサイズを決定する
                    ' データは この値の倍数にする必要があるため、
                    ' 使うデータの大きさ×（ページサイズ／割り当て単位）の値を利用する
                    lngFileSize = si.dwAllocationGranularity * 500

                    ' なんか失敗する可能性があるので初期値はTrue
                    blRet = True
                    ' Each chunk is the allocation granularity times 500; with a 65,536-byte
                    ' granularity that is 32,768,000 bytes. Every chunk offset is therefore a
                    ' multiple of the granularity, as MapViewOfFile requires. Each mapping is
                    ' created under a fixed name and then reopened by that name. That reopened
                    ' handle is what CompFileBuffer maps views from.
                    Try
                        ' ファイルの処理用データ作成
                        hOpened1 = CreateFileInt(mobjFileInfo.FullName, GENERIC_READ, FILE_SHARE_READ, 0, OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL, 0)
                        ' マップファイルを開く
                        hMapping1 = CreateFileMappingInt(hOpened1, 0, PAGE_READONLY, 0, 0, "file1")
                        ' 表示するためのハンドルを得る
                        hView1 = OpenFileMapping(FILE_MAP_READ, 0, "file1")

                        ' ファイルの処理用データ作成
                        hOpened2 = CreateFileInt(argComparableFile.FileInfo.FullName, GENERIC_READ, FILE_SHARE_READ, 0, OPEN_EXISTING, FILE_ATTRIBUTE_NORMAL, 0)
                        ' マップファイルを開く
                        hMapping2 = CreateFileMappingInt(hOpened2, 0, PAGE_READONLY, 0, 0, "file2")
                        ' 表示するためのハンドルを得る
                        hView2 = OpenFileMapping(FILE_MAP_READ, 0, "file2")

                        ' A file that can't be opened or mapped is an error, not a mismatch.
                        If hOpened1 = INVALID_HANDLE_VALUE Or hOpened2 = INVALID_HANDLE_VALUE Or hView1 = 0 Or hView2 = 0 Then
                            ret = BinaryResult.Fail
                            Return ret
                        End If

                        ' マップファイルから一定量の読み込み実行
                        For i = 0 To mobjFileInfo.Length \ lngFileSize - 1
                            ' The loop covers whole chunks only. For a 70,000,000-byte file with
                            ' 32,768,000-byte chunks, Length \ chunk is 2, so offsets 0 and
                            ' 32,768,000 are compared. A file smaller than one chunk skips the
                            ' loop. The first differing chunk leaves through Exit Try, which still
                            ' runs Finally.
                            If Not CompFileBuffer(hView1, hView2, lngFileSize * i, lngFileSize) Then
                                blRet = False
                                Exit Try
                            End If
                        Next

                        ' ＊残りのファイルを読み込んで終了
                        lngLast = mobjFileInfo.Length Mod lngFileSize
                        ' A length that is an exact multiple of the chunk size has no tail, so the
                        ' loop alone decides the result.
                        If lngLast = 0 Then
                            ' 余りがないのであればここで終了
                            Exit Try
                        End If
                        ' After the loop, i is one past its last value (2 in the example above).
                        ' The 4,464,000-byte tail therefore starts at offset 65,536,000. For a
                        ' file smaller than a chunk, i stays 0 and the whole file is compared
                        ' here.
                        If Not CompFileBuffer(hView1, hView2, lngFileSize * i, lngLast) Then
                            blRet = False
                        End If

                        ' エラートラップ終端
                    Catch ex
                        ' Any exception gives 2; Finally still closes all six handles before the
                        ' value is returned, as it does for a handle that failed above.
                        ret = BinaryResult.Fail
                        Return ret
                    Finally
                        ' マッピングオブジェクト一通りのクローズ
                        CloseHandle(hView1)
                        CloseHandle(hView2)
                        CloseHandle(hMapping1)
                        CloseHandle(hMapping2)
                        CloseHandle(hOpened1)
                        CloseHandle(hOpened2)
                    End Try

                    ''比較結果
                    If blRet = True Then
                        ''比較対象バイナリ一致
                        ret = BinaryResult.Match
                    Else
                        ''比較対象バイナリ不一致
                        ret = BinaryResult.NotMatch
                    End If
                End If
            End If
        End If

        Return ret

    End Function

    ''---------------------------------------------------------------------------
    ''   バイナリデータの一部をコンペア
    ''   ①事前条件
    ''       <<引数>>
    ''       hOpened1    : 検索元ファイルのオープンハンドル
    ''       hOpened2    : 検索先ファイルのオープンハンドル        
    ''       lngOffset   : 処理対象の開始位置
    ''       intLength   : 処理対象の読み込みバイト数
    ''   ②事後条件
    ''       <<戻り値>>
    ''       True    : 等しい
    ''       False   : 等しくない
    ''   ③機能説明
    ''       ・オリジナルファイルとコンペアファイルのバイナリを比較する
    ''       ・異なればFalse,等しければTrueをかえす
    ''   ④備考
    ''---------------------------------------------------------------------------
    Private Function CompFileBuffer(ByVal hOpened1 As Integer, ByVal hOpened2 As Integer, _
                                    ByVal lngOffset As Long, ByVal intLength As Integer) As Boolean

        Const THIS_METHOD_NAME As String = "CompFileBuffer"
        Dim hi As Integer = 0
        Dim lo As Integer = 0
        Dim hv1 As Integer
        Dim hv2 As Integer
        ' The 64-bit offset is split into the high and low halves that MapViewOfFile takes. For
        ' offset 65,536,000, hi is 0 and lo is 65,536,000. Shifting left and then arithmetically
        ' right keeps the low 32 bits sign-extended. A low half with its top bit set therefore
        ' gives a negative lo with the same bit pattern.
        hi = lngOffset >> 32
        lo = (lngOffset << 32) >> 32

        Try
            ' Both views start at the same offset and span the same length, so corresponding bytes
            ' line up for VBMemComp.
            hv1 = MapViewOfFile(hOpened1, FILE_MAP_READ, _
                                                 hi, lo, intLength)
            hv2 = MapViewOfFile(hOpened2, FILE_MAP_READ, _
                                                 hi, lo, intLength)
            ' A view that fails to map counts as a difference rather than an error, so
            ' CompareBinaryData reports NotMatch for it.
            If hv1 <> 0 And hv2 <> 0 Then
                ' データを比較
                If VBMemComp(hv1, hv2, intLength) = 0 Then
                    CompFileBuffer = True
                Else
                    CompFileBuffer = False
                End If
            Else
                CompFileBuffer = False
            End If
        Finally
            ' 終端処理
            UnmapViewOfFile(hv1)
            UnmapViewOfFile(hv2)
        End Try

    End Function

    ''---------------------------------------------------------------------------
    ''   ハッシュコードのコンペア
    ''   ①事前条件
    ''   ②事後条件
    ''       <<戻り値>>
    ''       0       : 等しい
    ''       1       : 等しくない
    ''       2       : 上記以外のエラー
    ''   ③機能説明
    ''       ・オリジナルファイルとコンペアファイルのハッシュコードを比較する
    ''       ・異なれば1,等しければ0をかえす
    ''       ・上記以外のエラーが発生した場合は2をかえす
    ''   ④備考
    ''---------------------------------------------------------------------------
    Private Function CompareHashCode(ByRef argComparableFile As ComparableFile) As Integer
        Const THIS_METHOD_NAME As String = "CompareHashCode"
        Dim ret As Integer
        Dim ex As IOException

        ''ファイルサイズが異なればバイナリも異なる
        If mobjFileInfo.Length <> argComparableFile.FileInfo.Length Then
            ret = BinaryResult.NotMatch

        Else
            ''コンペアファイルサイズが０の場合、バイナリは同一なのでTrue
            If mobjFileInfo.Length = 0 And argComparableFile.FileInfo.Length = 0 Then
                ret = BinaryResult.Match
            Else

                ''コンペア対象が自己の場合同一なのでTrue
                If mobjFileInfo.FullName = argComparableFile.FileInfo.FullName Then
                    ret = BinaryResult.Match
                Else
                    ' Each file is read in full and hashed with MD5, and equal hex strings count
                    ' as equal contents. Only IOException becomes Fail; other exception types
                    ' reach the caller.
                    Try
                        ''ハッシュファイル比較
                        If GetHashCodeString(mobjFileInfo.FullName) = _
                                   GetHashCodeString(argComparableFile.FileInfo.FullName) Then
                            ret = BinaryResult.Match
                            Exit Try
                        End If
                        ret = BinaryResult.NotMatch

                    Catch ex
                        ret = BinaryResult.Fail
                    End Try

                End If
            End If
        End If

        Return ret

    End Function

    ''' <summary>
    ''' ハッシュコードを文字列で返す
    ''' </summary>
    ''' <param name="strFileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetHashCodeString(ByVal strFileName As String) As String

        ' A missing or locked file throws here, before the Try, so the stream needs no closing in
        ' that case.
        Dim hs As FileStream = New FileStream(strFileName, _
                    System.IO.FileMode.Open, _
                    System.IO.FileAccess.Read)
        Dim md5 As System.Security.Cryptography.MD5CryptoServiceProvider = _
            New System.Security.Cryptography.MD5CryptoServiceProvider()
        Dim md5Hash As Byte()
        Try
            md5Hash = md5.ComputeHash(hs)
        Finally
            hs.Close()
        End Try
        hs = Nothing
        md5 = Nothing
        Return ByteArrayToString(md5Hash)
    End Function

    ''' <summary>
    ''' byte配列を１６進数の文字列に変換する
    ''' </summary>
    ''' <param name="arrInput"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ByteArrayToString(ByVal arrInput As Byte()) As String
        Dim sb As StringBuilder = New StringBuilder(arrInput.Length)
        For i As Integer = 0 To arrInput.Length - 1
            ' X2 writes each byte as two uppercase hex digits, so 10 becomes 0A. The 16-byte MD5
            ' result therefore becomes a 32-character string.
            sb.Append(arrInput(i).ToString("X2"))
        Next

        Return sb.ToString()
    End Function

    ''---------------------------------------------------------------------------
    ''   バイナリデータ＆ハッシュコードのコンペア
    ''   ①事前条件
    ''   ②事後条件
    ''       <<戻り値>>
    ''       0       : 等しい
    ''       1       : 等しくない
    ''       2       : 上記以外のエラー
    ''   ③機能説明
    ''       ・オリジナルファイルのファイルサイズが、SettingData.Instance.BinaryCompSize(MBytes)を
    ''        下回る場合はバイナリデータ、それ以外の場合はハッシュコードでコンペアを行う。
    ''   ④備考
    ''---------------------------------------------------------------------------
    Private Function CompareBinaryAndHashCode(ByRef argComparableFile As ComparableFile) As Integer
        Const THIS_METHOD_NAME As String = "CompareBinaryAndHashCode"
        ' Only this file's length decides the method. With BinaryCompSize at 10 the limit is
        ' 10,485,760 bytes. A 10,485,759-byte file is compared byte by byte, while one of
        ' 10,485,760 bytes or more is hashed.
        Dim ret As Integer

        ''コンペア元ファイルのファイルサイズ判定
        If ((SettingData.Instance.BinaryCompSize * 1024 * 1024) > mobjFileInfo.Length) Then
            ''バイナリコンペア
            ret = CompareBinaryData(argComparableFile)
        Else
            ''ハッシュコードコンペア
            ret = CompareHashCode(argComparableFile)
        End If

        ''比較結果
        Return ret

    End Function

    ''---------------------------------------------------------------------------
    ''   のコンペア
    ''   ①事前条件    argComparableFile : 比較対象のコンペア
    ''               argCompResult   : コンペア結果　ref
    ''   ②事後条件
    ''   ③機能説明
    ''       ・更新日時、ファイルサイズ、バイナリのチェックを行う
    ''   ④備考
    ''---------------------------------------------------------------------------
    Public Function CompareFileInfo(ByVal argComparableFile As ComparableFile,
            ByRef argCompResult As CompResult) As Boolean
        ' Every enabled check runs even after another one fails, so argCompResult reports each
        ' outcome. A disabled check is written as passed.
        Const THIS_METHOD_NAME As String = "CompareFileInfo"
        Dim blRet As Boolean

        ''更新日付チェック
        If SettingData.Instance.CheckDateTime = True Then
            ''更新日時チェック結果
            argCompResult.LastWriteTime = Me.CompareLastWriteTime(argComparableFile)
        Else
            argCompResult.LastWriteTime = True
        End If

        ''ファイルサイズチェック
        If SettingData.Instance.CheckSize = True Then
            ''ファイルサイズチェック結果
            argCompResult.FileSize = Me.CompareFileSize(argComparableFile)
        Else
            argCompResult.FileSize = True
        End If

        ''バイナリチェック
        If SettingData.Instance.CheckBinComp = True Then
            ''バイナリチェック結果
            If SettingData.Instance.CheckAllBin = True Then
                ' The three modes are tried in order and the first set flag wins. If CheckBinComp
                ' is on but none of them is set, Binary keeps the value argCompResult brought in.
                argCompResult.Binary = Me.CompareBinaryData(argComparableFile)

            ElseIf SettingData.Instance.CheckAllHash = True Then
                argCompResult.Binary = Me.CompareHashCode(argComparableFile)

            ElseIf SettingData.Instance.CheckBinAndHash = True Then
                argCompResult.Binary = Me.CompareBinaryAndHashCode(argComparableFile)
            End If
        Else
            argCompResult.Binary = BinaryResult.Match
        End If

        ''総合チェック結果
        If (argCompResult.Binary = BinaryResult.Match) And _
           (argCompResult.FileSize = True) And _
           (argCompResult.LastWriteTime = True) Then
            ' CompOneFile records a result row only when this comes out False.
            blRet = True
        Else
            blRet = False
        End If

        Return blRet

    End Function

    ''--------------------------------------------------------------------------
    ''   ルートディレクトリからの相対パスを作る
    ''   ①事前条件  argRootPath:ルートディレクトリパス
    ''   ②事後条件
    ''   ③機能説明
    ''       ・フルパスからルートディレクトリパスを削除したものを相対パスと
    ''       　する
    ''   ④備考
    ''--------------------------------------------------------------------------
    Public Sub SetRelativeFilePath(ByVal argRootPath As String)
        Const THIS_METHOD_NAME As String = "SetRelativeFilePath"

        ''フルパスからルートディレクトリパスを削除する
        mstrRelativeFilePath = Replace(mobjFileInfo.FullName, argRootPath, "")
        ''先頭に区切り文字が残った場合の処理
        If Left(mstrRelativeFilePath, 1) = "\" Then
            mstrRelativeFilePath = Mid(mstrRelativeFilePath, 2)
        End If

    End Sub


    ''--------------------------------------------------------------------------
    ''   相対パス
    ''--------------------------------------------------------------------------
    Public Property RelativeFilePath() As String
        Get
            Return mstrRelativeFilePath
        End Get
        Set(ByVal Value As String)
            mstrRelativeFilePath = Value
        End Set
    End Property

#End Region

#Region " ▼ Private Method "

#End Region

#Region " ▼ Function/Subrutine "

#End Region

End Class
