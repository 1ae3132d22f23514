''' <summary>
''' Unit tests for string, array, file-name and file-reading helpers, asserting each helper's result
''' on small inputs. File-reading cases write their input through WriteTempFile and read it back, so
''' they depend on the one-based arrays the readers return, with slot 0 left at its default.
''' </summary>
Public Class VBFunctionTests

    Private Shared Function WriteTempFile(ByVal text As String) As String
        ' The random name keeps inputs written within one test apart.
        Dim fn As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), System.IO.Path.GetRandomFileName())
        System.IO.File.WriteAllText(fn, text)
        Return fn
    End Function

    <Fact>
    Public Sub VBstringRepeatsCharacter()
        Assert.Equal("aaa", VBstring("a"c, 3))
        Assert.Equal("", VBstring("a"c, 0))
    End Sub

    <Fact>
    Public Sub VBLeftAndVBRightTakeEnds()
        Assert.Equal("ab", VBLeft("abcde", 2))
        Assert.Equal("de", VBRight("abcde", 2))
        Assert.Equal("", VBRight("abcde", 0))
        ' Asking for more characters than the string holds throws rather than returning the whole
        ' string.
        Assert.Throws(Of ArgumentException)(Function() VBRight("abc", 4))
    End Sub

    <Fact>
    Public Sub SwapExchangesEveryType()
        Dim i1 As Integer = 1, i2 As Integer = 2
        Dim l1 As Long = 3, l2 As Long = 4
        Dim s1 As Single = 5, s2 As Single = 6
        Dim d1 As Double = 7, d2 As Double = 8
        Dim t1 As String = "x", t2 As String = "y"
        Dim o1 As Object = "p", o2 As Object = 9
        swap(i1, i2) : swap(l1, l2) : swap(s1, s2) : swap(d1, d2) : swap(t1, t2) : swap(o1, o2)
        Assert.Equal({2, 1}, {i1, i2})
        Assert.Equal({4L, 3L}, {l1, l2})
        Assert.Equal({6.0F, 5.0F}, {s1, s2})
        Assert.Equal({8.0, 7.0}, {d1, d2})
        Assert.Equal({"y", "x"}, {t1, t2})
        Assert.Equal({9, "p"}, {o1, o2})
    End Sub

    <Fact>
    Public Sub ReverseByteArrayReturnsReversedCopy()
        Dim a() As Byte = {1, 2, 3}
        Assert.Equal(New Byte() {3, 2, 1}, ReverseByteArray(a))
        ' The source array must stay unchanged, so the result is a separate copy.
        Assert.Equal(New Byte() {1, 2, 3}, a)
        Assert.Empty(ReverseByteArray(New Byte() {}))
    End Sub

    <Fact>
    Public Sub FindFirstNonCharDigitFindsPlace()
        ' The result is a zero-based index: in "ab_c1" the underscore at position 2 is the first
        ' non-letter, non-digit.
        Assert.Equal(2, FindFirstNonCharDigit("ab_c1"))
        Assert.Equal(-1, FindFirstNonCharDigit("ab1"))
        Assert.Equal(-1, FindFirstNonCharDigit(""))
    End Sub

    <Fact>
    Public Sub FileNamePartsSplitBackslashName()
        Dim fn As String = "C:\refseq\human.rna.fna"
        Assert.Equal("C:\refseq", GetFilePath(fn))
        Assert.Equal("human.rna.fna", GetFileNameWithoutPath(fn))
        ' Only the last dot ends the name, so "human.rna.fna" keeps its inner dot and the
        ' extension is "fna".
        Assert.Equal("human.rna", GetFileNameWithoutPathExt(fn))
        Assert.Equal("fna", GetFileExtension(fn))
        Assert.Equal("C:\refseq\human.rna", GetFileNameWithPathWOExt(fn))
    End Sub

    <Fact>
    Public Sub FileNamePartsWithoutDotOrBackslash()
        Assert.Equal("", GetFilePath("readme"))
        Assert.Equal("readme", GetFileNameWithoutPath("readme"))
        Assert.Equal("readme", GetFileNameWithoutPathExt("readme"))
        Assert.Equal("", GetFileExtension("readme"))
        ' The path and name are joined with a backslash even when the path is empty.
        Assert.Equal("\readme", GetFileNameWithPathWOExt("readme"))
    End Sub

    <Fact>
    Public Sub ReadLinesToStringArrayIsOneBased()
        ' Slot 0 stays Nothing and the lines start at index 1; the trailing line feed adds no
        ' extra slot.
        Assert.Equal({Nothing, "a", "b c"}, ReadLinesToStringArray(WriteTempFile("a" & vbLf & "b c" & vbLf)))
        ' An empty file still yields two slots, both Nothing.
        Assert.Equal(New String() {Nothing, Nothing}, ReadLinesToStringArray(WriteTempFile("")))
    End Sub

    <Fact>
    Public Sub ReadLinesToNumberArrays()
        Dim fn As String = WriteTempFile("1" & vbLf & "20" & vbLf)
        Assert.Equal(New Integer() {0, 1, 20}, ReadLinesToIntegerArray(fn))
        Assert.Equal(New Long() {0, 1, 20}, ReadLinesToLongArray(fn))
        Assert.Equal(New Single() {0, 1, 20}, ReadLinesToSingleArray(fn))
        Assert.Equal(New Double() {0, 1, 20}, ReadLinesToDoubleArray(fn))
        ' A line that is not a number fails the conversion with InvalidCastException instead of
        ' being skipped.
        Assert.Throws(Of InvalidCastException)(Function() ReadLinesToIntegerArray(WriteTempFile("1" & vbLf & "x" & vbLf)))
    End Sub

    <Fact>
    Public Sub SettingsSaveRuns()
        Assert.True(RenameRefSeq.My.Settings.IsSynchronized)
        RenameRefSeq.My.Settings.Save()
    End Sub

End Class
