Imports System.Reflection
Imports System.IO

''' <summary>
''' Holds one source line as parallel arrays, where WordArrayString(i) is preceded by
''' PreSpaceString(i), followed by the comment part; the whole line is rebuilt by joining them
''' in that order.
''' </summary>
Public Class VBSourceDetail

    ''' <summary>
    ''' ソース行単語区切り配列
    ''' </summary>
    ''' <remarks></remarks>
    Private WordArrayString() As String

    ''' <summary>
    ''' ソース行単語間スペース
    ''' </summary>
    ''' <remarks></remarks>
    Private PreSpaceString() As String

    ''' <summary>
    ''' コメントのプレスペース
    ''' </summary>
    ''' <remarks></remarks>
    Private PreCommentSpaceString As String

    ''' <summary>
    ''' コメント
    ''' </summary>
    ''' <remarks></remarks>
    Private CommentString As String

    ''' <summary>
    ''' 元ソース
    ''' </summary>
    ''' <remarks></remarks>
    Private OldSourceString As String


    ''' <summary>
    ''' 変換後ソース
    ''' </summary>
    ''' <remarks></remarks>
    Private NewSourceString As String

    ''' <summary>
    ''' プロシージャ名
    ''' </summary>
    ''' <remarks></remarks>
    Private ProcNameString As String

    ''' <summary>
    ''' ソースのタイプ
    ''' </summary>
    ''' <remarks>
    '''   0 プロシージャ宣言
    '''   1 変数定義文
    '''   2 ロジック文
    '''   9 End Sub/End Function
    '''  </remarks>
    Private SourceTypeString As String


    ''' <summary>
    ''' Only stored and returned by IsFormOnload; nothing in this class sets or reads it
    ''' otherwise.
    ''' </summary>
    Private formOnload As Boolean = False



    ''' <summary>
    ''' OldSource and NewSource both start as the cleaned line, so they differ only after
    ''' NewSource is rebuilt or reassigned.
    ''' </summary>
    Public Sub New(ByVal SourceDetail As String)
        ' VBSourceStore splits text on CR alone, so a line from CRLF text still starts with
        ' LF; removing both keeps that LF out of the first word.
        SourceDetail = SourceDetail.Replace(vbCr, "")
        SourceDetail = SourceDetail.Replace(vbLf, "")
        OldSourceString = SourceDetail
        NewSourceString = SourceDetail
        CreateSourceDetail(SourceDetail)
    End Sub

    ''' <summary>
    ''' ソースを生成し格納する
    ''' </summary>
    ''' <param name="SourceDetail">ソース行</param>
    ''' <remarks></remarks>
    Public Sub CreateSourceDetail(ByVal SourceDetail As String)
        ' Scans the line once with 1-based Mid positions, building words and the whitespace
        ' before each into two parallel lists. It then copies them into WordArrayString and
        ' PreSpaceString, always replacing both arrays.
        Dim i As Integer
        Dim j As Integer
        Dim SourceDetailLength As Integer
        Dim al As New Collections.ArrayList '単語配列
        Dim s As New Collections.ArrayList 'スペース配列
        Dim InText As Boolean
        Dim Space As String
        Dim Word As String


        ' Quote state is tracked per call, so an unmatched quote keeps the rest of this line
        ' inside one word but never carries over to another line.
        InText = False
        ' Cleared so that a line without a comment has no leftover comment or comment spacing.
        PreCommentSpaceString = ""
        CommentString = ""

        SourceDetailLength = Len(SourceDetail)
        i = 1

        Space = ""
        'ソースを単語に分割する。
        While i <= SourceDetailLength
            ' Runs of spaces and tabs collect into Space and become the PreSpace entry of the
            ' next word, so original indentation survives a rebuild.
            If Mid(SourceDetail, i, 1) = " " Or Mid(SourceDetail, i, 1) = vbTab Then
                Space = Space & Mid(SourceDetail, i, 1)
                i = i + 1
            Else
                j = i
                Word = ""
                'スペースまでを単語とみなす。
                '二重引用符内はスペースを含める。
                '文字列の後ろに()が無い場合はスペースまでを単語とみなす。
                If Mid(SourceDetail, j, 1) = "'" Then
                    ' Mid uses 1-based positions and Substring uses 0-based ones, hence j - 1.
                    ' The comment keeps its leading apostrophe, and everything after it is not
                    ' split into words.
                    CommentString = SourceDetail.Substring(j - 1)
                    PreCommentSpaceString = Space
                    Exit While
                Else
                    While j <= SourceDetailLength
                        ' A doubled quote inside a literal toggles twice, so the text stays
                        ' inside the literal, as VB escaping requires.
                        If Mid(SourceDetail, j, 1) = """" Then
                            If InText Then
                                InText = False
                            Else
                                InText = True
                            End If
                        End If

                        Word = Word & Mid(SourceDetail, j, 1)


                        ' VB binds And tighter than OrElse, so each delimiter test applies
                        ' only outside quotes. A word ends at the end of the line, on a
                        ' delimiter character, or just before one. For "f(a.b)" the words are
                        ' f, (, a, ., b and ), each with an empty PreSpace.
                        If j = SourceDetailLength _
                        OrElse Mid(SourceDetail, j, 1) Like "[ ().,']" And Not InText _
                        OrElse Mid(SourceDetail, j + 1, 1) Like "[ ().,']" And Not InText Then
                            Exit While
                        End If
                        j = j + 1
                    End While
                End If


                ' A word always holds at least one character, so i always advances and the
                ' outer loop ends.
                i = i + Word.Length

                'スペース及び単語を配列に登録
                s.Add(Space)
                ' Adding both lists together keeps the same index for each word and its
                ' preceding spacing.
                al.Add(Word)
                Space = ""
            End If
        End While
        '配列にセット
        ReDim WordArrayString(al.Count - 1)
        ReDim PreSpaceString(s.Count - 1)
        ' An empty or all-space line leaves both lists empty, so both arrays have length 0 and
        ' the store's Length > 1 test skips it.
        For i = 0 To al.Count - 1
            WordArrayString(i) = CType(al(i), String)
            PreSpaceString(i) = CType(s(i), String)
        Next
    End Sub

    ''' <summary>
    ''' ソースを生成する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateSourceString()
        ' Joins each PreSpace and word in order, then adds the comment spacing and the
        ' comment, so the text matches the arrays' current contents.
        NewSourceString = ""
        Dim i As Integer
        ' PreSpaceString must have at least as many entries as WordArrayString, or this
        ' indexing fails.
        For i = 0 To UBound(WordArrayString)
            NewSourceString = NewSourceString & PreSpaceString(i)
            NewSourceString = NewSourceString & WordArrayString(i)
        Next
        NewSourceString = NewSourceString & PreCommentSpaceString & CommentString
        ' Re-splitting makes the arrays agree with the text just built, for example after a
        ' word was replaced by one that contains spaces.
        CreateSourceDetail(NewSourceString)
    End Sub


    ''' <summary>
    ''' VBSourceStore sets this to "0", "1", "2" or "9" while sorting lines; elsewhere it is
    ''' only stored.
    ''' </summary>
    Public Property SourceType() As String
        Get
            Return SourceTypeString
        End Get
        Set(ByVal Value As String)
            SourceTypeString = Value
        End Set
    End Property
    ''' <summary>
    ''' Like the PreSpace, Comment and WordArray setters, this rebuilds NewSource at once, so
    ''' the text and the arrays never drift apart.
    ''' </summary>
    Public Property PreCommentSpace() As String
        Get
            Return PreCommentSpaceString
        End Get
        Set(ByVal Value As String)
            PreCommentSpaceString = Value
            CreateSourceString()
        End Set
    End Property
    ''' <summary>
    ''' The array is taken as given, so a caller changing its elements in place must assign it
    ''' back to get NewSource rebuilt.
    ''' </summary>
    Public Property PreSpace() As String()
        Get
            Return PreSpaceString
        End Get
        Set(ByVal Value As String())
            PreSpaceString = Value
            CreateSourceString()
        End Set
    End Property
    Public Property Comment() As String
        Get
            Return CommentString
        End Get
        Set(ByVal Value As String)
            CommentString = Value
            CreateSourceString()
        End Set
    End Property

    Public Property IsFormOnload() As Boolean
        Get
            Return formOnload
        End Get
        Set(ByVal Value As Boolean)
            formOnload = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing in the class changes this after construction, so it keeps the line as first read
    ''' unless a caller sets it.
    ''' </summary>
    Public Property OldSource() As String
        Get
            Return OldSourceString
        End Get
        Set(ByVal Value As String)
            OldSourceString = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other setters, this re-splits the given text instead of rebuilding it from
    ''' the arrays.
    ''' </summary>
    Public Property NewSource() As String
        Get
            Return NewSourceString
        End Get
        Set(ByVal Value As String)
            NewSourceString = Value
            CreateSourceDetail(Value)
        End Set
    End Property
    ''' <summary>
    ''' A new array longer than PreSpace makes the rebuild fail, so the spacing array should be
    ''' assigned or resized first.
    ''' </summary>
    Public Property WordArray() As String()
        Get
            Return WordArrayString
        End Get
        Set(ByVal Value As String())
            WordArrayString = Value
            CreateSourceString()
        End Set
    End Property

    ''' <summary>
    ''' Filled by VBSourceStore with the name of the procedure enclosing the line, or an empty
    ''' string outside any procedure.
    ''' </summary>
    Public Property ProcName() As String
        Get
            Return ProcNameString
        End Get
        Set(ByVal Value As String)
            ProcNameString = Value
        End Set
    End Property


End Class

''' <summary>
''' Splits whole source text into VBSourceDetail lines, sorts each line by its leading words,
''' and records the enclosing procedure name on every line.
''' </summary>
Public Class VBSourceStore
    Private VBSourceDetailsArray As New Collections.ArrayList

    Public Sub New(ByVal Source As String)
        CreateSourceArray(Source)
    End Sub

    ''' <summary>
    ''' ソースを行単位に分割する
    ''' </summary>
    ''' <param name="Source">元ソース</param>
    ''' <remarks></remarks>
    Private Sub CreateSourceArray(ByVal Source As String)
        Dim sourceString As String = Source
        '改行で分割する
        Dim SourceLines As String()
        Dim i As Integer
        Dim bProcLine As Boolean
        Dim iIndex As Integer


        ' Only CR is a separator; any LF is stripped later by the VBSourceDetail constructor.
        ' Text without CR becomes a single line.
        SourceLines = sourceString.Split(New Char() {ControlChars.Cr})


        'ソース行分ループする

        Dim LastProcSub As String
        ' Carries the current procedure name from its declaration line down to its End line.
        LastProcSub = ""

        bProcLine = False
        Dim detail As VBSourceDetail
        For i = 0 To UBound(SourceLines)
            detail = New VBSourceDetail(SourceLines(i))

            ' Every line starts as logic; the checks below override this, and a later match
            ' wins over an earlier one.
            detail.SourceType = "2"
            '行がプロシージャの宣言か判定する。

            If detail.WordArray.Length > 1 Then
                ' bProcLine defers clearing the name until this End line has been stored, so
                ' the End line still carries the procedure name.
                If detail.WordArray(0) = "End" And (detail.WordArray(1) = "Sub" Or detail.WordArray(1) = "Function") Then
                    detail.SourceType = "9"
                    bProcLine = True
                End If
                ' The name is at index 2 because "(" is split into its own word, so "Private
                ' Sub Form_Load()" gives Form_Load.
                If (detail.WordArray(0) = "Private" Or detail.WordArray(0) = "Public") And (detail.WordArray(1) = "Sub" Or detail.WordArray(1) = "Function") Then
                    LastProcSub = detail.WordArray(2)
                    detail.SourceType = "0"
                End If
                ' Covers declarations without a scope keyword, where the name is the second
                ' word.
                If detail.WordArray(0) = "Sub" Or detail.WordArray(0) = "Function" Then
                    LastProcSub = detail.WordArray(1)
                    detail.SourceType = "0"
                End If

                ' Scope keywords followed by anything but Sub or Function, such as "Public x"
                ' or "Private Const", mark a declaration.
                If (detail.WordArray(0) = "Private" Or detail.WordArray(0) = "Public" Or detail.WordArray(0) = "Global" Or detail.WordArray(0) = "Static") And detail.WordArray(1) <> "Sub" And detail.WordArray(1) <> "Function" Then
                    detail.SourceType = "1"
                End If

                ' Dim and Type lines are declarations whatever follows them.
                If detail.WordArray(0) = "Dim" Or detail.WordArray(0) = "Type" Then
                    detail.SourceType = "1"
                End If

                ' This runs last, so any As not directly after a "." word sets the line to
                ' type 1 whatever was decided above. Because "." is its own word, a member
                ' access such as "obj.As" is not counted.
                For iIndex = 1 To UBound(detail.WordArray)
                    If detail.WordArray(iIndex) = "As" And detail.WordArray(iIndex - 1) <> "." Then
                        detail.SourceType = "1"
                        Exit For
                    End If
                Next

            End If


            ' Lines before the first procedure, or after an End Sub or End Function, get an
            ' empty name.
            detail.ProcName = LastProcSub
            VBSourceDetailsArray.Add(detail)

            If bProcLine Then
                LastProcSub = ""
            End If
            bProcLine = False
        Next
    End Sub

    ''' <summary>
    ''' Rows are zero-based in line order; an index outside 0 to Count - 1 throws from the
    ''' ArrayList.
    ''' </summary>
    Public Function Detail(ByVal row As Integer) As VBSourceDetail
        Return CType(VBSourceDetailsArray(row), VBSourceDetail)
    End Function

    Public ReadOnly Property Count() As Integer
        Get
            Return VBSourceDetailsArray.Count
        End Get
    End Property

    ''' <summary>
    ''' Removing a row shifts every later row down by one, so callers deleting in a loop must
    ''' account for the new indexes.
    ''' </summary>
    Public Sub Remove(ByVal row As Integer)
        VBSourceDetailsArray.RemoveAt(row)
    End Sub

End Class

''' <summary>
''' Holds the settings shared across one conversion run: working folders under the application
''' data folder, output project details, assembly attributes and Jet connection strings.
''' </summary>
Public Class common

    Public Const VersionString As String = "Version 1.0.0 "

    ''' <summary>
    ''' Access report section numbers as the work database stores them.
    ''' </summary>
    Public Enum ReportSection
        Detail = 0
        FormHeder = 1
        FormFooter = 2
        PageHeder = 3
        PageFooter = 4
    End Enum

    Private DebugMode As String
    Private DebugAppPath As String

    ''' <summary>
    ''' 実行ディレクトリ
    ''' </summary>
    ''' <remarks></remarks>
    Private AppPath_ As String

    ''' <summary>
    ''' 一時作業ディレクトリ
    ''' </summary>
    ''' <remarks></remarks>
    Public TempPath As String

    '作業用ACDB
    Private MDBFile_ As String

    '作業用ACDB
    Private MDBTargetFile_ As String


    ''' <summary>
    ''' テンプレートファイル格納ディレクトリ
    ''' </summary>
    ''' <remarks></remarks>
    Private TemplatePath_ As String


    ''' <summary>
    ''' 作成するVBプロジェクト格納ディレクトリ
    ''' </summary>
    ''' <remarks></remarks>
    Private OutputPath_ As String


    ''' <summary>
    ''' 作成するVBプロジェクト名
    ''' </summary>
    ''' <remarks></remarks>
    Private ProjectName_ As String

    Private StartForm_ As String
    '------------------------------------------------------
    'アセンブリ情報
    '------------------------------------------------------
    ''' <summary>
    ''' アセンブリ情報　会社名称　AssemblyCompany
    ''' </summary>
    ''' <remarks></remarks>
    Private AssemblyCompany_ As String

    ''' <summary>
    ''' アセンブリ情報　著作権情報　AssemblyCopyright
    ''' </summary>
    ''' <remarks></remarks>
    Private AssemblyCopyright_ As String

    ''' <summary>
    ''' アセンブリ情報　説明　AssemblyDescription
    ''' </summary>
    ''' <remarks></remarks>
    Private AssemblyDescription_ As String

    ''' <summary>
    ''' アセンブリ情報　タイトル　AssemblyTitle
    ''' </summary>
    ''' <remarks></remarks>
    Private AssemblyTitle_ As String

    ''' <summary>
    ''' VBのフレームワークSDKが格納されているディレクトリ
    ''' </summary>
    ''' <remarks></remarks>
    Public SDKPath As String

    ''' <summary>
    ''' ソースを変換するかのフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private IsSourceChange_ As Boolean
    ''' <summary>
    ''' アセンブリインフォを作成するかフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private IsAssemblyinfo_ As Boolean


    ''' <summary>
    ''' Built from AppPath, so it depends on the trimming in the constructor.
    ''' </summary>
    Public MdbCopyPath As String


    Private ReportType_ As Integer

    ''' <summary>
    ''' Works out the application folder and creates the per-user temporary folder, so TempPath
    ''' exists before any file is written to it or deleted from it.
    ''' </summary>
    Public Sub New(ByVal FWKsdkPath As String)

        DebugMode = "0"
        DebugAppPath = "C:\アクセスコンバータ\AcConv\"
        SDKPath = "C:\Program Files\Microsoft Visual Studio .NET 2003\SDK\v1.1\Bin"

        If DebugMode = "1" Then
            AppPath_ = DebugAppPath
        Else
            ' The directory holding the running assembly loses its last three characters.
            ' MdbCopyPath and TemplatePath then append straight onto what is left, with no
            ' separator.
            AppPath_ = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
            AppPath_ = Left(AppPath_, AppPath_.Length - 3)
        End If

        Dim dpath As String
        dpath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        ' A trailing backslash is ensured so that file names can be appended to TempPath
        ' directly.
        If Right(dpath, 1) <> "\" Then
            dpath = dpath + "\"
        End If
        dpath = dpath + "Access Conversion Wizard\"
        ' CreateDirectory makes any missing parent folders too, so this also works the first
        ' time a user runs it.
        If Not System.IO.Directory.Exists(dpath) Then
            System.IO.Directory.CreateDirectory(dpath)
        End If

        TempPath = dpath
        MdbCopyPath = AppPath_ & "mdb\"

        ' Adds a separator only when one is missing, so "D:\fw\" and "D:\fw" both give
        ' "D:\fw\bin". This value replaces the default assigned above.
        If Right(FWKsdkPath, 1) = "\" Then
            SDKPath = FWKsdkPath + "bin"
        Else
            SDKPath = FWKsdkPath + "\bin"
        End If
    End Sub


    Public ReadOnly Property AppPath() As String
        Get
            Return AppPath_
        End Get
    End Property


    ''' <summary>
    ''' Always derived from TempPath, so it points into the per-user temporary folder and cannot
    ''' be set.
    ''' </summary>
    Public ReadOnly Property MDBFile() As String
        Get
            Return Me.TempPath & "ac.mdb"
        End Get
    End Property
    Public Property ReportType() As Integer
        Get
            Return ReportType_
        End Get
        Set(ByVal Value As Integer)
            ReportType_ = Value
        End Set
    End Property
    Public Property IsAssemblyinfo() As Boolean
        Get
            Return IsAssemblyinfo_
        End Get
        Set(ByVal Value As Boolean)
            IsAssemblyinfo_ = Value
        End Set
    End Property

    Public Property IsSourceChange() As Boolean
        Get
            Return IsSourceChange_
        End Get
        Set(ByVal Value As Boolean)
            IsSourceChange_ = Value
        End Set
    End Property

    Public Property AssemblyCompany() As String
        Get
            Return AssemblyCompany_
        End Get
        Set(ByVal Value As String)
            AssemblyCompany_ = Value
        End Set
    End Property

    Public Property AssemblyCopyright() As String
        Get
            Return AssemblyCopyright_
        End Get
        Set(ByVal Value As String)
            AssemblyCopyright_ = Value
        End Set
    End Property

    Public Property AssemblyDescription() As String
        Get
            Return AssemblyDescription_
        End Get
        Set(ByVal Value As String)
            AssemblyDescription_ = Value
        End Set
    End Property

    Public Property AssemblyTitle() As String
        Get
            Return AssemblyTitle_
        End Get
        Set(ByVal Value As String)
            AssemblyTitle_ = Value
        End Set
    End Property


    Public Property MDBTargetFile() As String
        Get
            Return MDBTargetFile_
        End Get
        Set(ByVal Value As String)
            MDBTargetFile_ = Value
        End Set
    End Property
    Public Property OutputPath() As String
        Get
            Return OutputPath_
        End Get
        Set(ByVal Value As String)
            OutputPath_ = Value
        End Set
    End Property
    ''' <summary>
    ''' Recomputed on every read, so it always follows AppPath_.
    ''' </summary>
    Public ReadOnly Property TemplatePath() As String
        Get
            TemplatePath_ = AppPath_ & "Template\"
            Return TemplatePath_
        End Get
    End Property


    Public Property ProjectName() As String
        Get
            Return ProjectName_
        End Get
        Set(ByVal Value As String)
            ProjectName_ = Value
        End Set
    End Property
    Public Property StartForm() As String
        Get
            Return StartForm_
        End Get
        Set(ByVal Value As String)
            StartForm_ = Value
        End Set
    End Property

    ''' <summary>
    ''' AC.mdbの接続文字列を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConnectionString()
        ' Declared without an As clause, so the result is typed Object and callers receive the
        ' string as Object. The file name is placed inside double quotes in Data Source, so a
        ' path with spaces or semicolons stays one value.
        Dim connStr As String = _
            "Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Registry Path=;" & _
            "Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Database Password=;" & _
            "Data Source=""@@FileName@@"";Password=;Jet OLEDB:Engine Type=5;" & _
            "Jet OLEDB:Global Bulk Transactions=1;" & _
            "Provider=""Microsoft.Jet.OLEDB.4.0"";" & _
            "Jet OLEDB:System database=;Jet OLEDB:SFP=False;Extended Properties=;" & _
            "Mode=Share Deny None;Jet OLEDB:New Database Password=;" & _
            "Jet OLEDB:Create System Database=False;" & _
            "Jet OLEDB:Don't Copy Locale on Compact=False;" & _
            "Jet OLEDB:Compact Without Replica Repair=False;User ID=Admin;" & _
            "Jet OLEDB:Encrypt Database=False"
        ' Only the placeholder changes; every other provider setting is identical to
        ' GetConnectionString2.
        connStr = connStr.Replace("@@FileName@@", Me.MDBFile)
        Return connStr
    End Function

    ''' <summary>
    ''' ユーザーアクセス接続文字列を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConnectionString2()
        Dim connStr As String = _
            "Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Registry Path=;" & _
            "Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Database Password=;" & _
            "Data Source=""@@FileName@@"";Password=;Jet OLEDB:Engine Type=5;" & _
            "Jet OLEDB:Global Bulk Transactions=1;" & _
            "Provider=""Microsoft.Jet.OLEDB.4.0"";" & _
            "Jet OLEDB:System database=;Jet OLEDB:SFP=False;Extended Properties=;" & _
            "Mode=Share Deny None;Jet OLEDB:New Database Password=;" & _
            "Jet OLEDB:Create System Database=False;" & _
            "Jet OLEDB:Don't Copy Locale on Compact=False;" & _
            "Jet OLEDB:Compact Without Replica Repair=False;User ID=Admin;" & _
            "Jet OLEDB:Encrypt Database=False"
        ' Same template as GetConnectionString, but pointing at the user-chosen database in
        ' MDBTargetFile instead of the working copy.
        connStr = connStr.Replace("@@FileName@@", Me.MDBTargetFile)
        Return connStr
    End Function


    ''' <summary>
    ''' 作業フォルダ上のファイルを削除する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub FileDelete()
        ' File.Delete does not throw when the file is already gone, so this can run
        ' repeatedly.
        Dim strfile As String
        Dim strExt As String
        '一時フォルダのbmpを削除する
        System.IO.File.Delete(MDBFile)
        For Each strfile In System.IO.Directory.GetFiles(TempPath)
            ' Only the last three characters are compared, lowercased, so "Logo.BMP" and
            ' "chart.emf" are both deleted.
            strExt = Right(strfile, 3)
            If (strExt.ToLower() = "bmp") Or (strExt.ToLower() = "emf") Then
                System.IO.File.Delete(strfile)
            End If
        Next

        System.IO.File.Delete(TempPath & "temp.resx")
    End Sub
End Class
