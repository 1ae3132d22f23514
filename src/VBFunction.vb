''' <summary>
''' Provides helpers modelled on classic VB string functions, overloaded swaps, byte-array reversal,
''' backslash-based file-name splitting, and readers that load a text file line by line into typed
''' arrays. The path helpers build on one another: GetFileNameWithoutPathExt strips the folder with
''' GetFileNameWithoutPath and then cuts at the last dot, and GetFileNameWithPathWOExt joins that to
''' GetFilePath. Each numeric reader calls ReadLinesToStringArray and converts element by element,
''' so all of them return 1-based arrays whose index 0 is left unused. No state is kept between
''' calls.
''' </summary>
Module VBFunction

    Public Function VBstring(ByVal c As Char, ByVal n As Integer) As String
        ' Repeating a character n times; similar to the VB String$(n,c) function

        Dim i As Integer
        Dim b() As Byte
        ' When n is 0 this creates an empty array, so the result is an empty string.
        ReDim b(0 To n - 1)
        Dim b0 As Byte = Asc(c)

        For i = 0 To n - 1
            b(i) = b0
        Next

        ' ASCII decoding turns any byte above 127 into a question mark.
        VBstring = System.Text.Encoding.ASCII.GetString(b)
    End Function

    Public Function VBLeft(ByVal s As String, ByVal n As Integer) As String

        ' Left returns the whole string when n is larger than its length.
        VBLeft = Left(s, n)

    End Function

    Public Function VBRight(ByVal s As String, ByVal n As Integer) As String

        ' Use caution, no error checking
        Dim len1 As Integer = s.Length

        ' Mid is 1-based, so for "abcdef" and n = 2 the start is 6 - 2 + 1 = 5 and the result is
        ' "ef".
        VBRight = Mid(s, len1 - n + 1)

    End Function

    ''' <summary>
    ''' Each overload exchanges the caller's two variables through a temporary, since both are
    ''' passed ByRef.
    ''' </summary>
    Public Sub swap(ByRef a As Integer, ByRef b As Integer)
        Dim c As Integer
        c = a
        a = b
        b = c
    End Sub

    Public Sub swap(ByRef a As Long, ByRef b As Long)
        Dim c As Long
        c = a
        a = b
        b = c
    End Sub

    Public Sub swap(ByRef a As Single, ByRef b As Single)
        Dim c As Single
        c = a
        a = b
        b = c
    End Sub

    Public Sub swap(ByRef a As Double, ByRef b As Double)
        Dim c As Double
        c = a
        a = b
        b = c
    End Sub

    Public Sub swap(ByRef a As String, ByRef b As String)
        Dim c As String
        c = a
        a = b
        b = c
    End Sub

    Public Sub swap(ByRef a As Object, ByRef b As Object)
        Dim c As Object
        c = a
        a = b
        b = c
    End Sub

    Public Function ReverseByteArray(ByRef a() As Byte) As Byte()

        Dim i As Integer
        Dim b() As Byte
        Dim n As Integer

        ' GetUpperBound gives the last index, so b has the same length; for {1, 2, 3}, n = 2 and b
        ' becomes {3, 2, 1}.
        n = a.GetUpperBound(0)
        ReDim b(0 To n)

        For i = 0 To n
            b(n - i) = a(i)
        Next

        Return b
    End Function

    Public Function FindFirstNonCharDigit(ByVal s As String) As Integer
        ' find the location of the first character that is neither a character
        ' nor a number
        Dim i As Integer

        For i = 0 To s.Length - 1
            If Not Char.IsLetterOrDigit(s(i)) Then Exit For
        Next

        ' After a full loop i equals s.Length, so -1 means every character is a letter or digit;
        ' an empty string also gives -1. Otherwise the index is 0-based.
        If i = s.Length Then
            Return -1
        Else
            Return i
        End If
    End Function

    Public Function GetFileExtension(ByVal fn As String) As String
        Dim i As Integer

        i = fn.LastIndexOf(".")

        If i >= 0 Then
            ' LastIndexOf is 0-based and Mid is 1-based, so i + 2 starts just past the dot: in
            ' "a.txt" the dot is at 1 and the result is "txt".
            Return Mid(fn, i + 2)
        Else
            Return ""
        End If
    End Function

    Public Function GetFileNameWithoutPath(ByVal fn As String) As String
        Dim i As Integer

        i = fn.LastIndexOf("\")

        If i >= 0 Then
            Return Mid(fn, i + 2)
        Else
            Return fn
        End If
    End Function

    Public Function GetFileNameWithoutPathExt(ByVal fn As String) As String
        ' Get file name without paths and extension
        Dim s As String
        Dim j As Integer

        s = GetFileNameWithoutPath(fn)
        j = s.LastIndexOf(".")

        If j >= 0 Then
            ' j is the 0-based position of the dot, so taking j characters keeps everything before
            ' it.
            Return VBLeft(s, j)
        Else
            Return s
        End If
    End Function

    Public Function GetFilePath(ByVal fn As String) As String
        Dim i As Integer

        i = fn.LastIndexOf("\")

        If i >= 0 Then
            Return VBLeft(fn, i)
        Else
            Return ""
        End If
    End Function

    Public Function GetFileNameWithPathWOExt(ByVal fn As String) As String
        ' If fn has no backslash, GetFilePath returns an empty string and the result begins with a
        ' backslash.
        Return GetFilePath(fn) & "\" & GetFileNameWithoutPathExt(fn)
    End Function

    Public Function ReadLinesToStringArray(ByVal filename As String) As String()
        ' Reads in a string from each line of the input file
        Dim i, NumLines As Integer
        Dim reader As System.IO.StreamReader
        Dim fs As System.IO.FileStream
        Dim s As String
        Dim sa() As String

        ' FileShare.ReadWrite lets the file be read while another process has it open for writing.
        fs = New System.IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        reader = New System.IO.StreamReader(fs)

        NumLines = 0
        ' This first pass only counts lines; because the loop body runs before the test, an empty
        ' file still counts as one line.
        Do
            s = reader.ReadLine
            NumLines += 1
        Loop Until reader.EndOfStream
        reader.Close()
        fs.Close()

        ' Lines are stored at indexes 1 to NumLines, and index 0 stays Nothing.
        ReDim sa(0 To NumLines)

        ' The file is reopened so that reading starts again from the beginning after the counting
        ' pass.
        fs = New System.IO.FileStream(filename, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        reader = New System.IO.StreamReader(fs)

        For i = 1 To NumLines
            sa(i) = reader.ReadLine
        Next

        reader.Close()
        fs.Close()

        Return sa

    End Function

    Public Function ReadLinesToIntegerArray(ByVal filename As String) As Integer()
        ' Reads in a string from each line of the input file
        Dim i, n As Integer
        Dim sa() As String
        Dim ia() As Integer

        sa = ReadLinesToStringArray(filename)
        ' The upper bound equals the line count, so ia(0) stays 0 and the lines land at 1 to n.
        n = sa.GetUpperBound(0)
        ReDim ia(0 To n)

        For i = 1 To n
            ' CInt parses with the current culture and rounds halves to even, so "2.5" gives 2.
            ia(i) = CInt(sa(i))
        Next
        Return ia

    End Function

    Public Function ReadLinesToLongArray(ByVal filename As String) As Long()
        ' Reads in a string from each line of the input file
        Dim i, n As Integer
        Dim sa() As String
        Dim la() As Long

        sa = ReadLinesToStringArray(filename)
        n = sa.GetUpperBound(0)
        ReDim la(0 To n)

        For i = 1 To n
            ' CLng follows the same rounding as CInt and also parses with the current culture.
            la(i) = CLng(sa(i))
        Next

        Return la

    End Function

    Public Function ReadLinesToSingleArray(ByVal filename As String) As Single()
        ' Reads in a string from each line of the input file
        Dim i, n As Integer
        Dim sa() As String
        Dim fa() As Single

        sa = ReadLinesToStringArray(filename)
        n = sa.GetUpperBound(0)
        ReDim fa(0 To n)

        For i = 1 To n
            fa(i) = CSng(sa(i))
        Next

        Return fa

    End Function

    Public Function ReadLinesToDoubleArray(ByVal filename As String) As Double()
        ' Reads in a string from each line of the input file
        Dim i, n As Integer
        Dim sa() As String
        Dim da() As Double

        sa = ReadLinesToStringArray(filename)
        n = sa.GetUpperBound(0)
        ReDim da(0 To n)

        For i = 1 To n
            ' CDbl uses the current culture's decimal separator when it parses each line.
            da(i) = CDbl(sa(i))
        Next

        Return da

    End Function


End Module
