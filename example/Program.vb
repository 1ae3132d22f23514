''' <summary>
''' Prints the file named by the first argument: a title of name and extension, an equals-sign
''' underline, then its lines numbered from 1.
''' </summary>
Module Program

    Sub Main(ByVal args() As String)
        Dim fn As String = args(0)
        Dim title As String = GetFileNameWithoutPathExt(fn) & " (" & GetFileExtension(fn) & ")"
        Dim lines() As String = ReadLinesToStringArray(fn)

        Console.WriteLine(title)
        Console.WriteLine(VBstring("="c, title.Length))
        For i As Integer = 1 To lines.GetUpperBound(0)
            Console.WriteLine(i & ": " & lines(i))
        Next
    End Sub

End Module
