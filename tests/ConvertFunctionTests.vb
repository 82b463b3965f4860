''' <summary>The word rules the source converter rests on.</summary>
Public Class ConvertFunctionTests

    <Fact>
    Public Sub ReplaceWord_ReplacesWholeWordsOutsideStringsAndComments()
        ' Whole-word match: the A between "=" and "(" is replaced, and the replacement may be
        ' longer than the word it replaces.
        Assert.Equal("x=BB(1)", ConvertFunction.ReplaceWord("x=A(1)", "A", "BB"))
        ' XA keeps its A because a letter comes before it, while both halves of A.A change, so a
        ' dot ends a word.
        Assert.Equal("XA = B.B", ConvertFunction.ReplaceWord("XA = A.A", "A", "B"))
        ' Only the bare A changes; the A inside quotes and the A after the apostrophe stay.
        Assert.Equal("s = ""A"" & B ' A", ConvertFunction.ReplaceWord("s = ""A"" & A ' A", "A", "B"))
        Assert.Equal("x = B" & vbCrLf & "' A" & vbCrLf & "y = B", ConvertFunction.ReplaceWordALL("x = A" & vbCrLf & "' A" & vbCrLf & "y = A", "A", "B"))
        Assert.Equal(" = 1", ConvertFunction.ReplaceWord("A = 1", "A", ""))
        Assert.Equal("x" & vbCrLf & "B = 1", ConvertFunction.ReplaceWordALL("x" & vbCrLf & "A = 1", "A", "B"))
    End Sub

    <Fact>
    Public Sub InStrX_FindsWordsOutsideStringsAndComments()
        ' InStrX gives a one-based position, and the word Len starts at the fifth character.
        Assert.Equal(5, ConvertFunction.InStrX("x = Len(y)", "Len"))
        Assert.Equal(0, ConvertFunction.InStrX("x = ""Len"" ' Len", "Len"))
        Assert.Equal(0, ConvertFunction.InStrX("xLen = 1", "Len"))
        ' InStrX2 passes over the quoted x and reports the later, unquoted one at position 9.
        Assert.Equal(9, ConvertFunction.InStrX2("a=""x"" & x", "x"))
        Assert.Equal("    'x = 1", ConvertFunction.CommentOut("    x = 1"))
    End Sub

End Class
