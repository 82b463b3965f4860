''' <summary>
''' String helpers of the batch list reader and the source converter. Positions are 1-based as
''' InStr's are; a delimiter that is absent gives the result each function names.
''' </summary>
Public Module PSTRING

    ''' <summary>The text before the first Delim; all of Source when Delim is absent.</summary>
    Public Function pStrICpy(ByVal Source As String, ByVal Delim As String) As String
        Dim Pos As Integer = pIndex(Source, Delim)
        If Pos = 0 Then Return Source
        Return Left(Source, Pos - 1)
    End Function

    ''' <summary>The text after the first Delim; "" when Delim is absent.</summary>
    Public Function pStrIrCpy(ByVal Source As String, ByVal Delim As String) As String
        Dim Pos As Integer = pIndex(Source, Delim)
        If Pos = 0 Then Return ""
        Return Mid(Source, Pos + Len(Delim))
    End Function

    ''' <summary>The 1-based position of the first Delim in Source, 0 when absent.</summary>
    Public Function pIndex(ByVal Source As String, ByVal Delim As String) As Integer
        Return InStr(Source, Delim, CompareMethod.Binary)
    End Function

    ''' <summary>False when Source begins with Arg, True otherwise.</summary>
    Public Function pStrArg1LCmp(ByVal Arg As String, ByVal Source As String) As Boolean
        Return Not Source.StartsWith(Arg, StringComparison.Ordinal)
    End Function

    ''' <summary>
    ''' Splits Source on runs of Delim into Columns from index 1 upward, as far as Columns reaches,
    ''' and returns the number of parts.
    ''' </summary>
    Public Function pSplit(ByVal Source As String, ByVal Delim As String, ByVal Columns() As String) As Integer
        Dim Parts() As String = Source.Split(New String() {Delim}, StringSplitOptions.RemoveEmptyEntries)
        Dim i As Integer
        For i = 0 To Math.Min(Parts.Length, UBound(Columns)) - 1
            Columns(i + 1) = Parts(i)
        Next
        Return Parts.Length
    End Function

    ''' <summary>The text before the last Delim; "" when Delim is absent.</summary>
    Public Function pStrKbCpy(ByVal Source As String, ByVal Delim As String) As String
        Dim Pos As Integer = InStrRev(Source, Delim, -1, CompareMethod.Binary)
        If Pos = 0 Then Return ""
        Return Left(Source, Pos - 1)
    End Function

    ''' <summary>The text before the last "\": "C:\Data\a.mdb" gives "C:\Data", "C:\" gives "C:".</summary>
    Public Function pStrDirName(ByVal Source As String) As String
        Return pStrKbCpy(Source, "\")
    End Function

    ''' <summary>Every Before in Source replaced by After.</summary>
    Public Function pStrgSub(ByVal Source As String, ByVal Before As String, ByVal After As String) As String
        Return Source.Replace(Before, After)
    End Function

    ''' <summary>The file name without folder and extension: "C:\Data\Sales.mdb" gives "Sales".</summary>
    Public Function pStrFileBaseName(ByVal Source As String) As String
        Dim Name As String = Mid(Source, InStrRev(Source, "\") + 1)
        If InStrRev(Name, ".") = 0 Then Return Name
        Return Left(Name, InStrRev(Name, ".") - 1)
    End Function

End Module
