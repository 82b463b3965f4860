Option Explicit On 

Public Class ConvertFunction

    ''' <summary>
    ''' Like-pattern character class of word boundaries (space, parentheses, period, comma, &lt;,
    ''' &gt;, =). A tab is tested separately wherever this is used, so it counts as a boundary too.
    ''' </summary>
    Public Const WORD_CHAR As String = "[ ().,<>=]"

    ''' <summary>
    ''' Replaces every whole-word occurrence of TaisyoString with HenkanString in a single line,
    ''' skipping text inside double quotes and stopping at the first apostrophe outside quotes. For
    ''' example, ("x=A(1)", "A", "BB") gives "x=BB(1)" because "=" comes before the match and "("
    ''' after it.
    ''' </summary>
    Public Shared Function ReplaceWord(ByVal SerchString As String, ByVal TaisyoString As String, ByVal HenkanString As String) As String
        Dim DoubleQuat As Boolean = False
        Dim LCount As Integer
        Dim SerchStringBuff As String
        '以下を追加
        Dim iStr_Taisyo_Len As Integer = Len(TaisyoString)

        Dim i_SerchStringLen As Integer = Len(SerchString)
        LCount = 1
        SerchStringBuff = SerchString
        ' i_SerchStringLen is recomputed after each replacement, so the loop bound follows the
        ' edited buffer rather than the original text.
        While LCount <= i_SerchStringLen
            ' An apostrophe outside a string starts a comment, so nothing after it is ever
            ' replaced.
            If Mid(SerchStringBuff, LCount, 1) = "'" And DoubleQuat = False Then
                Exit While
            End If

            ' The match is tested at every 1-based position LCount. It is accepted only when both
            ' sides are boundaries: the start of the text or a WORD_CHAR/tab before it, and the
            ' end of the text or a WORD_CHAR/tab after it.
            If Mid(SerchStringBuff, LCount, iStr_Taisyo_Len) = TaisyoString And DoubleQuat = False Then
                If LCount = 1 Then
                    ' The match runs exactly to the end of the text, so there is no following
                    ' character to check.
                    If i_SerchStringLen = LCount + iStr_Taisyo_Len - 1 Then
                        SerchStringBuff = ReplaceWord2(SerchStringBuff, TaisyoString, HenkanString, LCount)
                        i_SerchStringLen = Len(SerchStringBuff)
                        ' LCount moves to the last character of the inserted text, and the
                        ' increment at the bottom of the loop resumes just past it, so replacement
                        ' text is never rescanned. With "x=A(1)", LCount goes from 3 to 4, then to
                        ' 5 at "(".
                        LCount = LCount + Len(HenkanString) - 1
                    Else
                        If Mid(SerchStringBuff, LCount + iStr_Taisyo_Len, 1) Like WORD_CHAR Or Mid(SerchStringBuff, LCount + iStr_Taisyo_Len, 1) = vbTab Then
                            SerchStringBuff = ReplaceWord2(SerchStringBuff, TaisyoString, HenkanString, LCount)
                            i_SerchStringLen = Len(SerchStringBuff)
                            LCount = LCount + Len(HenkanString) - 1
                        End If
                    End If
                Else
                    ' The character before the match must be a boundary, so "XA" never matches
                    ' "A".
                    If Mid(SerchStringBuff, LCount - 1, 1) Like WORD_CHAR Or Mid(SerchStringBuff, LCount - 1, 1) = vbTab Then
                        If i_SerchStringLen = LCount + iStr_Taisyo_Len - 1 Then
                            SerchStringBuff = ReplaceWord2(SerchStringBuff, TaisyoString, HenkanString, LCount)
                            i_SerchStringLen = Len(SerchStringBuff)
                            LCount = LCount + Len(HenkanString) - 1
                        Else
                            If Mid(SerchStringBuff, LCount + iStr_Taisyo_Len, 1) Like WORD_CHAR Or Mid(SerchStringBuff, LCount + iStr_Taisyo_Len, 1) = vbTab Then
                                SerchStringBuff = ReplaceWord2(SerchStringBuff, TaisyoString, HenkanString, LCount)
                                i_SerchStringLen = Len(SerchStringBuff)
                                LCount = LCount + Len(HenkanString) - 1
                            End If
                        End If
                    End If
                End If
            End If

            ' The quote flag flips on every double quote. An escaped "" inside a literal flips it
            ' twice, which leaves the state unchanged. After a replacement, this test looks at the
            ' last inserted character; an empty replacement at the start leaves LCount at 0 and
            ' nothing to test.
            If LCount > 0 AndAlso Mid(SerchStringBuff, LCount, 1) = """" Then
                If DoubleQuat = True Then
                    DoubleQuat = False
                Else
                    DoubleQuat = True
                End If
            End If
            LCount = LCount + 1
        End While
        ReplaceWord = SerchStringBuff
    End Function
    ''' <summary>
    ''' Multi-line form of ReplaceWord. An apostrophe does not end the scan. It sets a comment flag
    ''' to skip the comment text, and a vbCrLf clears it and the quote flag so the next line is
    ''' processed. A line feed before a word and a vbCrLf after it are boundaries too.
    ''' </summary>
    Public Shared Function ReplaceWordALL(ByVal SerchString As String, ByVal TaisyoString As String, ByVal HenkanString As String) As String
        Dim DoubleQuat As Boolean = False
        Dim CommentLine As Boolean = False
        Dim LCount As Integer
        Dim SerchStringBuff As String
        '以下を追加
        Dim iStr_Taisyo_Len As Integer = Len(TaisyoString)

        Dim i_SerchStringLen As Integer = Len(SerchString)
        LCount = 1
        SerchStringBuff = SerchString
        While LCount <= i_SerchStringLen
            ' The comment flag leaves words in comments alone, whatever quotes the comment holds.
            If Mid(SerchStringBuff, LCount, 1) = "'" And DoubleQuat = False Then
                CommentLine = True
            End If
            ' A line break ends any comment, and also any unclosed literal on that line.
            If Mid(SerchStringBuff, LCount, 2) = vbCrLf Then
                DoubleQuat = False
                CommentLine = False
            End If
            If Mid(SerchStringBuff, LCount, iStr_Taisyo_Len) = TaisyoString And DoubleQuat = False And CommentLine = False Then
                If LCount = 1 Then
                    If i_SerchStringLen = LCount + iStr_Taisyo_Len - 1 Then
                        SerchStringBuff = ReplaceWord2(SerchStringBuff, TaisyoString, HenkanString, LCount)
                        i_SerchStringLen = Len(SerchStringBuff)
                        LCount = LCount + Len(HenkanString) - 1
                    Else
                        If Mid(SerchStringBuff, LCount + iStr_Taisyo_Len, 1) Like WORD_CHAR Or Mid(SerchStringBuff, LCount + iStr_Taisyo_Len, 1) = vbTab Or Mid(SerchStringBuff, LCount + iStr_Taisyo_Len, 2) = vbCrLf Then
                            SerchStringBuff = ReplaceWord2(SerchStringBuff, TaisyoString, HenkanString, LCount)
                            i_SerchStringLen = Len(SerchStringBuff)
                            LCount = LCount + Len(HenkanString) - 1
                        End If
                    End If
                Else
                    If Mid(SerchStringBuff, LCount - 1, 1) Like WORD_CHAR Or Mid(SerchStringBuff, LCount - 1, 1) = vbTab Or Mid(SerchStringBuff, LCount - 1, 1) = vbLf Then
                        If i_SerchStringLen = LCount + iStr_Taisyo_Len - 1 Then
                            SerchStringBuff = ReplaceWord2(SerchStringBuff, TaisyoString, HenkanString, LCount)
                            i_SerchStringLen = Len(SerchStringBuff)
                            LCount = LCount + Len(HenkanString) - 1
                        Else
                            ' A following vbCrLf also counts as a right boundary, so a word that
                            ' ends a line is replaced.
                            If Mid(SerchStringBuff, LCount + iStr_Taisyo_Len, 1) Like WORD_CHAR Or Mid(SerchStringBuff, LCount + iStr_Taisyo_Len, 1) = vbTab Or Mid(SerchStringBuff, LCount + iStr_Taisyo_Len, 2) = vbCrLf Then
                                SerchStringBuff = ReplaceWord2(SerchStringBuff, TaisyoString, HenkanString, LCount)
                                i_SerchStringLen = Len(SerchStringBuff)
                                LCount = LCount + Len(HenkanString) - 1
                            End If
                        End If
                    End If
                End If
            End If

            If LCount > 0 AndAlso Mid(SerchStringBuff, LCount, 1) = """" Then
                If DoubleQuat = True Then
                    DoubleQuat = False
                Else
                    DoubleQuat = True
                End If
            End If
            LCount = LCount + 1
        End While
        ReplaceWordALL = SerchStringBuff
    End Function
    ''' <summary>
    ''' Splices HenkanString into SerchString in place of Len(TaisyoString) characters starting at
    ''' the 1-based position StartPosition. It does not check that TaisyoString is really present
    ''' there.
    ''' </summary>
    Public Shared Function ReplaceWord2(ByVal SerchString As String, ByVal TaisyoString As String, ByVal HenkanString As String, ByVal StartPosition As Integer) As String
        Dim StringTaisyoLen As Integer = Len(TaisyoString)
        Dim String01 As String
        Dim String02 As String

        'ファースト文字からひとつ前の文字まで
        String01 = Left(SerchString, StartPosition - 1)
        '対象文字列の後ろから最後まで
        String02 = Mid(SerchString, StartPosition + StringTaisyoLen)

        ' For example, ("x=A(1)", "A", "BB", 3) joins "x=" from Left, "BB", and "(1)" from Mid
        ' starting at 4.
        ReplaceWord2 = String01 + HenkanString + String02
    End Function
    '空白の取り除き
    Public Shared Function coSpace(ByVal SerchString As String) As String
        ' Collapses each run of spaces into one space. Leading indentation, quoted literals and
        ' comment text are kept as they are, and tabs are never collapsed.
        Dim DOUBLEQT As Boolean = False
        Dim Count As Integer = 1
        Dim NextPos As Integer
        ' KeyX becomes True at the first character that is neither a space nor a tab. Spaces
        ' before that point are indentation and are copied unchanged.
        Dim KeyX As Boolean = False
        Dim KeyChangeStr As String = ""
        For Count = 1 To Len(SerchString)
            If (Mid(SerchString, Count, 1) <> " ") And (Mid(SerchString, Count, 1) <> vbTab) Then
                KeyX = True
            End If

            If Mid(SerchString, Count, 1) = "'" And DOUBLEQT = False Then
                DOUBLEQT = True
            End If

            '連続した空白をひとつにまとめる
            If (Mid(SerchString, Count, 1) = " ") And DOUBLEQT = False And KeyX = True Then
                ' Finds the first non-space character after the run. If the run reaches the end of
                ' the text, the loop exits with NextPos = Len + 1.
                For NextPos = Count + 1 To Len(SerchString)
                    If (Mid(SerchString, NextPos, 1) <> " ") Then
                        Exit For
                    End If
                Next
                ' Count is moved to the last space of the run, so exactly one space is appended
                ' and the For loop's Next continues after the run. For example, "a   b" becomes "a
                ' b", and a trailing run leaves one space.
                Count = NextPos - 1
            End If

            ' Every character that is kept, including quotes and comment text, is appended here.
            KeyChangeStr = KeyChangeStr + Mid(SerchString, Count, 1)

            If Mid(SerchString, Count, 1) = """" Then
                If DOUBLEQT = True Then
                    DOUBLEQT = False
                Else
                    DOUBLEQT = True
                End If
            End If
        Next
        coSpace = KeyChangeStr
    End Function
    ''' <summary>
    ''' Returns the 1-based position of the first TaisyoString outside quotes and before any comment
    ''' apostrophe, or 0 if there is none. A match must start the text or follow a space, "(", ")",
    ''' ".", or tab. No check is made after the match, so InStrX("x = Len(y)", "Len") returns 5, and
    ''' a longer word that begins with TaisyoString also matches.
    ''' </summary>
    Public Shared Function InStrX(ByVal SerchString As String, ByVal TaisyoString As String) As Integer
        Dim DOUBLEQT As Boolean = False
        Dim Count As Integer
        Dim FoundPos As Integer
        Dim iStr_Taisyo_Len As Integer = Len(TaisyoString)

        FoundPos = 0
        For Count = 1 To Len(SerchString)
            If Mid(SerchString, Count, 1) = "'" And DOUBLEQT = False Then
                FoundPos = 0
                Exit For
            End If

            If Mid(SerchString, Count, iStr_Taisyo_Len) = TaisyoString And DOUBLEQT = False Then
                If Count = 1 Then
                    FoundPos = 1
                    Exit For
                End If
                ' A match preceded by any other character is skipped, and the scan continues to
                ' the next position.
                If Mid(SerchString, Count - 1, 1) Like "[ ().]" Or Mid(SerchString, Count - 1, 1) = vbTab Then
                    FoundPos = Count
                    Exit For
                End If
            End If

            If Mid(SerchString, Count, 1) = """" Then
                If DOUBLEQT = True Then
                    DOUBLEQT = False
                Else
                    DOUBLEQT = True
                End If
            End If
        Next
        InStrX = FoundPos
    End Function


    ''' <summary>
    ''' Same as InStrX but with no boundary check. It returns the first occurrence outside quotes
    ''' that comes before a comment, or 0.
    ''' </summary>
    Public Shared Function InStrX2(ByVal SerchString As String, ByVal TaisyoString As String) As Integer
        Dim DOUBLEQT As Boolean = False
        Dim Count As Integer
        Dim FoundPos As Integer
        Dim iStr_Taisyo_Len As Integer = Len(TaisyoString)

        FoundPos = 0
        For Count = 1 To Len(SerchString)
            If Mid(SerchString, Count, 1) = "'" And DOUBLEQT = False Then
                FoundPos = 0
                Exit For
            End If

            If Mid(SerchString, Count, iStr_Taisyo_Len) = TaisyoString And DOUBLEQT = False Then
                If Count = 1 Then
                    FoundPos = 1
                    Exit For
                End If
                FoundPos = Count
                Exit For
            End If

            If Mid(SerchString, Count, 1) = """" Then
                If DOUBLEQT = True Then
                    DOUBLEQT = False
                Else
                    DOUBLEQT = True
                End If
            End If
        Next
        InStrX2 = FoundPos
    End Function


    ''' <summary>
    ''' Tracks only double quotes and gives an apostrophe no special meaning, so the result can
    ''' point into comment text. It returns 0 when TaisyoString never appears outside quotes.
    ''' </summary>
    Public Shared Function InStrX3(ByVal SerchString As String, ByVal TaisyoString As String) As Integer
        Dim DOUBLEQT As Boolean = False
        Dim Count As Integer
        Dim FoundPos As Integer
        Dim iStr_Taisyo_Len As Integer = Len(TaisyoString)

        FoundPos = 0
        For Count = 1 To Len(SerchString)
            If Mid(SerchString, Count, iStr_Taisyo_Len) = TaisyoString And DOUBLEQT = False Then
                FoundPos = Count
                Exit For
            End If

            If Mid(SerchString, Count, 1) = """" Then
                If DOUBLEQT = True Then
                    DOUBLEQT = False
                Else
                    DOUBLEQT = True
                End If
            End If
        Next
        InStrX3 = FoundPos
    End Function

    ''' <summary>
    ''' Copies leading spaces and tabs, then puts an apostrophe before the first other character, so
    ''' "    x = 1" becomes "    'x = 1". If the text is empty or all blank, it is returned without
    ''' an apostrophe.
    ''' </summary>
    Public Shared Function CommentOut(TaisyoString As String) As String
        Dim KeyCount As Integer
        Dim KeyChangeStr As String = ""
        KeyCount = 1

        While KeyCount <= TaisyoString.Length
            If Mid(TaisyoString, KeyCount, 1) = " " Or Mid(TaisyoString, KeyCount, 1) = vbTab Then
                KeyChangeStr += Mid(TaisyoString, KeyCount, 1)
                KeyCount += 1
            Else
                ' Mid without a length copies the rest of the line, so everything from the first
                ' non-blank character onward is kept unchanged.
                KeyChangeStr = KeyChangeStr + "'" + Mid(TaisyoString, KeyCount)
                Exit While
            End If
        End While
        Return KeyChangeStr
    End Function
End Class
