Imports System.IO

Partial Module ZZPrint

#Region "共通定数"
    ''' <summary>
    ''' Results of sFileAccess are compared with these values; ATTR_NORMAL (0) is treated as an
    ''' existing plain file.
    ''' </summary>
    Public ATTR_NORMAL As FileAttribute = 0 '標準ファイル
    Public ATTR_DIRECTORY As FileAttribute = vbDirectory 'ディレクトリ
    Public ATTR_VOLUME As FileAttribute = vbVolume 'ボリュームラベル
#End Region

#Region "プライベート定数"

    '########## Fix Word ##########
    Private Const FIX_DIR As String = "D" 'ディレクトリ設定
    Private Const FIX_RESTART As String = "R" 'リスタート
    Private Const FIX_OUTDIR As String = "P" '作成フォルダー名
    Private Const FIX_EXECPROC As String = "E" '実行プログラム名
    Private Const FIX_EXECSTAT As String = "S" '実行条件

    '########## Add Variable ##########
    Private Const FIX_CD As String = "$(CD)" '現在のディレクトリ
    Private Const FIX_HDISK As String = "$(HDISK)" 'ハードディスクの検索
    '########## REMARKS ##########
    Private Const FIX_LSTCMT As String = "'" 'REMARKS
    '########## FILE NAME ##########
    Private Const FN_DIRECTORY As String = "\" 'ファイル名のデリミタ
    Private Const FN_LOGTXT As String = "LOG.TXT" 'ログファイル名
    Private Const FN_TXT As String = "TXT" 'テキスト拡張子
    Private Const FN_MDB As String = "MDB" 'MDB拡張子
    '########## LITERAL ##########
    Private Const C_NULL As String = "" 'NULL文字
    Private Const C_SPACE As String = " " 'SPACE文字
    Private Const C_COL As String = ":" 'コロン文字

    '########## RET_CODE ##########
    Private Const NORMAL_CODE As Short = 0 'NORMAL
    Private Const ERR_CODE As Short = -1 'ERROR
#End Region

#Region "プライベート変数"

    ''' <summary>
    ''' AutoExec stores the caller's common object here before any database line is processed.
    ''' ExecAcsToVBNet then reads and overwrites its fields for every database, so values set for
    ''' one database stay visible to the next.
    ''' </summary>
    Private Com As Obledor.common

#End Region

#Region "自動実行"

    ''' <summary>
    ''' Returns False when the dialog is cancelled, the list cannot be opened, or CheckLstFile
    ''' rejects an entry; in those cases nothing is converted. True means every list line was read,
    ''' even if some conversions showed an error.
    ''' </summary>
    Public Function AutoExec(ByVal Comm As Obledor.common) As Boolean
        Const DEFAULT_CUR_DIR As String = "C:\Tmp" '初期設定ディレクトリ
        Dim opnFileDlg As OpenFileDialog
        Dim FileExecName As String 'A2VファイルPath
        Dim RestartFileName As String 'RESTARTファイル
        ' Used until a P line appears; each P line replaces it for every database line that
        ' follows.
        Dim OutDirName As String = DEFAULT_CUR_DIR 'OUTPUT()先 
        Dim sExecLinebuf As String
        Dim CurPathSave As String
        Dim ColParam(12) As String
        Dim ExecStat As ExecStatInfo

        'ファイル選択ダイアログ
        opnFileDlg = New OpenFileDialog
        Using opnFileDlg
            With opnFileDlg
                .Filter = "Lstファイル(*.Lst)|*.Lst|すべてのファイル|*.*"
                If .ShowDialog <> DialogResult.OK Then
                    AutoExec = False
                    Exit Function
                End If
                RestartFileName = .FileName '選択されたファイル名を取得
            End With
        End Using

        'HDevice Open
        Dim ProjectListFileNum As Short
        Dim CheckLst As Boolean = True
        ' Saved so that each ChDir made for a database entry can be undone. iReadIniFile builds
        ' its path from CurDir, so INI lookups depend on this directory being restored.
        CurPathSave = CurDir() 'CurrentDir()の退避
        ' The list is accepted when sFileAccess reports either the plain-file or the directory
        ' value; otherwise the method returns False without a message.
        If ((sFileAccess(RestartFileName) <> ATTR_NORMAL) And
                   (sFileAccess(RestartFileName) <> ATTR_DIRECTORY)) Then
            AutoExec = False : Exit Function
        End If
        ProjectListFileNum = CShort(FreeFile())
        If sOpenInput(RestartFileName, ProjectListFileNum) <> NORMAL_CODE Then
            MsgBox("ファイルオープンエラー" & RestartFileName)
            AutoExec = False : Exit Function
        End If

        ' CheckLstFile reads the whole list and then rewinds it, so the loop below reads the same
        ' file again from the first line.
        If Not CheckLstFile(ProjectListFileNum, CurPathSave) Then
            FileClose(ProjectListFileNum)
            AutoExec = False : Exit Function
        End If

        Com = Comm
        ' These defaults apply until an S line appears: source change on, report type 1, assembly
        ' info on.
        ExecStat.IsSourceChange = True
        ExecStat.ReportType = 1
        ExecStat.AssmInfo = True

        While Not EOF(ProjectListFileNum)
            sExecLinebuf = LineInput(ProjectListFileNum)
            sExecLinebuf = Trim(sExecLinebuf)
            ' The code treats a False result from pStrArg1LCmp as the prefix being present, the
            ' same convention GetDirName uses for $(CD) and $(HDISK). R lines are skipped as
            ' CheckLstFile skips them.
            If sExecLinebuf = C_NULL Or Not pStrArg1LCmp(FIX_LSTCMT, sExecLinebuf) Or Not pStrArg1LCmp(FIX_RESTART, sExecLinebuf) Then Continue While
            Select Case pStrICpy(sExecLinebuf, C_SPACE)
                Case FIX_DIR
                    FileExecName = GetDirName(pStrIrCpy(sExecLinebuf, C_SPACE)) 'A2VファイルPath
                    ' The message is shown only for the first D line; later D lines change the
                    ' prefix silently.
                    If CheckLst Then
                        MsgBox("[" & FileExecName & "]のファイルを対象とします.")
                        CheckLst = False
                    End If
                Case FIX_OUTDIR
                    OutDirName = GetDirName(pStrIrCpy(sExecLinebuf, C_SPACE)) 'OUTPUT()先
                Case FIX_EXECPROC
                    ' Shell does not wait, so the started program runs alongside the conversions
                    ' that follow.
                    Shell(GetDirName(pStrIrCpy(sExecLinebuf, C_SPACE)))
                Case FIX_EXECSTAT
                    pSplit(sExecLinebuf, C_SPACE, ColParam)
                    ' ColParam(2) of "0" turns source change on and any other value turns it off.
                    ' ColParam(4) of "0" turns assembly info off. Val gives 0 for a non-numeric
                    ' report field.
                    ExecStat.IsSourceChange = ColParam(2) = "0" 'リビジョン情報
                    ExecStat.ReportType = CInt(Val(ColParam(3))) 'ﾘﾎﾟｰﾄ
                    ExecStat.AssmInfo = ColParam(4) <> "0" 'アセンブリ情報
                Case Else
                    Dim CN As String
                    Dim ChgBuf As String
                    ' Every other key is a database entry. Its path is the current D prefix joined
                    ' to the rest of the line. The working directory moves to the part pStrKbCpy
                    ' returns, so relative paths resolve from there.
                    CN = Trim(FileExecName & pStrIrCpy(sExecLinebuf, C_SPACE))
                    ChgBuf = pStrKbCpy(CN, FN_DIRECTORY)
                    If ChgBuf <> C_NULL Then
                        ChDir(ChgBuf)
                    End If
                    ' 起動
                    Try
                        Call ExecAcsToVBNet(CN, OutDirName, ExecStat)
                    Catch
                        FileClose(ProjectListFileNum)
                        Throw
                    Finally
                        ' This also runs when ExecAcsToVBNet returns early after its error
                        ' message, or throws.
                        ChDir(CurPathSave)
                    End Try
            End Select
        End While
        FileClose(ProjectListFileNum)
        AutoExec = True
    End Function

    ''' <summary>
    ''' With $(CD), the first drive reported as GetDrv.CD is substituted. With $(HDISK), it is the
    ''' first GetDrv.HDD drive whose expanded directory exists. Any other value is returned
    ''' unchanged. If no drive matches, no result is assigned and the caller receives Nothing.
    ''' </summary>
    Private Function GetDirName(DirData As String) As String
        Dim HddChkBuf As String
        Dim FixDirBuf As String
        Dim xnCount As Short
        If pStrArg1LCmp(FIX_CD, DirData) = False Then
            ' Asc("Z") - Asc("A") + 1 = 90 - 65 + 1 = 26, so "A:\" through "Z:\" are tried in
            ' letter order and the first match wins.
            For xnCount = 1 To Asc("Z") - Asc("A") + 1
                HddChkBuf = Chr(Asc("A") + xnCount - 1) & ":" & FN_DIRECTORY
                If GetDriveType(pStrDirName(HddChkBuf)) = GetDrv.CD Then
                    GetDirName = pStrgSub(DirData, FIX_CD, pStrDirName(HddChkBuf))
                    Exit For
                End If
            Next
        ElseIf pStrArg1LCmp(FIX_HDISK, DirData) = False Then
            For xnCount = 1 To Asc("Z") - Asc("A") + 1
                HddChkBuf = Chr(Asc("A") + xnCount - 1) & ":" & FN_DIRECTORY
                If GetDriveType(HddChkBuf) = GetDrv.HDD Then
                    FixDirBuf = pStrgSub(DirData, FIX_HDISK, pStrDirName(HddChkBuf))
                    ' A hard disk is accepted only if the expanded path is a directory; otherwise
                    ' the scan moves to the next letter.
                    If sFileAccess(pStrDirName(FixDirBuf)) = ATTR_DIRECTORY Then
                        GetDirName = FixDirBuf
                        Exit For
                    End If
                End If
            Next
        Else
            GetDirName = DirData
        End If
    End Function

    '各個ファイルの存在チェック
    Private Function CheckLstFile(ByVal PrjListFileNum As Short, ByVal CwDir As String) As Boolean
        ' Validates the whole list before anything runs. P folders must be directories, and E
        ' programs and database files must be plain files. The first failure shows a message and
        ' returns False. S and R lines are skipped.
        Dim LinBuf As String
        Dim sPrjDirBuf As String

        Dim LstDirBuf As String
        While Not EOF(PrjListFileNum)
            LinBuf = LineInput(PrjListFileNum)
            LinBuf = Trim(LinBuf)
            If LinBuf = C_NULL Or Not pStrArg1LCmp(FIX_LSTCMT, LinBuf) Or
                Not pStrArg1LCmp(FIX_EXECSTAT, LinBuf) Or
                Not pStrArg1LCmp(FIX_RESTART, LinBuf) Then Continue While 'REMARKS or NULL
            Select Case pStrICpy(LinBuf, C_SPACE)
                Case FIX_DIR
                    ' This only sets the prefix for the database paths checked below; the D folder
                    ' itself is not checked.
                    sPrjDirBuf = GetDirName(pStrIrCpy(LinBuf, C_SPACE))
                Case FIX_OUTDIR
                    'Output先のﾁｪｯｸ
                    LstDirBuf = GetDirName(pStrIrCpy(LinBuf, C_SPACE))
                    If sFileAccess(LstDirBuf) <> ATTR_DIRECTORY Then
                        MsgBox("DIRがありません" & LinBuf)
                        CheckLstFile = False : Exit Function
                    End If
                Case FIX_EXECPROC
                    'LST内のA2VFile名
                    If sFileAccess(GetDirName(pStrIrCpy(LinBuf, C_SPACE))) <> ATTR_NORMAL Then
                        MsgBox("ファイルがありません" & LinBuf)
                        CheckLstFile = False : Exit Function
                    End If
                Case Else
                    'デフォルトのCDとIniのCDの変換
                    Dim ChgBuf As String
                    Dim CN As String
                    ' Builds the path and changes directory the same way AutoExec does, so each
                    ' entry is checked from the same working directory it will be converted in.
                    ' CwDir is restored on both the failure and the success path.
                    CN = Trim(sPrjDirBuf & pStrIrCpy(LinBuf, C_SPACE))
                    ChgBuf = pStrKbCpy(CN, FN_DIRECTORY) 'デフォルトのカレントディレクトリ
                    If ChgBuf <> C_NULL Then
                        ChDir(ChgBuf)
                    End If
                    If sFileAccess(CN) <> ATTR_NORMAL Then
                        ChDir(CwDir)
                        MsgBox("ファイルがありません" & CN)
                        CheckLstFile = False : Exit Function
                    End If
                    ChDir(CwDir)
            End Select
        End While
        'RESTARTﾚｺｰﾄﾞの位置を指定
        Seek(PrjListFileNum, 1)
        CheckLstFile = True
    End Function

    ''' <summary>
    ''' Returns NORMAL_CODE (0) or ERR_CODE (-1) instead of raising an error. FileNum is passed
    ''' ByRef but never changed.
    ''' </summary>
    Public Function sOpenInput(ByVal FileName As String, ByRef FileNum As Short) As Short
        On Error Resume Next
        FileOpen(FileNum, FileName, OpenMode.Input)
        If Err.Number <> 0 Then
            sOpenInput = ERR_CODE : Exit Function
        Else
            sOpenInput = NORMAL_CODE
        End If
    End Function

#End Region

#Region "自動実行ボタンのチェック"
    Public Function IsAutoExecBtn() As Boolean
        ' A missing entry or missing file reads as an empty string, so this returns False.
        IsAutoExecBtn = iGetHdIniFile("AUTOEXEC_BTN") = "1"
    End Function

#End Region

#Region "iFile関連"
    '自身のディレクトリにある、A2VBNET設定ファイルを読み込む
    'ファイル名、Section、Entryから値を取得します。
    Function iGetHdIniFile(ByVal Entry As String) As String
        iGetHdIniFile = iReadIniFile("Access2VBnetV.ini", "Access2VBnet", Entry)
    End Function

    'ファイル名、Section、Entryから値を取得します。
    Private Function iReadIniFile(ByVal INIFile As String, ByVal Section As String, ByVal Entry As String) As String
        '   strings returned from .INI files must be initialized to nulls
        Dim returned As String = New String(Chr(0), 1024)
        Dim valueDefault As String = ""
        Dim pos_value_returned As Int32 = 0
        Dim size As Int32 = 1024
        ' The path comes from CurDir rather than the program's folder, so it follows every ChDir.
        Dim FilePath As String = CurDir() & "\" & "INI" & "\" & INIFile
        ' Returns the number of characters copied into the 1024-character buffer, and longer
        ' values are truncated. Zero covers both a missing entry and an empty value.
        pos_value_returned = GetPrivateProfileString(Section, Entry, valueDefault, returned, size, FilePath)
        If (pos_value_returned <> 0) Then
            ' The buffer is still padded with NULs, so it is cut at Chr(0).
            iReadIniFile = pStrICpy(returned, Chr(0))
        Else
            iReadIniFile = ""
        End If
    End Function

#End Region

#Region "ソースを自動コンバート"
    ''' <summary>
    ''' Carries the S-line options into each conversion; because it is passed by value, a conversion
    ''' cannot alter the options for the next one.
    ''' </summary>
    Public Structure ExecStatInfo
        Dim IsSourceChange As Boolean
        Dim ReportType As Integer
        Dim AssmInfo As Boolean
    End Structure
    ''' <summary>
    ''' First refreshes the work database from the ac.mdb template, then runs the two Access2VBnet
    ''' passes. It reads the start form and name through MDBAccess, fills Com, and runs FormConvart
    ''' with a progress window. Finally it copies the source database into the output folder.
    ''' </summary>
    Private Sub ExecAcsToVBNet(ByVal ProjectFileName As String, ByVal OutputPathRoot As String, ByVal ExecStatData As ExecStatInfo)

        Dim Ac2vb As Access2VBnet.Access2VBnetMain
        Ac2vb = New Access2VBnet.Access2VBnetMainClass()

        'コピーファイルの作成
        System.IO.File.Copy(Com.MdbCopyPath & "ac.mdb", Com.MDBFile, True)

        'MDBの設定
        Com.MDBTargetFile = ProjectFileName

        'Access2VBnetの準備
        Ac2vb = New Access2VBnet.Access2VBnetMainClass()
        Dim KeyTarget As Access2VBnet.Access2VBnetMain = Ac2vb
        'ドライバーにアクセスするためのキーの設定
        'キーを設定することで、Access2VBnet.DLLが有効になります。
        KeyTarget.SetKey("YOUR_ACCESS2VBNET_KEY")

        Dim RetCode As Integer
        ' a2New runs before a2ChkAndChg on the same paths. RetCode is overwritten, so only the
        ' second pass decides whether the conversion continues.
        RetCode = Ac2vb.Access2VBnet(Trim(Com.MDBTargetFile), Trim(Com.MDBFile), a2VbStatic.a2New)

        'DB分解
        RetCode = Ac2vb.Access2VBnet(Trim(Com.MDBTargetFile), Trim(Com.MDBFile), a2VbStatic.a2ChkAndChg)

        ' AutoExec then restores the directory and moves on to the next list line.
        If RetCode <> 0 Then
            MsgBox("エラーになりました。" & Com.MDBTargetFile)
            Exit Sub
        End If
        Dim MdbAccessor As New Obledor.MDBAccess(Com)

        'スタート画面の検索
        Dim FormListDB As DataSet
        Dim MdbNameDB As DataSet
        Dim FullPathDB As DataSet
        FormListDB = MdbAccessor.GetFormList
        MdbNameDB = MdbAccessor.GetMdbInfo("MdbFileName")
        FullPathDB = MdbAccessor.GetMdbInfo("FullPath")

        Dim sMdbNameValue As Object
        Dim sMdbFullPathValue As Object
        Dim StartFormName As String
        If FormListDB.Tables("FormList").Rows.Count <> 0 Then
            StartFormName = CStr(FormListDB.Tables("FormList").Rows(0).Item("Form_name"))
        Else
            ' Used when FormList has no rows.
            StartFormName = "NonStartForm"
        End If
        sMdbNameValue = Path.GetFileName(CStr(MdbNameDB.Tables("MdbInfo").Rows(0).Item("Value")))
        sMdbFullPathValue = FullPathDB.Tables("MdbInfo").Rows(0).Item("Value")
        If Right(CStr(sMdbFullPathValue), 1) <> FN_DIRECTORY Then
            sMdbFullPathValue = sMdbFullPathValue + FN_DIRECTORY
        End If
        ' The name is cut at its first dot: for "Sales.v2.mdb", InStr gives 6, so Left keeps 5
        ' characters and the result is "Sales".
        If InStr(CStr(sMdbNameValue), ".") <> 0 Then
            'MDB名からファイル名と拡張子を分離し拡張子のないファイル名にする
            sMdbNameValue = Left(CStr(sMdbNameValue), InStr(CStr(sMdbNameValue), ".") - 1)
        End If

        Com.IsSourceChange = ExecStatData.IsSourceChange '"ソース変換"
        Com.ReportType = ExecStatData.ReportType    '"リポート"
        ' When assembly info is off, the Assembly fields of Com keep whatever values they already
        ' held.
        If ExecStatData.AssmInfo = True Then
            'アセンブリ情報
            Com.AssemblyCompany = MdbAccessor.GetMdbInfoString("AssemblyCompany")
            Com.AssemblyCopyright = MdbAccessor.GetMdbInfoString("AssemblyCopyright")
            Com.AssemblyDescription = MdbAccessor.GetMdbInfoString("AssemblyDescription")
            Com.AssemblyTitle = MdbAccessor.GetMdbInfoString("AssemblyTitle")
        End If


        ' Root "D:\Out" yields "D:\Out\" followed by what pStrFileBaseName returns for the name.
        Com.OutputPath = OutputPathRoot & FN_DIRECTORY & pStrFileBaseName(CStr(sMdbNameValue))
        Com.ProjectName = CStr(sMdbNameValue)  'プロジェクト名
        Com.StartForm = StartFormName
        ' Also creates missing parent folders, and does nothing if the folder already exists.
        Call Directory.CreateDirectory(Com.OutputPath)

        'メイン処理（コンバート）の実行
        Dim fBar As New frmProgBar
        ' Shown modelessly so CreateMain can update it during the conversion; afterwards it is
        ' closed.
        fBar.Show()
        Dim FormConv As Obledor.FormConvart
        FormConv = New Obledor.FormConvart(Com)

        Call FormConv.CreateMain(fBar)
        fBar.Close()

        'プロジェクトコピー終了時のMDBの変更点
        System.IO.File.Copy(Com.MDBTargetFile, Com.OutputPath & FN_DIRECTORY & sMdbNameValue & "." & FN_MDB, True)

    End Sub
#End Region

End Module
