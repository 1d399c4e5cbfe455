''' <summary>
''' Tests the byte-by-byte compare of two files through ComparableFile.CompareFileInfo, looking only
''' at the Binary cell of the result. Bytes writes files of one repeating pattern, so two files of
''' equal length match unless one byte was flipped. Binary wraps both paths and casts the outcome.
''' Each test sets its options before the compare reads them.
''' </summary>
Public Class BinaryCompareTests
    Inherits TestFolder

    ' One chunk: 500 allocation units of 65,536 bytes.
    Private Const Chunk As Integer = 32768000

    Private Function Bytes(ByVal name As String, ByVal length As Integer, Optional ByVal changedAt As Integer = -1) As String
        Dim data(length - 1) As Byte
        For i As Integer = 0 To length - 1
            ' Mod 251 keeps every value between 0 and 250, so CByte never overflows.
            data(i) = CByte(i Mod 251)
        Next
        ' Xor 1 flips the lowest bit, so that byte surely differs from the same position in an
        ' unflipped file; the default of -1 leaves the pattern whole.
        If changedAt >= 0 Then data(changedAt) = data(changedAt) Xor CByte(1)
        Dim filePath As String = Path.Combine(Root, name)
        File.WriteAllBytes(filePath, data)
        Return filePath
    End Function

    Private Function Binary(ByVal file1 As String, ByVal file2 As String) As BinaryResult
        Dim result As CompResult
        Dim first As New ComparableFile With {.FileInfo = New FileInfo(file1)}
        first.CompareFileInfo(New ComparableFile With {.FileInfo = New FileInfo(file2)}, result)
        Return CType(result.Binary, BinaryResult)
    End Function

    <Fact>
    Public Sub BinaryOnlyFindsOneChangedByteInAChunkAndInTheTail()
        SettingData.Instance.CheckBinComp = True : SettingData.Instance.CheckAllBin = True

        Assert.Equal(BinaryResult.NotMatch, Binary(Bytes("a", 1000), Bytes("b", 1000, 500)))

        ' Chunk + 1000 bytes is one full chunk and a 1000-byte tail; the flip at Chunk + 10 lies
        ' 10 bytes into the tail, so a NotMatch shows the compare read past the first chunk.
        Dim big As String = Bytes("c", Chunk + 1000)
        Assert.Equal(BinaryResult.Match, Binary(big, Bytes("d", Chunk + 1000)))
        Assert.Equal(BinaryResult.NotMatch, Binary(big, Bytes("e", Chunk + 1000, Chunk + 10)))
    End Sub

    <Fact>
    Public Sub CombinedModeComparesBinaryBelowTheSizeAndHashFromThere()
        SettingData.Instance.CheckBinComp = True : SettingData.Instance.CheckBinAndHash = True
        ' With BinaryCompSize 1, the 1000-byte file is expected below the limit and the
        ' 1,048,576-byte file at it, which the held handles below tell apart.
        SettingData.Instance.BinaryCompSize = 1
        Dim small As String = Bytes("small", 1000), limit As String = Bytes("limit", 1024 * 1024)

        ' A file held without sharing can't be opened by the hash (F), while the binary compare
        ' maps it all the same, so each answer tells which of the two read the file.
        Using held1 As New FileStream(small, FileMode.Open, FileAccess.Read, FileShare.None), held2 As New FileStream(limit, FileMode.Open, FileAccess.Read, FileShare.None)
            Assert.Equal(BinaryResult.Match, Binary(small, Bytes("small2", 1000)))
            Assert.Equal(BinaryResult.Fail, Binary(limit, Bytes("limit2", 1024 * 1024)))
        End Using
    End Sub

End Class
