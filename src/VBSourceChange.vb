Imports Obledor.Reports.clsConst
''' <summary>
''' Holds one form's module code and rewrites it in Translate. Translate appends the rewritten lines
''' to LoadEventProc2 and UserSource. PrivateDim and LoadEventProc1 pass through the properties
''' unchanged.
''' </summary>
Public Class VBSourceChange

    ''' <summary>
    ''' Stored only to be handed to every MDBAccess this class creates. Translate and each rewrite
    ''' helper build their own MDBAccess from it.
    ''' </summary>
    Private Com As common
    ''' <summary>
    ''' Translate joins continued lines in this text before it is broken into per-line details, so
    ''' the stored text changes after Translate runs.
    ''' </summary>
    Private SourceString As String
    ''' <summary>
    ''' Key for every lookup of controls, event procedures, control types and control properties.
    ''' FormsChange is the exception: it looks up the form named inside each Forms! reference.
    ''' </summary>
    Private FormNameString As String
    ''' <summary>
    ''' Stored and exposed through PrivateDim, but Translate never reads or changes it.
    ''' </summary>
    Private PrivateDimString As String
    ''' <summary>
    ''' Stored and exposed through LoadEventProc1, but Translate never reads or changes it.
    ''' </summary>
    Private LoadEventProc1String As String
    ''' <summary>
    ''' Translate appends the Form_Load body lines here with +=, so text given to the constructor
    ''' stays in front. Calling Translate a second time appends the lines again.
    ''' </summary>
    Private LoadEventProc2String As String
    ''' <summary>
    ''' Translate appends every line not tagged as Form_Load code here, after any text given to the
    ''' constructor.
    ''' </summary>
    Private UserSourceString As String

    ''' <summary>
    ''' Parallel to ControlSourceArray: the same index in both refers to the same control. Both stay
    ''' empty until Translate fills them, and MeChange2 relies on that pairing.
    ''' </summary>
    Private ControlNameArray As New ArrayList
    ''' <summary>
    ''' ControlSource value of the control at the same index in ControlNameArray. MeChange2 reads it
    ''' instead of querying the database again.
    ''' </summary>
    Private ControlSourceArray As New ArrayList

    ''' <summary>
    ''' Only stores the inputs; all database access and rewriting waits until Translate is called.
    ''' </summary>
    Public Sub New(ByVal Comm As common, ByVal FormName As String, ByVal Source As String, ByVal PrivateDim As String, ByVal LoadEventProc1 As String, ByVal LoadEventProc2 As String, ByVal UserSource As String)
        Com = Comm
        SourceString = Source
        FormNameString = FormName
        PrivateDimString = PrivateDim
        LoadEventProc1String = LoadEventProc1
        LoadEventProc2String = LoadEventProc2
        UserSourceString = UserSource
    End Sub

    ''' <summary>
    ''' Pass-through of the constructor value.
    ''' </summary>
    Public Property PrivateDim() As String
        Get
            Return PrivateDimString
        End Get
        Set(ByVal Value As String)
            PrivateDimString = Value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through of the constructor value.
    ''' </summary>
    Public Property LoadEventProc1() As String
        Get
            Return LoadEventProc1String
        End Get
        Set(ByVal Value As String)
            LoadEventProc1String = Value
        End Set
    End Property

    ''' <summary>
    ''' Read this after Translate to get the Form_Load body lines.
    ''' </summary>
    Public Property LoadEventProc2() As String
        Get
            Return LoadEventProc2String
        End Get
        Set(ByVal Value As String)
            LoadEventProc2String = Value
        End Set
    End Property

    ''' <summary>
    ''' Read this after Translate to get every other rewritten line.
    ''' </summary>
    Public Property UserSource() As String
        Get
            Return UserSourceString
        End Get
        Set(ByVal Value As String)
            UserSourceString = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs the rewrite passes in a fixed order, because each pass sees the previous one's output.
    ''' The order is: joining continuations, type, pattern and file rewrites, comment-outs, global
    ''' exchanges, event headers with their per-procedure exchanges, call parentheses, bare control
    ''' names, Forms!, Me!, DoCmd, Set, and finally the Form_Load split. The Forms! and Me! passes
    ''' choose lines by OldSource, so they react to the original text even after earlier passes
    ''' changed NewSource.
    ''' </summary>
    Public Sub Translate()
        Dim i, j As Integer
        Dim objDBAcc As New MDBAccess(Com)
        ' Fills the control name and control source arrays that MeChange2 uses further down.
        objDBAcc.GetControlNameAndDataSource(FormNameString, ControlNameArray, ControlSourceArray)
        ' An underscore at a line end followed by CRLF becomes a space, so a continued statement
        ' becomes one line before the details are built. Without this, word-level matches and
        ' header detection would see only fragments of the statement.
        SourceString = SourceString.Replace("_" & vbCrLf, " ")
        Dim SourceCollection As New VBSourceStore(SourceString)
        ' Type-to-Structure, pattern and file statement rewrites run first, so they still see the
        ' untouched statement words.
        TranslateVBACode(SourceCollection, objDBAcc)
        Dim CommentOutArray As New ArrayList
        ' Any line whose text contains an entry from this list gets an apostrophe before its first
        ' word. A line that matches several entries gets several apostrophes and is still a
        ' comment.
        objDBAcc.GetCommentOut(CommentOutArray)
        For i = 0 To SourceCollection.Count - 1
            For j = 0 To CommentOutArray.Count - 1
                If (InStrX2(SourceCollection.Detail(i).NewSource, CommentOutArray.Item(j)) <> 0) Then
                    SourceCollection.Detail(i).WordArray(0) = "'" & SourceCollection.Detail(i).WordArray(0)
                    ' Like every WordArray or PreSpace edit in this class, this one is followed by
                    ' CreateSourceString.
                    SourceCollection.Detail(i).CreateSourceString()
                End If
            Next
        Next
        '--- ﾌｨｰﾙﾄﾞ変換（全体） -----------------------------------------------------------------------------------s
        Dim ExchangeBeforeArray As New ArrayList
        Dim ExchangeAfterArray As New ArrayList
        Dim SourceTypeArray As New ArrayList
        ' Three parallel lists: text to find, its replacement, and the source type the pair is
        ' limited to.
        objDBAcc.GetExchangeList(ExchangeBeforeArray, ExchangeAfterArray, SourceTypeArray)
        For i = 0 To SourceCollection.Count - 1
            For j = 0 To ExchangeBeforeArray.Count - 1
                ' Pairs are tried in list order, so a later pair works on text already changed by
                ' an earlier one.
                If SourceCollection.Detail(i).SourceType = SourceTypeArray.Item(j) AndAlso InStrX2(SourceCollection.Detail(i).NewSource, ExchangeBeforeArray.Item(j)) <> 0 Then
                    SourceCollection.Detail(i).NewSource = ReplaceWord(SourceCollection.Detail(i).NewSource, ExchangeBeforeArray.Item(j), ExchangeAfterArray.Item(j))
                End If
            Next
        Next
        ' The same lists are reused below for per-procedure pairs. Without clearing, the global
        ' pairs would be applied a second time to every non-header line.
        ExchangeBeforeArray.Clear()
        ExchangeAfterArray.Clear()
        '--- 変換（全体）ローカル -----------------------------------------------------------------------------------
        '--- Function・Sub宣言から + フォームロードイベントプロシージャ -----------------------------------------------------------------------------------s
        Dim blnIsFormOnLoad As Boolean = False
        For i = 0 To SourceCollection.Count - 1
            Dim SourceDetailObj As VBSourceDetail = SourceCollection.Detail(i)
            Dim blnProc As Boolean = False
            Dim ProcNamePos As Integer

            ' A line needs more than two words before it is tested as a header.
            If SourceDetailObj.WordArray.Length > 2 Then

                ' A Private or Public header has its name at word index 2.
                If (SourceDetailObj.WordArray(0) = "Private" Or SourceDetailObj.WordArray(0) = "Public") AndAlso (SourceDetailObj.WordArray(1) = "Sub" Or SourceDetailObj.WordArray(1) = "Function") Then
                    blnProc = True
                    ProcNamePos = 2
                    blnIsFormOnLoad = False
                End If

                ' A header without an access word has its name at word index 1.
                If SourceDetailObj.WordArray(0) = "Sub" Or SourceDetailObj.WordArray(0) = "Function" Then
                    blnProc = True
                    ProcNamePos = 1
                    blnIsFormOnLoad = False
                End If

            End If

            If blnProc Then
                Dim NewProcDec As String = ""
                ' Rows returned here mark the procedure as an event handler of this form. With no
                ' rows the header is left as written.
                Dim EventProcTable As DataTable = objDBAcc.GetEventProc(FormNameString, SourceDetailObj.ProcName())
                If EventProcTable.Rows.Count > 0 Then
                    ' Copies the header up to and including the procedure name, with its original
                    ' spacing. NewString from the table then supplies the rest of the line.
                    For j = 0 To ProcNamePos
                        NewProcDec &= SourceDetailObj.PreSpace(j)
                        NewProcDec &= SourceDetailObj.WordArray(j)
                    Next


                    ' Form-level events use MyBase in place of the control name placeholder. Only
                    ' the OnLoad event starts load code.
                    If EventProcTable.Rows(0).Item("Control_Name") = "Form" Then
                        SourceCollection.Detail(i).NewSource = NewProcDec & CStr(EventProcTable.Rows(0).Item("NewString")).Replace("@@ControlName@@", "MyBase") 'VB6の動作があやしいので特殊な処理
                        If EventProcTable.Rows(0).Item("Event_Name") = "OnLoad" Then
                            blnIsFormOnLoad = True
                        End If
                    Else
                        ' Control events put the control's name in place of the placeholder.
                        SourceCollection.Detail(i).NewSource = NewProcDec & CStr(EventProcTable.Rows(0).Item("NewString")).Replace("@@ControlName@@", EventProcTable.Rows(0).Item("Control_Name"))
                        blnIsFormOnLoad = False
                    End If

                    ExchangeBeforeArray.Clear()
                    ExchangeAfterArray.Clear()
                    ' ExchangeSoruce holds before/after pairs separated by "/". For example,
                    ' "A/B/C/D" gives A→B and C→D. Pairs with an empty before part are skipped, so
                    ' a blank field adds none.
                    Dim ExchangePairs() As String = EventProcTable.Rows(0).Item("ExchangeSoruce").ToString.Split("/")
                    For j = 0 To UBound(ExchangePairs) Step 2
                        If Not (ExchangePairs(j) = "") Then
                            ExchangeBeforeArray.Add(ExchangePairs(j))
                            ExchangeAfterArray.Add(ExchangePairs(j + 1))
                        End If
                    Next
                End If
            End If
            ' Every line is tagged, including the OnLoad header itself, because the flag is set
            ' above before it is stored here.
            SourceCollection.Detail(i).IsFormOnload = blnIsFormOnLoad
            ' Per-procedure pairs apply only to body lines, never to headers. They stay in effect
            ' until the next event header clears and reloads them.
            If Not blnProc Then
                For j = 0 To ExchangeBeforeArray.Count - 1
                    If InStrX2(SourceDetailObj.NewSource, ExchangeBeforeArray.Item(j)) <> 0 Then
                        SourceCollection.Detail(i).NewSource = ReplaceWord(SourceDetailObj.NewSource, ExchangeBeforeArray.Item(j), ExchangeAfterArray.Item(j))
                    End If
                Next
            End If
        Next
        '--- 変換 ：引数のカッコ追加 -----------------------------------------------------------------------------------
        For i = 0 To SourceCollection.Count - 1
            Dim SourceDetailObj As VBSourceDetail = SourceCollection.Detail(i)
            ' Reset on every line, so it only marks whether this line gets parentheses.
            Dim blnIsFirst As Boolean = False
            Dim StartPos As Integer
            If SourceDetailObj.WordArray.Length > 0 And SourceDetailObj.SourceType = "2" And Not blnIsFirst Then
                ' Lines that begin with a keyword are left alone; the empty branch deliberately
                ' does nothing.
                If SourceDetailObj.WordArray(0) = "If" Or SourceDetailObj.WordArray(0) = "For" Or SourceDetailObj.WordArray(0) = "Select" Or _
                SourceDetailObj.WordArray(0) = "End" Or SourceDetailObj.WordArray(0) = "Next" Or SourceDetailObj.WordArray(0) = "With" Or _
                SourceDetailObj.WordArray(0) = "Resume" Or SourceDetailObj.WordArray(0) = "GoTo" Or SourceDetailObj.WordArray(0) = "Exit" Or _
                SourceDetailObj.WordArray(0) = "Get" Or SourceDetailObj.WordArray(0) = "Let" Or SourceDetailObj.WordArray(0) = "Set" Or _
                SourceDetailObj.WordArray(0) = "Case" Or SourceDetailObj.WordArray(0) = "While" Or SourceDetailObj.WordArray(0) = "Until" Or _
                SourceDetailObj.WordArray(0) = "Call" Or SourceDetailObj.WordArray(0) = "Else" Or SourceDetailObj.WordArray(0) = "ElseIf" Or _
                SourceDetailObj.WordArray(0) = "Private" Or SourceDetailObj.WordArray(0) = "Public" Or SourceDetailObj.WordArray(0) = "Option" Or _
                SourceDetailObj.WordArray(0) = "Do" Or SourceDetailObj.WordArray(0) = "Loop" Or SourceDetailObj.WordArray(0) = "On" Then
                ElseIf InStrX2(SourceDetailObj.NewSource, "=") = 0 And InStrX2(SourceDetailObj.NewSource, ":") = 0 Then
                    ' Finds the first word after the callee, stepping over dotted member chains.
                    ' For "obj . Show x", j=1 is "." and sets Flg, j=2 "Show" clears it, and j=3
                    ' "x" gives StartPos=3. For "obj . Show", the chain ends the line and StartPos
                    ' becomes 3, past the last word.
                    StartPos = 1
                    blnIsFirst = True
                    Dim Flg As Boolean = False
                    ' A line that starts with "." (a member inside With) starts the search after
                    ' its first member name. For ". Refresh", the loop does not run and StartPos
                    ' stays 2, past the last word.
                    If SourceDetailObj.WordArray(0) = "." Then
                        StartPos = 2
                    End If
                    For j = StartPos To UBound(SourceDetailObj.WordArray)
                        If SourceDetailObj.WordArray(j) <> "." Then
                            If Flg = True Then
                                If j = UBound(SourceDetailObj.WordArray) Then
                                    StartPos = j + 1
                                    Exit For
                                Else
                                    Flg = False
                                    Continue For
                                End If
                            End If
                            StartPos = j
                            Exit For
                        Else
                            Flg = True
                        End If
                    Next
                End If
            End If
            ' Inserts "(" before word StartPos, after that word's leading spacing, and closes it
            ' before the trailing comment. When StartPos is past the last word, "()" is appended
            ' instead. For example, "MsgBox x" becomes "MsgBox (x)" and "DoIt" becomes "DoIt()".
            If blnIsFirst Then
                Dim NewSource As String = ""
                For j = 0 To UBound(SourceDetailObj.WordArray)
                    NewSource &= SourceDetailObj.PreSpace(j)
                    If StartPos = j Then
                        NewSource &= "("
                    End If
                    NewSource &= SourceDetailObj.WordArray(j)
                Next
                If UBound(SourceDetailObj.WordArray) < StartPos Then
                    NewSource &= "("
                End If
                NewSource &= ")"
                ' The trailing comment is put back after the closing parenthesis, with its
                ' original spacing.
                NewSource &= SourceDetailObj.PreCommentSpace & SourceDetailObj.Comment
                SourceDetailObj.NewSource = NewSource
                SourceDetailObj.CreateSourceString()
            End If
        Next
        '--- 変換 ：メソッド変換（Me) ----------------------------------------------------------------------------------
        For i = 0 To SourceCollection.Count - 1
            Dim SourceDetailObj As VBSourceDetail = SourceCollection.Detail(i)
            If SourceDetailObj.SourceType = "2" Then
                MeChange2(SourceDetailObj)
            End If
        Next
        '--- 変換 ：メソッド変換（Forms) ----------------------------------------------------------------------------------
        For i = 0 To SourceCollection.Count - 1
            Dim SourceDetailObj As VBSourceDetail = SourceCollection.Detail(i)
            ' Chosen by OldSource, so only lines that had "Forms!" originally are rewritten.
            If InStrX(SourceDetailObj.OldSource, "Forms!") > 0 And SourceDetailObj.SourceType = "2" Then
                FormsChange(SourceDetailObj)
            End If
        Next
        '--- 変換 ：メソッド変換（Me) ----------------------------------------------------------------------------------
        For i = 0 To SourceCollection.Count - 1
            Dim SourceDetailObj As VBSourceDetail = SourceCollection.Detail(i)
            ' Chosen by OldSource, so only lines that had "Me!" originally are rewritten.
            If InStrX(SourceDetailObj.OldSource, "Me!") > 0 And SourceDetailObj.SourceType = "2" Then
                MeChange(SourceDetailObj)
            End If
        Next
        '--- 変換 ：メソッド変換（DoCmd) ----------------------------------------------------------------------------------
        For i = 0 To SourceCollection.Count - 1
            Dim SourceDetailObj As VBSourceDetail = SourceCollection.Detail(i)
            If SourceDetailObj.WordArray.Length > 2 And SourceDetailObj.SourceType = "2" Then
                ' With Call in front, the command word sits at index 3 instead of 2.
                If SourceDetailObj.WordArray(0) = "Call" And SourceDetailObj.WordArray(1) = "DoCmd" Then
                    DoCmdChange(SourceDetailObj, 3)
                End If
                If SourceDetailObj.WordArray(0) = "DoCmd" Then
                    DoCmdChange(SourceDetailObj, 2)
                End If
            End If
        Next
        '--- 変換 ：メソッド変換（Set) ----------------------------------------------------------------------------------
        For i = 0 To SourceCollection.Count - 1
            Dim SourceDetailObj As VBSourceDetail = SourceCollection.Detail(i)
            If SourceDetailObj.WordArray.Length > 2 And SourceDetailObj.SourceType = "2" Then
                ' Blanks the Set word and the spacing before the next word, while indentation in
                ' PreSpace(0) stays. For example, "Set x = y" becomes "x = y".
                If SourceDetailObj.WordArray(0) = "Set" Then
                    SourceDetailObj.WordArray(0) = ""
                    SourceDetailObj.PreSpace(1) = ""
                    SourceDetailObj.CreateSourceString()
                End If
            End If
        Next
        '--- Form_Load 分割
        For i = 0 To SourceCollection.Count - 1
            ' Load-tagged lines go to LoadEventProc2 unless their source type is "0" or "9", which
            ' are dropped. All untagged lines go to UserSource, whatever their type.
            If (SourceCollection.Detail(i).IsFormOnload) Then
                If Not (SourceCollection.Detail(i).SourceType = "0") And Not (SourceCollection.Detail(i).SourceType = "9") Then
                    LoadEventProc2String += SourceCollection.Detail(i).NewSource & vbCrLf
                End If
            Else
                UserSourceString += SourceCollection.Detail(i).NewSource & vbCrLf
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rewrites each word that starts with "Forms!" into a typed lookup through
    ''' CommonAccessClass.GetForm. It adds a value property when the control type calls for one.
    ''' </summary>
    Private Sub FormsChange(ByRef VBSourceDetailObj As VBSourceDetail)
        Dim i As Integer
        Dim objDBAcc As New MDBAccess(Com)
        For i = 0 To UBound(VBSourceDetailObj.WordArray)
            ' A word must be longer than "Forms!" itself to be considered.
            If VBSourceDetailObj.WordArray(i).Length > 6 Then
                If VBSourceDetailObj.WordArray(i).Substring(0, 6) = "Forms!" Then
                    ' Drops the prefix and brackets. For example, "Forms![frmA]![txtB]" becomes
                    ' "frmA!txtB". InStr then gives 5, so FormName is "frmA" and ControlName is
                    ' "txtB".
                    Dim wk As String = VBSourceDetailObj.WordArray(i).Substring(6)
                    wk = wk.Replace("[", "")
                    wk = wk.Replace("]", "")
                    Dim Pos1 As Integer = InStr(wk, "!")
                    ' A reference without a second "!" (only a form name) is left unchanged. Only
                    ' the first "!" splits, so anything after it stays in ControlName.
                    If Pos1 > 0 Then
                        Dim FormName As String = wk.Substring(0, Pos1 - 1)
                        Dim ControlName As String = wk.Substring(Pos1)
                        VBSourceDetailObj.WordArray(i) = "CType(CommonAccessClass.GetForm(""" & FormName & """), " & FormName & ")." & ControlName
                        ' No property is appended when the reference is the line's last word or is
                        ' followed by a "." member access.
                        If Not (i = UBound(VBSourceDetailObj.WordArray) OrElse VBSourceDetailObj.WordArray(i + 1) = ".") Then
                            ' Looks up the type by the referenced form, not by this class's form.
                            ' Types 100, 101 and 109 get .Text, 105 and 106 get .Checked, 107 gets
                            ' .Tag, and other types get nothing.
                            Select Case objDBAcc.GetControlType(FormName, ControlName)
                                Case CREATE_TYPE.acLabel, CREATE_TYPE.acBox, CREATE_TYPE.acTextBox
                                    VBSourceDetailObj.WordArray(i) += ".Text"
                                Case CREATE_TYPE.acOptionButton, CREATE_TYPE.acCheckBox
                                    VBSourceDetailObj.WordArray(i) += ".Checked"
                                Case CREATE_TYPE.acFrame
                                    VBSourceDetailObj.WordArray(i) += ".Tag"
                            End Select
                        End If
                    End If
                End If
            End If
        Next
        VBSourceDetailObj.CreateSourceString()
    End Sub


    ''' <summary>
    ''' Rewrites "Me!control" words. Unbound controls, or controls whose source starts with "=",
    ''' become control property access. Bound controls of the listed types become a CurrentRow field
    ''' read.
    ''' </summary>
    Private Sub MeChange(ByRef VBSourceDetailObj As VBSourceDetail)
        Dim i As Integer
        Dim objDBAcc As New MDBAccess(Com)
        For i = 0 To UBound(VBSourceDetailObj.WordArray)
            If VBSourceDetailObj.WordArray(i).Length > 3 Then
                If VBSourceDetailObj.WordArray(i).Substring(0, 3) = "Me!" Then
                    If i <> UBound(VBSourceDetailObj.WordArray) Then
                        ' When a member access follows, only "!" becomes ".". For example,
                        ' "Me!txtA" before "." becomes "Me.txtA".
                        If VBSourceDetailObj.WordArray(i + 1) = "." Then
                            VBSourceDetailObj.WordArray(i) = VBSourceDetailObj.WordArray(i).Replace("!", ".")
                        Else
                            Dim ControlName As String = VBSourceDetailObj.WordArray(i).Substring(3)
                            Dim ConType As Integer = objDBAcc.GetControlType(FormNameString, ControlName)
                            Dim ConSour As String = objDBAcc.GetControlProperty(FormNameString, ControlName, "ControlSource")
                            ' Empty and "-1" are treated alike. Because Or evaluates both sides,
                            ' this also keeps Substring(0, 1) from running on an empty string.
                            If ConSour = "" Then ConSour = "-1"
                            ' Unbound example: "Me!txtA" of type 100 becomes "Me.txtA.Text".
                            If ConSour = "-1" Or ConSour.Substring(0, 1) = "=" Then
                                VBSourceDetailObj.WordArray(i) = VBSourceDetailObj.WordArray(i).Replace("!", ".")
                                Select Case ConType
                                    Case CREATE_TYPE.acLabel, CREATE_TYPE.acBox, CREATE_TYPE.acTextBox
                                        VBSourceDetailObj.WordArray(i) += ".Text"
                                    Case CREATE_TYPE.acOptionButton, CREATE_TYPE.acCheckBox
                                        VBSourceDetailObj.WordArray(i) += ".Checked"
                                    Case CREATE_TYPE.acFrame
                                        VBSourceDetailObj.WordArray(i) += ".Tag"
                                End Select
                            Else
                                ' Bound example: "Me!txtA" bound to CustName, of type 100, becomes
                                ' CurrentRow("CustName"), replacing the whole word including Me!.
                                Select Case ConType
                                    Case CREATE_TYPE.acLabel, CREATE_TYPE.acBox, CREATE_TYPE.acOptionButton, CREATE_TYPE.acCheckBox, CREATE_TYPE.acFrame, CREATE_TYPE.acTextBox
                                        VBSourceDetailObj.WordArray(i) = "CurrentRow(""" & ConSour & """)"
                                    Case Else
                                        VBSourceDetailObj.WordArray(i) = VBSourceDetailObj.WordArray(i).Replace("!", ".")
                                End Select
                            End If
                        End If
                    Else
                        ' As the last word, the reference gets the same rewrite as the
                        ' not-followed-by-dot case above.
                        Dim ControlName As String = VBSourceDetailObj.WordArray(i).Substring(3)
                        Dim ConType As Integer = objDBAcc.GetControlType(FormNameString, ControlName)
                        Dim ConSour As String = objDBAcc.GetControlProperty(FormNameString, ControlName, "ControlSource")
                        If ConSour = "" Then ConSour = "-1"
                        If ConSour = "-1" Or ConSour.Substring(0, 1) = "=" Then
                            VBSourceDetailObj.WordArray(i) = VBSourceDetailObj.WordArray(i).Replace("!", ".")
                            Select Case ConType
                                Case CREATE_TYPE.acLabel, CREATE_TYPE.acBox, CREATE_TYPE.acTextBox
                                    VBSourceDetailObj.WordArray(i) += ".Text"
                                Case CREATE_TYPE.acOptionButton, CREATE_TYPE.acCheckBox
                                    VBSourceDetailObj.WordArray(i) += ".Checked"
                                Case CREATE_TYPE.acFrame
                                    VBSourceDetailObj.WordArray(i) += ".Tag"
                            End Select
                        Else
                            Select Case ConType
                                Case CREATE_TYPE.acLabel, CREATE_TYPE.acBox, CREATE_TYPE.acOptionButton, CREATE_TYPE.acCheckBox, CREATE_TYPE.acFrame, CREATE_TYPE.acTextBox
                                    VBSourceDetailObj.WordArray(i) = "CurrentRow(""" & ConSour & """)"
                                Case Else
                                    VBSourceDetailObj.WordArray(i) = VBSourceDetailObj.WordArray(i).Replace("!", ".")
                            End Select
                        End If
                    End If
                End If
            End If
        Next
        VBSourceDetailObj.CreateSourceString()
    End Sub

    ''' <summary>
    ''' Rewrites bare control names, matched exactly against ControlNameArray, the way MeChange
    ''' rewrites Me! words. The control source comes from the paired array.
    ''' </summary>
    Private Sub MeChange2(ByRef VBSourceDetailObj As VBSourceDetail)
        Dim i, j As Integer
        Dim objDBAcc As New MDBAccess(Com)
        For i = 0 To UBound(VBSourceDetailObj.WordArray)
            ' Like matches exactly one character from the set here, so single spaces, parentheses,
            ' dots, commas and apostrophes are skipped.
            If Not VBSourceDetailObj.WordArray(i) Like "[ ().,']" Then
                If ControlNameArray.IndexOf(VBSourceDetailObj.WordArray(i)) >= 0 Then
                    ' IndexOf uses case-sensitive string equality and returns the first match.
                    ' ControlSourceArray is read at that same index.
                    j = ControlNameArray.IndexOf(VBSourceDetailObj.WordArray(i))
                    If i < UBound(VBSourceDetailObj.WordArray) Then
                        ' A name followed by "." is left as it is. If "." is its own word, "Me .
                        ' txtA" still rewrites txtA, giving "Me.txtA.Text" for a type 100 control.
                        If VBSourceDetailObj.WordArray(i + 1) <> "." Then
                            Dim ControlName As String = VBSourceDetailObj.WordArray(i)
                            Dim ConType As Integer = objDBAcc.GetControlType(FormNameString, ControlName)
                            ' Taken from the array filled at the start of Translate, not from a
                            ' database call.
                            Dim ConSour As String = CStr(ControlSourceArray.Item(j))
                            If ConSour = "" Then ConSour = "-1"
                            ' Unbound example: "txtA" of type 105 becomes "txtA.Checked". Bound
                            ' example: "txtA" bound to Qty, of type 100, becomes
                            ' CurrentRow("Qty").
                            If ConSour = "-1" Or ConSour.Substring(0, 1) = "=" Then
                                Dim wk As String = VBSourceDetailObj.WordArray(i).Replace("!", ".")
                                Select Case ConType
                                    Case CREATE_TYPE.acLabel, CREATE_TYPE.acBox, CREATE_TYPE.acTextBox
                                        wk += ".Text"
                                    Case CREATE_TYPE.acOptionButton, CREATE_TYPE.acCheckBox
                                        wk += ".Checked"
                                    Case CREATE_TYPE.acFrame
                                        wk += ".Tag"
                                End Select
                                VBSourceDetailObj.WordArray(i) = wk
                            Else
                                Dim wk As String
                                Select Case ConType
                                    Case CREATE_TYPE.acLabel, CREATE_TYPE.acBox, CREATE_TYPE.acOptionButton, CREATE_TYPE.acCheckBox, CREATE_TYPE.acFrame, CREATE_TYPE.acTextBox
                                        wk = "CurrentRow(""" & ConSour & """)"
                                    Case Else
                                        wk = VBSourceDetailObj.WordArray(i).Replace("!", ".")
                                End Select
                                VBSourceDetailObj.WordArray(i) = wk
                            End If
                        End If
                    Else
                        ' As the last word, the name gets the same rewrite as the
                        ' not-followed-by-dot case above.
                        Dim ControlName As String = VBSourceDetailObj.WordArray(i)
                        Dim ConType As Integer = objDBAcc.GetControlType(FormNameString, ControlName)
                        Dim ConSour As String = CStr(ControlSourceArray.Item(j))
                        If ConSour = "" Then ConSour = "-1"
                        If ConSour = "-1" Or ConSour.Substring(0, 1) = "=" Then
                            Dim wk As String = VBSourceDetailObj.WordArray(i).Replace("!", ".")
                            Select Case ConType
                                Case CREATE_TYPE.acLabel, CREATE_TYPE.acBox, CREATE_TYPE.acTextBox
                                    wk += ".Text"
                                Case CREATE_TYPE.acOptionButton, CREATE_TYPE.acCheckBox
                                    wk += ".Checked"
                                Case CREATE_TYPE.acFrame
                                    wk += ".Tag"
                            End Select
                            VBSourceDetailObj.WordArray(i) = wk
                        Else
                            Dim wk As String
                            Select Case ConType
                                Case CREATE_TYPE.acLabel, CREATE_TYPE.acBox, CREATE_TYPE.acOptionButton, CREATE_TYPE.acCheckBox, CREATE_TYPE.acFrame, CREATE_TYPE.acTextBox
                                    wk = "CurrentRow(""" & ConSour & """)"
                                Case Else
                                    wk = VBSourceDetailObj.WordArray(i).Replace("!", ".")
                            End Select
                            VBSourceDetailObj.WordArray(i) = wk
                        End If
                    End If
                End If
            End If
        Next
        VBSourceDetailObj.CreateSourceString()
    End Sub

    ''' <summary>
    ''' StartPos is the index of the command word. The first argument is read at StartPos + 2, and
    ''' later arguments are counted by comma words. Every handled command comments out the original
    ''' line and appends indented replacement lines, each ending in CRLF. Commands not listed are
    ''' only commented out.
    ''' </summary>
    Private Sub DoCmdChange(ByRef VBSourceDetailObj As VBSourceDetail, ByVal StartPos As Integer)
        Dim i, j As Integer
        ' Too few words for a command: the line is only commented out.
        If VBSourceDetailObj.WordArray.Length < StartPos Then
            VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
            Exit Sub
        End If
        ' Indentation of the original line, reused for each generated line.
        Dim PreSpaceString As String = VBSourceDetailObj.PreSpace(0)
        Dim MyString1, MyString2, MyString3, MyString4, MyString5, MyString6, MyString7, MyString8, MyString9, MyString10 As String
        Dim MyString1Value, MyString2Value, MyString3Value, MyString4Value As Integer
        Select Case VBSourceDetailObj.WordArray(StartPos)
            ' Argument slots are counted by commas from StartPos + 3, following DoCmd.OpenForm's
            ' argument order. Slot 1 is the view, which is read but not emitted. Slot 2 is the
            ' filter, slot 3 the where condition, slot 4 the data mode (ignored), slot 5 the
            ' window mode, and slot 6 the open args. Omitted slots keep these defaults: an empty
            ' "" literal and acWindowNormal.
            Case "OpenForm"
                MyString2 = """"""
                MyString4 = """"""
                MyString5 = "acWindowNormal"
                MyString3 = """"""
                If VBSourceDetailObj.WordArray.Length > StartPos + 2 Then
                    MyString1 = VBSourceDetailObj.WordArray(StartPos + 2)
                    ' When the argument list opens with "(", the form name is the word after it.
                    If (MyString1 = "(") Then
                        Try
                            MyString1 = VBSourceDetailObj.WordArray(StartPos + 3)
                        Catch
                        End Try
                    End If
                    j = 0
                    For i = StartPos + 3 To UBound(VBSourceDetailObj.WordArray)
                        MyString7 = ""
                        Select Case VBSourceDetailObj.WordArray(i)
                            Case ","
                                j = j + 1
                            Case ")", "("
                            Case Else
                                ' Each non-comma word overwrites its slot, so the last word in a
                                ' slot wins. For example, "frmA" , , , "ID=1" gives
                                ' OpenForm("frmA","","ID=1",CommonAccessClass.WindowType.acWindowNormal,"").
                                Select Case j
                                    Case 1
                                        MyString6 = VBSourceDetailObj.WordArray(i)
                                    Case 2
                                        MyString2 = VBSourceDetailObj.WordArray(i)
                                    Case 3
                                        MyString4 = VBSourceDetailObj.WordArray(i)
                                    Case 5
                                        MyString5 = VBSourceDetailObj.WordArray(i)
                                    Case 6
                                        MyString3 = VBSourceDetailObj.WordArray(i)
                                        ' A closing parenthesis stuck to the last argument is
                                        ' removed.
                                        MyString3 = MyString3.Replace(")", "")
                                End Select
                        End Select
                    Next
                    VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                    VBSourceDetailObj.NewSource &= vbCrLf
                    VBSourceDetailObj.NewSource &= PreSpaceString & "CommonAccessClass.OpenForm(" & MyString1 & "," _
                      & MyString2 & "," _
                      & MyString4 & "," _
                      & "CommonAccessClass.WindowType." & MyString5 & "," _
                      & MyString3 & ")" & vbCrLf
                Else
                    VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                    Exit Sub
                End If
            ' Slot 1 is the view, slot 2 the filter and slot 3 the where condition. There is no
            ' "(" handling here, unlike OpenForm.
            Case "OpenReport"
                MyString7 = """"""
                MyString10 = """"""
                MyString9 = """"""
                If VBSourceDetailObj.WordArray.Length > StartPos + 2 Then
                    MyString1 = VBSourceDetailObj.WordArray(StartPos + 2)
                    j = 0
                    For i = StartPos + 3 To UBound(VBSourceDetailObj.WordArray)
                        MyString6 = ""
                        Select Case VBSourceDetailObj.WordArray(i)
                            Case ","
                                j = j + 1
                            Case ")", "("
                            Case Else
                                Select Case j
                                    Case 1
                                        MyString9 = VBSourceDetailObj.WordArray(i)
                                    Case 2
                                        MyString7 = VBSourceDetailObj.WordArray(i)
                                    Case 3
                                        MyString10 = VBSourceDetailObj.WordArray(i)
                                End Select
                        End Select
                    Next
                    ' Only acViewNormal keeps normal. Any other or omitted view becomes preview.
                    Select Case MyString9
                        Case "acViewPreview"
                            MyString9 = "CommonAccessClass.PrintType.acViewPreview"
                        Case "acViewNormal"
                            MyString9 = "CommonAccessClass.PrintType.acViewNormal"
                        Case Else
                            MyString9 = "CommonAccessClass.PrintType.acViewPreview"
                    End Select
                    VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                    VBSourceDetailObj.NewSource &= vbCrLf
                    VBSourceDetailObj.NewSource &= PreSpaceString & "CommonAccessClass.OpenReport(" & MyString1 & "," _
                      & MyString9 & "," _
                      & MyString7 & "," _
                      & MyString10 & ")" & vbCrLf
                Else
                    VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                    Exit Sub
                End If

            Case "Close"
                ' The object type is read at StartPos + 2 and the name at StartPos + 4. Only
                ' acForm emits CloseForm; other types are just commented out.
                If VBSourceDetailObj.WordArray.Length > StartPos + 4 Then
                    MyString4 = VBSourceDetailObj.WordArray(StartPos + 2)
                    MyString2 = VBSourceDetailObj.WordArray(StartPos + 4)
                    VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                    VBSourceDetailObj.NewSource &= vbCrLf
                    If MyString4 = "acForm" Then
                        VBSourceDetailObj.NewSource &= PreSpaceString & "CommonAccessClass.CloseForm(" & MyString2 & ")" & vbCrLf
                    End If
                Else
                    ' A Close with no object closes the current form by its Name.
                    VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                    VBSourceDetailObj.NewSource &= vbCrLf
                    VBSourceDetailObj.NewSource &= PreSpaceString & "CommonAccessClass.CloseForm(Me.Name)" & vbCrLf
                End If
            Case "Quit"
                VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                VBSourceDetailObj.NewSource &= vbCrLf
                VBSourceDetailObj.NewSource &= PreSpaceString & "Application.Exit()" & vbCrLf
            Case "Beep"
                VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                VBSourceDetailObj.NewSource &= vbCrLf
                VBSourceDetailObj.NewSource &= PreSpaceString & "Beep()" & vbCrLf
            ' Nothing is emitted when the control name is missing or is just ")". The original
            ' line is still commented out.
            Case "GoToControl"
                MyString5 = ""
                If VBSourceDetailObj.WordArray.Length > StartPos + 2 Then
                    MyString5 = VBSourceDetailObj.WordArray(StartPos + 2)
                End If
                VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                VBSourceDetailObj.NewSource &= vbCrLf
                If Not (MyString5 = "" Or MyString5 = ")") Then
                    VBSourceDetailObj.NewSource &= PreSpaceString & "CommonAccessClass.GetControl(Me," & MyString5 & ").Focus()" & vbCrLf
                End If
            ' Nothing is emitted when the SQL argument is missing or is just ")".
            Case "RunSQL"
                MyString6 = ""
                If VBSourceDetailObj.WordArray.Length > StartPos + 2 Then
                    MyString6 = VBSourceDetailObj.WordArray(StartPos + 2)
                End If
                VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                VBSourceDetailObj.NewSource &= vbCrLf
                If Not (MyString6 = "" Or MyString6 = ")") Then
                    VBSourceDetailObj.NewSource &= PreSpaceString & "CommonAccessClass.ExecuteSQL(" & MyString6 & ")" & vbCrLf
                End If
            ' Four optional arguments map to Left, Top, Width and Height. Each value is
            ' integer-divided by 15, and -9999 marks an argument as not given.
            Case "MoveSize"
                MyString8 = ""
                MyString2Value = -9999
                MyString3 = ""
                MyString3Value = -9999
                MyString1 = ""
                MyString1Value = -9999
                MyString4 = ""
                MyString4Value = -9999

                ' A value word is consumed together with its following comma (j + 2), while an
                ' omitted argument is just its comma (j + 1). For example, "1440 , , 3000" gives
                ' Left = 96, skips Top, and gives Width = 200. A non-numeric value is consumed but
                ' emits nothing.
                j = StartPos + 2
                If VBSourceDetailObj.WordArray.Length > j Then
                    If VBSourceDetailObj.WordArray(j) <> "," Then
                        If IsNumeric(VBSourceDetailObj.WordArray(j)) Then
                            MyString8 = VBSourceDetailObj.WordArray(j)
                            MyString2Value = CInt(MyString8) \ 15
                        End If
                        j = j + 2
                    Else
                        j = j + 1
                    End If
                End If

                If VBSourceDetailObj.WordArray.Length > j Then
                    If VBSourceDetailObj.WordArray(j) <> "," Then
                        If IsNumeric(VBSourceDetailObj.WordArray(j)) Then
                            MyString3 = VBSourceDetailObj.WordArray(j)
                            MyString3Value = CInt(MyString3) \ 15
                        End If
                        j = j + 2
                    Else
                        j = j + 1
                    End If
                End If

                If VBSourceDetailObj.WordArray.Length > j Then
                    If VBSourceDetailObj.WordArray(j) <> "," Then
                        If IsNumeric(VBSourceDetailObj.WordArray(j)) Then
                            MyString4 = VBSourceDetailObj.WordArray(j)
                            MyString4Value = CInt(MyString4) \ 15
                        End If
                        j = j + 2
                    Else
                        j = j + 1
                    End If
                End If

                If VBSourceDetailObj.WordArray.Length > j Then
                    If VBSourceDetailObj.WordArray(j) <> "," Then
                        If IsNumeric(VBSourceDetailObj.WordArray(j)) Then
                            MyString1 = VBSourceDetailObj.WordArray(j)
                            MyString1Value = CInt(MyString1) \ 15
                        End If
                        j = j + 1
                    Else
                        j = j + 2
                    End If
                End If

                VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                VBSourceDetailObj.NewSource &= vbCrLf
                If MyString2Value <> -9999 Then
                    VBSourceDetailObj.NewSource &= PreSpaceString & "Me.Left = " & MyString2Value & vbCrLf
                End If
                If MyString3Value <> -9999 Then
                    VBSourceDetailObj.NewSource &= PreSpaceString & "Me.Top = " & MyString3Value & vbCrLf
                End If
                If MyString4Value <> -9999 Then
                    VBSourceDetailObj.NewSource &= PreSpaceString & "Me.Width = " & MyString4Value & vbCrLf
                End If
                If MyString1Value <> -9999 Then
                    VBSourceDetailObj.NewSource &= PreSpaceString & "Me.Height = " & MyString1Value & vbCrLf
                End If

            ' Only literal True or False emit a cursor change. A variable argument only comments
            ' the line out.
            Case "Hourglass"
                MyString8 = ""
                If VBSourceDetailObj.WordArray.Length > StartPos + 2 Then
                    MyString8 = VBSourceDetailObj.WordArray(StartPos + 2)
                End If
                VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                VBSourceDetailObj.NewSource &= vbCrLf
                If MyString8 = "True" Then
                    VBSourceDetailObj.NewSource &= PreSpaceString & "Cursor.Current = Cursors.WaitCursor" & vbCrLf
                ElseIf MyString8 = "False" Then
                    VBSourceDetailObj.NewSource &= PreSpaceString & "Cursor.Current = Cursors.Default" & vbCrLf
                End If
            Case "Maximize"
                VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                VBSourceDetailObj.NewSource &= vbCrLf
                VBSourceDetailObj.NewSource &= PreSpaceString & "Me.WindowState = FormWindowState.Maximized" & vbCrLf

            Case "Minimize"
                VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                VBSourceDetailObj.NewSource &= vbCrLf
                VBSourceDetailObj.NewSource &= PreSpaceString & "Me.WindowState = FormWindowState.Minimized" & vbCrLf

            ' Unknown commands are only commented out.
            Case Else
                VBSourceDetailObj.NewSource = CommentOut(VBSourceDetailObj.OldSource)
                Exit Sub
        End Select
    End Sub

#Region "VBCode Translate Sub"

    ''' <summary>VBAコードを.Netに置換するサブルーチン</summary>
    Private Sub TranslateVBACode(ByVal SourceObject As VBSourceStore, ByVal objDBACC As MDBAccess)
        ' Order matters: the type blocks, pattern exchanges and file statements are rewritten
        ' here, before the comment-out and global exchange passes in Translate.
        TranslateTypeToStruct(SourceObject)
        TranslateFormatSource(SourceObject, objDBACC)
        TranslateFileIO(SourceObject)
    End Sub

    ''' <summary>変換：VBAの型をVB.Netの構造体に変換</summary>
    Private Sub TranslateTypeToStruct(ByVal SourceObject As VBSourceStore)
        Dim i As Integer

#Region "設定"
        ' Collects ReDim lines for fixed arrays of the current Type block. It is emitted and
        ' cleared at End Type.
        Dim Initializer As String = ""
#End Region
        ' Starts False, so member rewriting begins only after a Type header.
        Dim IsTypeStructure As Boolean
        For i = 0 To SourceObject.Count - 1
            Dim SourceDetailObj As VBSourceDetail = SourceObject.Detail(i)
            If SourceDetailObj.WordArray.Length > 1 Then
                '--- 処理を行う if 行の先頭は [Private] Type [変数名] か [Private][Public] Type [変数名]
                If SourceDetailObj.WordArray(0) = "Type" Or SourceDetailObj.WordArray(1) = "Type" And (SourceDetailObj.WordArray(0) = "Private" Or SourceDetailObj.WordArray(0) = "Public") Then
                    SourceObject.Detail(i).NewSource = ReplaceWord(SourceDetailObj.NewSource, "Type", "Structure")
                    IsTypeStructure = True
                ElseIf SourceDetailObj.WordArray(0) = "End" And SourceDetailObj.WordArray(1) = "Type" Then    '--- End Type
                    Dim ChangeString As String = ""
                    If Initializer <> "" Then
                        ChangeString = ChangeString & "   'UPGRADE_TODO: この構造体のインスタンスを初期化するには、""Initialize"" を呼び出さなければなりません。" & vbCrLf
                        ChangeString = ChangeString & "   Public Sub Initialize()" & vbCrLf
                        ChangeString = ChangeString & Initializer
                        ChangeString = ChangeString & "   End Sub" & vbCrLf
                    End If
                    SourceObject.Detail(i).NewSource = ChangeString & (ReplaceWord(SourceDetailObj.NewSource, "Type", "Structure"))
                    Initializer = ""
                    IsTypeStructure = False
                ElseIf IsTypeStructure Then               '--- 構造体の中にいる！
                    '---    [変数名]$(FixLength)
                    '---    [変数名] As ~
                    If SourceDetailObj.WordArray(1) = "(" Then
                        Initializer &= ("      ReDim " & PSTRING.pStrICpy(SourceObject.Detail(i).NewSource, " As ") & vbCrLf)
                        Dim ArrayLength As String = SourceDetailObj.WordArray(2)
                        Dim ArrayAttribute As String = "<VBFixedArray(" & ArrayLength & ")> "
                        SourceDetailObj.WordArray(2) = ""
                        SourceObject.Detail(i).NewSource = SourceDetailObj.PreSpace(0) & ArrayAttribute & "Dim " & SourceObject.Detail(i).NewSource.Replace("(" & ArrayLength & ")", "()").Trim
                    Else
                        ' Other members only get "Dim " after their indentation. Lines with one
                        ' word or none are skipped.
                        SourceObject.Detail(i).NewSource = SourceDetailObj.PreSpace(0) & "Dim " & SourceObject.Detail(i).NewSource.Trim
                    End If

                End If
            End If
        Next
    End Sub

    ''' <summary>変換：メッセージ置換</summary>
    Private Sub TranslateFormatSource(ByVal SourceObject As VBSourceStore, ByVal objDBACC As MDBAccess)
        Dim i, j, k As Integer
        Dim blnIsFallThrough As Boolean
        Dim ExchangeBeforeArray As New ArrayList
        Dim ExchangeAfterArray As New ArrayList
        Dim SourceTypeArray As New ArrayList
        objDBACC.GetExchangeList(ExchangeBeforeArray, ExchangeAfterArray, SourceTypeArray)
        For i = 0 To SourceObject.Count - 1
            For j = 0 To ExchangeBeforeArray.Count - 1
                If SourceObject.Detail(i).SourceType <> SourceTypeArray.Item(j) Or PSTRING.pIndex(ExchangeBeforeArray.Item(j), "%") = 0 Then Continue For

                ' Slots 0 to 10. The slot number comes from Val of the text that pStrIrCpy returns
                ' for "%".
                Dim FormatString(10) As String
                Dim TempObj As New VBSourceStore(ExchangeBeforeArray.Item(j))
                Dim VBSourceDetailObject As VBSourceDetail = TempObj.Detail(0)
                blnIsFallThrough = True
                ' Cleared for every entry, so captures from an earlier template never leak into
                ' this one.
                Array.Clear(FormatString, 0, FormatString.Length)

                ' Word counts must match exactly, so a template never matches part of a line.
                If VBSourceDetailObject.WordArray.Length <> SourceObject.Detail(i).WordArray.Length Then Continue For

                For k = 0 To VBSourceDetailObject.WordArray.Length - 1
                    If PSTRING.pIndex(VBSourceDetailObject.WordArray(k), "%") = 0 Then
                        ' Literal words are found anywhere in the current NewSource. After one
                        ' template has rewritten a line, a later template is checked against the
                        ' new text, while its captures still come from the original words.
                        If InStrX2(SourceObject.Detail(i).NewSource, VBSourceDetailObject.WordArray(k)) Then Continue For
                        blnIsFallThrough = False
                        Exit For
                    ElseIf SourceObject.Detail(i).WordArray.Length Then
                        FormatString(Val(PSTRING.pStrIrCpy(VBSourceDetailObject.WordArray(k), "%"))) = SourceObject.Detail(i).WordArray(k)
                    End If
                Next
                If blnIsFallThrough Then
                    Dim ExchangeSource As String = ExchangeAfterArray(j)
                    ' Substitution stops at the first empty slot, so only slots filled from 0
                    ' upward without a gap are used. For example, template "Foo %0" with
                    ' after-text "Bar(%0)" turns "Foo x" into "Bar(x)".
                    For k = 0 To UBound(FormatString)
                        If FormatString(k) = "" Then Exit For
                        ExchangeSource = ReplaceWordALL(ExchangeSource, "%" & CStr(k), FormatString(k))
                    Next
                    ' The rewritten line replaces the whole text. A non-blank trailing comment is
                    ' appended after a " ''" separator.
                    SourceObject.Detail(i).NewSource = _
                      ExchangeSource & _
                    IIf(Trim(SourceObject.Detail(i).Comment) <> "", " ''", "") & _
                    SourceObject.Detail(i).Comment
                End If
            Next
        Next
    End Sub

    ''' <summary>変換：ファイル入出力</summary>
    Private Sub TranslateFileIO(ByVal SourceObject As VBSourceStore)
        Dim i As Integer
        For i = 0 To SourceObject.Count - 1
            Dim CommandString As String
            Dim SourceDetailObj As VBSourceDetail = SourceObject.Detail(i)
            If SourceDetailObj.WordArray.Length > 1 Then
                CommandString = SourceDetailObj.WordArray(0)
                If (CommandString = "Print" Or CommandString = "Close") And (PSTRING.pIndex(SourceDetailObj.WordArray(1), "#")) <> 0 Then '#01234
                    SourceObject.Detail(i).NewSource = SourceDetailObj.NewSource.Replace("#", "")
                End If
            End If
        Next
    End Sub

#End Region

End Class
