Imports System.ComponentModel

Public Class CompareTests
    Inherits TestFolder

    ''' <summary>
    ''' Wraps a path as a ComparableFile, so single pairs go straight to CompareFileInfo without any
    ''' folder walk.
    ''' </summary>
    Private Function Comparable(ByVal filePath As String) As ComparableFile
        Return New ComparableFile With {.FileInfo = New FileInfo(filePath)}
    End Function

    <Fact>
    Public Sub FolderCompareReportsEachDifferenceAndOneSidedFile()
        ' Three kinds of pair: equal content, content one byte longer in sub, and a file found on
        ' one side only.
        Make("A/same.txt", "abc") : Make("B/same.txt", "abc")
        Make("A/sub/diff.txt", "1234") : Make("B/sub/diff.txt", "12345")
        Make("A/only1.txt", "x") : Make("B/only2.txt", "y")
        With SettingData.Instance
            ' Make stamps every file with the same time, so the date check passes for each pair
            ' and only size and hash can mark diff.txt.
            .CheckDateTime = True : .TimeDelay = 2 : .CheckSize = True : .CheckBinComp = True : .CheckAllHash = True
        End With
        Dim report As String = Nothing

        Assert.True(Compare({Path.Combine(Root, "A")}, {Path.Combine(Root, "B")}, report))

        ' Splitting on both CRLF and LF keeps the row checks working whichever line end the report
        ' uses.
        Dim rows As String() = report.Split({vbCrLf, vbLf}, StringSplitOptions.None)
        Assert.Contains("Comp:Checked Hash", rows)
        Assert.DoesNotContain(rows, Function(r) r.Contains("same.txt"))
        ' The check cells run name, date, size and content; diff.txt is 4 bytes against 5, so it
        ' gets N for size and N for content.
        Assert.Single(rows, Function(r) r.Contains("diff.txt") AndAlso r.EndsWith("||      |      |  N   |  N   |"))
        ' A blank side is 21 spaces for the date column and 10 for the size column, the widths
        ' that " 2020/01/02 03:04:05 " and a right-aligned size of 1 take in the rows.
        Dim blankSide As String = "||" & New String(" "c, 21) & "|" & New String(" "c, 10) & "||"
        ' only1.txt has its date and size on side 1 and blanks on side 2; only2.txt is the reverse
        ' and carries E in the name cell.
        Assert.Single(rows, Function(r) r.Contains("only1.txt") AndAlso r.Contains("| 2020/01/02 03:04:05 |        1 " & blankSide))
        Assert.Single(rows, Function(r) r.Contains("only2.txt") AndAlso r.Contains(blankSide & " 2020/01/02 03:04:05 |        1 ||  E   |"))
    End Sub

    <Fact>
    Public Sub TwoFilesAreComparedAsOnePair()
        ' abcd and abce have the same size and date, so only the content cell can differ.
        Dim one As String = Make("one.txt", "abcd"), two As String = Make("two.txt", "abce")
        SettingData.Instance.CheckBinComp = True : SettingData.Instance.CheckAllHash = True
        Dim report As String = Nothing

        Assert.True(Compare({one}, {two}, report))

        Dim row As String = Assert.Single(report.Split({vbCrLf, vbLf}, StringSplitOptions.None), Function(r) r.EndsWith("|  N   |"))
        ' With one file per side, the name column is nine spaces, both sides show date and size 4,
        ' and only the content cell reads N.
        Assert.Equal(New String(" "c, 9) & "|| 2020/01/02 03:04:05 |        4 || 2020/01/02 03:04:05 |        4 ||      |      |      |  N   |", row)
    End Sub

    <Fact>
    Public Sub CancelStopsCompareAndCopy()
        Dim folder As String = Path.GetDirectoryName(Make("A/a.txt", "a"))
        Dim dest As String = Directory.CreateDirectory(Path.Combine(Root, "dest")).FullName
        SettingData.Instance.Directorypath1.Add(folder) : SettingData.Instance.Directorypath2.Add(folder)
        SettingData.Instance.SourcePath.Add(folder) : SettingData.Instance.DestPath = dest
        ' CancelAsync is called before either run starts, so both runs see a pending cancel from
        ' their very start.
        Worker.CancelAsync()

        ' Each run gets its own DoWorkEventArgs, so each Cancel flag is checked separately.
        Dim compare As New DoWorkEventArgs(Nothing), copy As New DoWorkEventArgs(Nothing)
        Dim checker As New DifferentChecker()
        checker.init()
        Assert.False(checker.go(Worker, compare))
        Assert.False(New Replication().go(Worker, copy))

        Assert.True(compare.Cancel)
        Assert.True(copy.Cancel)
        Assert.False(File.Exists(SettingData.Instance.ResultFilePath))
        Assert.False(File.Exists(Path.Combine(dest, "A", "a.txt")))
    End Sub

    <Fact>
    Public Sub RelativePathTwiceOnOneSideIsRefusedAndEmptySidesPass()
        ' x.txt is under both A and C, the two roots of side 1, so the relative path x.txt occurs
        ' twice on that side.
        Dim x1 As String = Make("A/x.txt", "1"), x2 As String = Make("C/x.txt", "2")
        Make("A/y.txt", "3") : Make("B/x.txt", "1")
        Dim report As String = Nothing, ok As Boolean = True

        ' Boxes closes the refusal's message box, which would otherwise block the test, and
        ' returns its text.
        Dim texts As List(Of String) = Boxes(Sub() ok = Compare({Path.Combine(Root, "A"), Path.Combine(Root, "C")}, {Path.Combine(Root, "B")}, report))

        Assert.False(ok)
        ' Compare gives "" when no result file exists, so an empty report shows the refusal came
        ' before anything was written.
        Assert.Equal("", report)
        Assert.StartsWith("Director/FilePath1に同一の相対ディレクトリ/ファイルパスが存在するためチェックできません。", Assert.Single(texts))
        Assert.Contains(x1, texts(0)) : Assert.Contains(x2, texts(0))

        Dim empty1 As String = Directory.CreateDirectory(Path.Combine(Root, "E1")).FullName
        Dim empty2 As String = Directory.CreateDirectory(Path.Combine(Root, "E2")).FullName
        ' Two empty folders still produce a report, and it carries the all-matched line.
        Assert.True(Compare({empty1}, {empty2}, report))
        Assert.Contains("すべてのディレクトリ/ファイルが一致しました。", report)
    End Sub

    <Fact>
    Public Sub FileRouteNeedsOneFileOnEachSide()
        Make("A/x.txt", "1")
        Dim oneFile As String = Make("B/x.txt", "1")
        SettingData.Instance.CheckSize = True
        Dim report As String = Nothing

        ' A folder on side 1 against a single file on side 2 is still compared, and x.txt of size
        ' 1 is expected to match.
        Assert.True(Compare({Path.Combine(Root, "A")}, {oneFile}, report))
        Assert.Contains("すべてのディレクトリ/ファイルが一致しました。", report)

        ' With nothing on side 2, every file of side 1 is reported as found on one side only.
        Assert.True(Compare({oneFile}, {}, report))
        Assert.DoesNotContain("すべてのディレクトリ/ファイルが一致しました。", report)
    End Sub

    <Fact>
    Public Sub ReportColumnsLineUpForTwoByteNamesAndLongSizes()
        Dim row As ResultInfo
        ' Full-width characters take two bytes each in Shift_JIS, and the 12-digit size is wider
        ' than the 10-character size column seen in the other tests.
        row.strFileName = "フォルダ\長い名前のファイル.txt"
        row.strDateTime1 = "2020/01/02 03:04:05" : row.strFileSize1 = "123456789012"
        row.strDateTime2 = "" : row.strFileSize2 = ""
        row.strCheckResult = Result.Instance.GetNotMatchNameResultInfo()
        ' ResetMaxLength followed by SetMaxLength sizes the columns from this one row before it is
        ' written.
        Result.Instance.ResetMaxLength()
        Result.Instance.SetMaxLength(row)

        Assert.True(Result.Instance.WriteResultInfo(New List(Of ResultInfo) From {row}, "00:00:01"))

        ' The file is read as code page 932, and lines are skipped up to the first rule of dashes;
        ' the 7 lines from there on are the table.
        Dim table As List(Of String) = File.ReadAllLines(SettingData.Instance.ResultFilePath, ShiftJis).SkipWhile(Function(l) Not l.StartsWith("-")).ToList()
        Assert.Equal(7, table.Count)
        ' Every table line has the same Shift_JIS byte count, so neither the two-byte name nor the
        ' long size pushes a column out of line.
        Assert.Single(table.Select(Function(l) ShiftJis.GetByteCount(l)).Distinct())
        ' table(5) is the data row, beginning with the name and the column separator.
        Assert.StartsWith(row.strFileName & " ||", table(5))
    End Sub

    <Fact>
    Public Sub CheckCellsMarkMismatchAndFailure()
        Dim failed As New CompResult With {.FileSize = True, .LastWriteTime = False, .Binary = BinaryResult.Fail}
        Dim sizeOnly As New CompResult With {.FileSize = False, .LastWriteTime = True, .Binary = BinaryResult.Match}

        ' LastWriteTime False puts N in the date cell, and Binary Fail puts F in the content cell;
        ' FileSize True leaves the size cell blank.
        Assert.Equal("      |  N   |      |  F   |", Result.Instance.GetCompResultInfo(failed))
        ' FileSize False alone marks the size cell; Binary Match leaves the content cell blank.
        Assert.Equal("      |      |  N   |      |", Result.Instance.GetCompResultInfo(sizeOnly))
    End Sub

    <Fact>
    Public Sub DateToleranceIsInclusiveEitherWay()
        Dim a As String = Make("a.txt", "same"), b As String = Make("b.txt", "same")
        SettingData.Instance.CheckDateTime = True : SettingData.Instance.TimeDelay = 2
        Dim result As CompResult

        ' b is set 2 seconds after a, exactly the TimeDelay of 2, and the pair must pass whichever
        ' file is compared first.
        File.SetLastWriteTime(b, File.GetLastWriteTime(a).AddSeconds(2))
        Assert.True(Comparable(a).CompareFileInfo(Comparable(b), result))
        Assert.True(Comparable(b).CompareFileInfo(Comparable(a), result))

        ' 3 seconds earlier is beyond the 2-second tolerance, so the compare fails and the date
        ' flag comes back False.
        File.SetLastWriteTime(b, File.GetLastWriteTime(a).AddSeconds(-3))
        Assert.False(Comparable(a).CompareFileInfo(Comparable(b), result))
        Assert.False(result.LastWriteTime)
    End Sub

    <Fact>
    Public Sub HashCheckFindsChangedContentAndFailsOnUnreadableFile()
        Dim a As String = Make("a.txt", "abcd"), b As String = Make("b.txt", "abcd"), c As String = Make("c.txt", "abce")
        SettingData.Instance.CheckBinComp = True : SettingData.Instance.CheckAllHash = True
        Dim result As CompResult

        Assert.True(Comparable(a).CompareFileInfo(Comparable(b), result))
        Assert.False(Comparable(a).CompareFileInfo(Comparable(c), result))
        Assert.Equal(BinaryResult.NotMatch, CType(result.Binary, BinaryResult))

        ' Holding c with FileShare.None keeps the hash from opening it, so the content result
        ' turns from NotMatch to Fail.
        Using New FileStream(c, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Assert.False(Comparable(a).CompareFileInfo(Comparable(c), result))
        End Using
        Assert.Equal(BinaryResult.Fail, CType(result.Binary, BinaryResult))
    End Sub

End Class
