' Builds the plain-text comparison report and writes it to the configured result file. Rows of
' ResultInfo are laid out in a fixed-width table. Its name and size columns are sized from maxima
' that callers raise through SetMaxLength while producing rows. WriteResultInfo then lifts those
' maxima to the caption minimums and writes, in one pass, a header block from SettingData, the
' framed captions, the rows and a closing rule. The single shared instance keeps the maxima
' between reports until ResetMaxLength clears them, and name widths count Shift_JIS bytes so
' double-byte characters take two columns.
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

Public Class Result

    ''' <summary>
    ''' Widest file name seen so far, counted in Shift_JIS bytes; it sets the name column width.
    ''' SetMaxFileNameLength raises it and ReSetLength floors it at 8.
    ''' </summary>
    Private mintMaxFileNameLength As Integer = 0 'ファイル名の最大バイト数
    ''' <summary>
    ''' Longest file-size string seen so far, in characters; both size columns use it. It is floored
    ''' at 9 so the " FileSize" caption fits.
    ''' </summary>
    Private mintMaxSizeDigit As Integer = 0 'サイズの最大桁数

    ''' <summary>
    ''' Zeroes both maxima. Without this call, widths from an earlier report carry into the next one
    ''' because the instance is shared.
    ''' </summary>
    Public Sub ResetMaxLength()
        mintMaxFileNameLength = 0
        mintMaxSizeDigit = 0
    End Sub

    Private Shared _instance As Result
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Creates the single instance lazily on first read. The setter can replace it; setting Nothing
    ''' makes the next read build a fresh instance with zeroed widths.
    ''' </summary>
    Public Shared Property Instance() As Result
        Get
            If _instance Is Nothing Then
                _instance = New Result()
            End If
            Return _instance
        End Get
        Set(ByVal value As Result)
            _instance = value
        End Set
    End Property

    ''' <summary>
    ''' Header block: title, current time, the elapsed-time string passed in, every configured path
    ''' of both sides, a blank line and the check-item summary.
    ''' </summary>
    Private Function GetInitMsg(ByVal cTimeSpan As String) As StringBuilder
        Dim sb As New StringBuilder
        sb.AppendLine("□CTUCheckResult")
        sb.AppendLine("CheckDate:" & Now)
        sb.AppendLine("CheckTime:" & cTimeSpan)

        For Each directory As String In SettingData.Instance.Directorypath1
            sb.AppendLine("Directory/FilePath1 = " & directory)
        Next
        For Each directory As String In SettingData.Instance.Directorypath2
            sb.AppendLine("Directory/FilePath2 = " & directory)
        Next
        sb.Append(vbCrLf)
        sb.Append(GetCheckItemMsg)
        Return sb
    End Function

    ''' <summary>
    ''' Renders the 28-character CheckResult cell for a pair found on both sides. The Name slot
    ''' stays blank; Date, Size and Comp show N for a mismatch (F for a failed binary comparison) or
    ''' a space otherwise. Example: LastWriteTime False, FileSize True, Binary Fail gives "      |
    ''' N   |      |  F   |".
    ''' </summary>
    Public Function GetCompResultInfo(ByVal argCompResult As CompResult) As String
        Dim CompResultInfo As New StringBuilder
        CompResultInfo.Append("      |  ")
        If argCompResult.LastWriteTime = False Then
            CompResultInfo.Append("N")
        Else
            CompResultInfo.Append(" ")
        End If
        CompResultInfo.Append("   |  ")
        If argCompResult.FileSize = False Then
            CompResultInfo.Append("N")
        Else
            CompResultInfo.Append(" ")
        End If
        CompResultInfo.Append("   |  ")
        If argCompResult.Binary = BinaryResult.NotMatch Then
            CompResultInfo.Append("N")
        ElseIf argCompResult.Binary = BinaryResult.Fail Then
            CompResultInfo.Append("F")
        Else
            CompResultInfo.Append(" ")
        End If
        CompResultInfo.Append("   |")
        Return CompResultInfo.ToString
    End Function

    ''' <summary>
    ''' Cell for an entry present on one side only: E under Name, the other three slots blank, same
    ''' 28-character width as GetCompResultInfo.
    ''' </summary>
    Public Function GetNotMatchNameResultInfo() As String
        Return "  E   |      |      |      |"
    End Function

    ''' <summary>
    ''' Three caption lines framed to match the data rows: a top rule, the side captions and the
    ''' column captions, with rules between them. ReSetLength runs first so the minimum widths
    ''' apply. Each side spans 22 + digits + 1 dashes, which equals the 21-dash date part, a "+" and
    ''' the digits + 1 size part in GetCommonRow.
    ''' </summary>
    Private Function GetUpperFrame() As System.Text.StringBuilder
        Dim ret As StringBuilder = New StringBuilder

        ReSetLength()

        ret.Append(GetSerialMark("-", mintMaxFileNameLength + 1))
        ret.Append("++")
        ret.Append(GetSerialMark("-", 22 + mintMaxSizeDigit + 1))
        ret.Append("++")
        ret.Append(GetSerialMark("-", 22 + mintMaxSizeDigit + 1))
        ret.Append("++")
        ret.Append(GetSerialMark("-", 27))
        ret.Append("+")
        ret.Append(vbCrLf)

        ret.Append(GetOutFileName(""))
        ret.Append("||")
        ret.Append(GetSerialMark(" ", 6))
        ret.Append("Directory/FilePath1")
        ' 6 spaces + 19 caption characters + (digits - 2) spaces gives digits + 23, the same width
        ' as one side's dashes. Digits is at least 9 here, so at least 7 spaces are added.
        ret.Append(GetSerialMark(" ", mintMaxSizeDigit - 2))
        ret.Append("||")
        ret.Append(GetSerialMark(" ", 6))
        ret.Append("Directory/FilePath2")
        ret.Append(GetSerialMark(" ", mintMaxSizeDigit - 2))
        ret.Append("||")
        ret.Append(GetSerialMark(" ", 8))
        ret.Append("CheckResult")
        ret.Append(GetSerialMark(" ", 8))
        ret.Append("|" & vbCrLf)

        ret.Append(GetCommonRow)
        ret.Append(GetOutFileName("FileName"))
        ret.Append("||       DateTime      |")
        ret.Append(" FileSize")
        ' " FileSize" is 9 characters, so digits - 8 spaces make the size column digits + 1 wide,
        ' the same as GetOutFileSize.
        ret.Append(GetSerialMark(" ", mintMaxSizeDigit - 8))
        ret.Append("||       DateTime      |")
        ret.Append(" FileSize")
        ret.Append(GetSerialMark(" ", mintMaxSizeDigit - 8))
        ret.Append("|| Name | Date | Size | Comp |")
        ret.Append(vbCrLf)
        ret.Append(GetCommonRow)
        Return ret
    End Function

    ''' <summary>
    ''' Repeats the mark intLength times; zero or a negative length yields an empty string because
    ''' the loop body never runs.
    ''' </summary>
    Private Function GetSerialMark(ByVal strMark As String, ByVal intLength As Integer) As String
        Dim ret As StringBuilder = New StringBuilder
        For i As Integer = 0 To intLength - 1 Step 1
            ret.Append(strMark)
        Next
        Return ret.ToString
    End Function

    ''' <summary>
    ''' Separator rule: name column, date (21), size, date, size and four 6-wide result slots, each
    ''' closed by the same "+" or "++" the rows use as dividers.
    ''' </summary>
    Private Function GetCommonRow() As System.Text.StringBuilder
        Dim ret As StringBuilder = New StringBuilder
        ret.Append(GetSerialMark("-", mintMaxFileNameLength + 1))
        ret.Append("++")
        ret.Append(GetSerialMark("-", 21)) '20 + 1
        ret.Append("+")
        ret.Append(GetSerialMark("-", mintMaxSizeDigit + 1))
        ret.Append("++")
        ret.Append(GetSerialMark("-", 21))  '20 + 1
        ret.Append("+")
        ret.Append(GetSerialMark("-", mintMaxSizeDigit + 1))
        ret.Append("++")
        ret.Append(GetSerialMark("-", 6))
        ret.Append("+")
        ret.Append(GetSerialMark("-", 6))
        ret.Append("+")
        ret.Append(GetSerialMark("-", 6))
        ret.Append("+")
        ret.Append(GetSerialMark("-", 6))
        ret.Append("+")
        ret.Append(vbCrLf)
        Return ret
    End Function

    ''' <summary>
    ''' Formats each row with the current maxima, then writes header, frame, rows and closing rule
    ''' to ResultFilePath. SetMaxLength must already have covered every row; a longer name or size
    ''' would push its row out of line with the frame.
    ''' </summary>
    Public Function WriteResultInfo(ByVal argResultInfo As List(Of ResultInfo), ByVal cTimeSpan As String) As Boolean
        Dim ResultInfo As New StringBuilder
        ' Applies the minimums before any row is padded, so the rows and GetUpperFrame use the
        ' same widths.
        ReSetLength()
        For Each tempResultInfo As ResultInfo In argResultInfo
            ResultInfo.Append(GetOutFileName(tempResultInfo.strFileName))
            ResultInfo.Append("||")
            ResultInfo.Append(GetOutDateTime(tempResultInfo.strDateTime1))
            ResultInfo.Append("|")
            ResultInfo.Append(GetOutFileSize(tempResultInfo.strFileSize1))
            ResultInfo.Append("||")
            ResultInfo.Append(GetOutDateTime(tempResultInfo.strDateTime2))
            ResultInfo.Append("|")
            ResultInfo.Append(GetOutFileSize(tempResultInfo.strFileSize2))
            ResultInfo.Append("||")
            ResultInfo.Append(tempResultInfo.strCheckResult)
            ResultInfo.Append(vbCrLf)
        Next
        ' With no rows, one message line is written inside the frame instead.
        If ResultInfo.ToString = "" Then
            ResultInfo.Append("すべてのディレクトリ/ファイルが一致しました。" & vbCrLf)
        End If
        Dim sw As StreamWriter
        Try
            ' Overwrites any existing file (append False) using code page 932. Any exception while
            ' opening or writing shows a message box and returns False.
            sw = New StreamWriter(SettingData.Instance.ResultFilePath, False, System.Text.Encoding.GetEncoding(932))
            Using sw
                sw.Write(GetInitMsg(cTimeSpan))
                sw.Write(vbCrLf & vbCrLf)
                sw.Write(GetUpperFrame)
                sw.Write(ResultInfo)
                sw.Write(GetCommonRow)
            End Using
        Catch ex As Exception
            MessageBox.Show("チェック結果出力ファイルのオープンに失敗しました。" & vbCrLf & ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Right-aligns the size in the digit width and adds one trailing space. Example: with digits
    ''' 9, "1024" gives five spaces, "1024" and a space. An empty string (side absent) gives digits
    ''' + 1 spaces.
    ''' </summary>
    Private Function GetOutFileSize(ByVal argFileSize As String) As String
        Dim strFileSize As New StringBuilder
        strFileSize.Append(GetSerialMark(" ", mintMaxSizeDigit - argFileSize.Length))
        strFileSize.Append(argFileSize)
        strFileSize.Append(" ")
        Return strFileSize.ToString
    End Function

    ''' <summary>
    ''' Left-aligns the name and pads it to maximum + 1 columns by Shift_JIS byte count; the
    ''' inclusive loop supplies the extra space. Example: with maximum 8, "a.txt" (5 bytes) loops 0
    ''' to 3 and adds 4 spaces, giving 9 columns to match the 9 dashes of the rule.
    ''' </summary>
    Private Function GetOutFileName(ByVal argFileName As String) As String
        Dim strFileName As New StringBuilder
        strFileName.Append(argFileName)
        For index As Integer = 0 To mintMaxFileNameLength - System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(argFileName) Step 1
            strFileName.Append(" ")
        Next
        Return strFileName.ToString
    End Function

    ''' <summary>
    ''' The date cell is always 21 characters: a space, the 19-character yyyy/MM/dd HH:mm:ss text or
    ''' 19 spaces when empty, and a space.
    ''' </summary>
    Private Function GetOutDateTime(ByVal argDateTime As String) As String
        Dim strDateTime As New StringBuilder
        strDateTime.Append(" ")
        If argDateTime = "" Then
            strDateTime.Append("                   ")
        Else
            strDateTime.Append(argDateTime)
        End If
        strDateTime.Append(" ")
        Return strDateTime.ToString
    End Function

    ''' <summary>
    ''' Must be called for each row before WriteResultInfo. It only ever widens the columns.
    ''' </summary>
    Public Sub SetMaxLength(ByVal argResultInfo As ResultInfo)
        SetMaxFileNameLength(argResultInfo.strFileName)
        SetMaxSizeDigit(argResultInfo.strFileSize1)
        SetMaxSizeDigit(argResultInfo.strFileSize2)
    End Sub

    Private Sub SetMaxFileNameLength(ByVal argFileName As String)
        If mintMaxFileNameLength < System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(argFileName) Then
            mintMaxFileNameLength = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(argFileName)
        End If
    End Sub

    Private Sub SetMaxSizeDigit(ByVal argFileSize As String)
        If mintMaxSizeDigit < argFileSize.Length Then
            mintMaxSizeDigit = argFileSize.Length
        End If
    End Sub

    ''' <summary>
    ''' Check-item lines built from the current settings. The Comp mode is the first of CheckAllBin,
    ''' CheckAllHash and CheckBinAndHash that is set; if none is set, only "Checked " follows. The
    ''' last line has no line break; WriteResultInfo adds two.
    ''' </summary>
    Private Function GetCheckItemMsg() As StringBuilder
        Dim CheckItemMsg As New StringBuilder
        CheckItemMsg.Append("CheckItem" & vbCrLf)
        CheckItemMsg.Append("Date:")
        If SettingData.Instance.CheckDateTime = True Then
            CheckItemMsg.Append("Checked AllowableRange:")
            CheckItemMsg.Append(SettingData.Instance.TimeDelay() & "seconds")
        Else
            CheckItemMsg.Append("NotChecked")
        End If
        CheckItemMsg.Append(vbCrLf)

        CheckItemMsg.Append("Size:")
        If SettingData.Instance.CheckSize = True Then
            CheckItemMsg.Append("Checked")
        Else
            CheckItemMsg.Append("NotChecked")
        End If
        CheckItemMsg.Append(vbCrLf)

        CheckItemMsg.Append("Comp:")
        If SettingData.Instance.CheckBinComp = True Then
            CheckItemMsg.Append("Checked ")
            If SettingData.Instance.CheckAllBin = True Then
                CheckItemMsg.Append("Binary")
            ElseIf SettingData.Instance.CheckAllHash = True Then
                CheckItemMsg.Append("Hash")
            ElseIf SettingData.Instance.CheckBinAndHash = True Then
                CheckItemMsg.Append("BinaryAndHash ")
                CheckItemMsg.Append(SettingData.Instance.BinaryCompSize() & "M")
            End If
        Else
            CheckItemMsg.Append("NotChecked")
        End If
        Return CheckItemMsg
    End Function

    ''' <summary>
    ''' Raises the maxima to the caption widths: 8 for "FileName", and 9 so digits - 8 and digits -
    ''' 2 in GetUpperFrame stay positive. It changes the shared fields, so they stay raised
    ''' afterwards.
    ''' </summary>
    Private Sub ReSetLength()
        If mintMaxFileNameLength < 8 Then
            mintMaxFileNameLength = 8
        End If
        If mintMaxSizeDigit < 9 Then
            mintMaxSizeDigit = 9
        End If
    End Sub

End Class
