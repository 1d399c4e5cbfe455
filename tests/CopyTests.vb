Imports System.ComponentModel

Public Class CopyTests
    Inherits TestFolder

    ''' <summary>
    ''' These initializers run after TestFolder's constructor has made Root, so each test starts
    ''' with src/folder/a.txt holding "new", src/c.txt, and dest/folder/a.txt holding "old".
    ''' </summary>
    Private ReadOnly Folder As String = Path.GetDirectoryName(Make("src/folder/a.txt", "new"))
    Private ReadOnly OneFile As String = Make("src/c.txt", "c")
    Private ReadOnly Dest As String = Path.GetDirectoryName(Make("dest/folder/a.txt", "old"))

    Private Function Copy() As Boolean
        With SettingData.Instance
            ' One folder and one single file are the sources; as Read's paths show, the folder
            ' lands as dest/folder and the file lands straight in dest.
            .SourcePath = New List(Of String) From {Folder, OneFile}
            .DestPath = Path.Combine(Root, "dest")
        End With
        Return New Replication().go(Worker, New DoWorkEventArgs(Nothing))
    End Function

    Private Function Read(ByVal relative As String) As String
        Return File.ReadAllText(Path.Combine(Root, "dest", relative))
    End Function

    <Fact>
    Public Sub CopyKeepsExistingFilesUnlessOverwriteIsSet()
        Make("src/folder/sub/b.txt", "b")
        Make("dest/c.txt", "old")

        ' Without DoOverWrite the existing a.txt and c.txt keep "old", while the new sub/b.txt is
        ' still copied.
        Assert.True(Copy())
        Assert.Equal("old", Read("folder/a.txt"))
        Assert.Equal("b", Read("folder/sub/b.txt"))
        Assert.Equal("old", Read("c.txt"))

        ' With DoOverWrite set, the same copy replaces both old files with the source contents.
        SettingData.Instance.DoOverWrite = True
        Assert.True(Copy())
        Assert.Equal("new", Read("folder/a.txt"))
        Assert.Equal("c", Read("c.txt"))
    End Sub

    <Fact>
    Public Sub CopyThenCompareReportsWhatTheCopyLeftDifferent()
        Make("src/folder/sub/b.txt", "b")
        With SettingData.Instance
            ' With DoCopyAndComp set, the sources are compared with their copies after copying,
            ' and the report names the copied c.txt as a side-2 path.
            .DoCopyAndComp = True : .CheckSize = True : .CheckBinComp = True : .CheckAllHash = True
        End With

        Assert.True(Copy())

        Dim report As String = File.ReadAllText(SettingData.Instance.ResultFilePath, ShiftJis)
        Assert.Contains("Directory/FilePath2 = " & Path.Combine(Root, "dest", "c.txt"), report)
        Dim rows As String() = report.Split({vbCrLf, vbLf}, StringSplitOptions.None)
        ' a.txt kept its old content, so only its row is N for content; b.txt and c.txt were
        ' freshly copied and match.
        Assert.Single(rows, Function(r) r.Contains("a.txt") AndAlso r.EndsWith("|  N   |"))
        Assert.DoesNotContain(rows, Function(r) r.Contains("b.txt") OrElse r.Contains("c.txt ") OrElse r.Contains("c.txt|"))
    End Sub

    <Fact>
    Public Sub MissingSourceStopsTheCopy()
        ' With one source deleted, the whole copy is refused, so even the folder source's a.txt
        ' stays "old".
        File.Delete(OneFile)
        Dim ok As Boolean = True

        Dim texts As List(Of String) = Boxes(Sub() ok = Copy())

        Assert.False(ok)
        Assert.Equal({"指定されたディレクトリ/ファイルが存在しません。" & vbNewLine & OneFile}, texts)
        Assert.Equal("old", Read("folder/a.txt"))
    End Sub

End Class
