Imports System.IO
Imports System.Reflection
''' <summary>
''' Converts the forms, modules and reports read through MDBAccess into project files under
''' Com.OutputPath. CreateMain is the single entry point and fixes the order of the steps, because
''' the form and report steps fill the private fields below and the project, helper-class and
''' file-copy steps read them later. Those fields are never cleared, so a second CreateMain on the
''' same instance would carry names, Case blocks and flags over into the second project.
''' </summary>
Public Class FormConvart
    ''' <summary>
    ''' Settings object that is handed to every MDBAccess, VBSourceChange and report converter this
    ''' class creates. It is also the source of all template, output, SDK and temp paths used below.
    ''' </summary>
    Dim Com As common
    Public Sub New(ByVal Comm As common)
        Com = Comm
    End Sub
    ''' <summary>
    ''' Progress bar and label borrowed from the frmProgBar passed to CreateMain. setPgBar writes
    ''' pgPos straight into the bar, so pgPos must stay within the bar's range, and both controls
    ''' must be assigned before the first setPgBar call.
    ''' </summary>
    Private pgBar As ProgressBar

    Private pgPos As Integer

    Private lblMsg As Label

    ''' <summary>
    ''' Runs the whole conversion in a fixed order: fetch the form, module and report lists, then
    ''' write AssemblyInfo, form code, module code, optional report output, resx files, the helper
    ''' class, copied controls and finally the project file. Progress moves from 40 to 65 over the
    ''' forms and from 65 to 75 over the modules, then goes to 75, 95 and 100.
    ''' </summary>
    Public Sub CreateMain(ByVal frmPG As frmProgBar)

        Dim dsForm As DataSet
        Dim dsModule As DataSet
        Dim DsReport As DataSet
        Dim RptObj As ReportConvartCryRepo
        Dim Saccess As New MDBAccess(Com)
        pgBar = frmPG.ProgressBar1
        lblMsg = frmPG.lblMsg
        ' The bar starts at 40, and the form loop advances it from there.
        pgPos = 40
        ' The empty message clears the label while the three lists are fetched.
        setPgBar("")
        dsForm = Saccess.GetFormList
        dsModule = Saccess.GetModuleList
        DsReport = Saccess.GetReportList


        CreateAssemblyInfo()

        ' The type argument "0" is passed on unchanged to GetControlList, GetControlPropertyList,
        ' GetFormPropertyList and GetTranslateControle. CreateResx later receives the same value,
        ' so both steps walk the same control list.
        CreateFormVB(dsForm, "0")

        pgPos = 65

        ' Modules are converted after the forms, and the progress steps inside CreateModule start
        ' counting from 65.
        CreateModule(dsModule)

        pgPos = 75

        ' Reports are converted only when ReportType is 1 and the ReportList table has rows. For
        ' any other value IsCrystalReport stays False, so the project gets no report entries and
        ' no PrintView files.
        Select Case Com.ReportType
            Case 1
                If Not DsReport.Tables("ReportList").Rows.Count = 0 Then
                    setPgBar("レポートを処理しています。")
                    RptObj = New ReportConvartCryRepo(Com)
                    ' RecodeSouceArray and ReportNameArray are ArrayList objects, so the converter
                    ' receives the same lists that CreateVBPJ walks later. The returned flag
                    ' decides which project template is used, whether PrintView entries are
                    ' written and whether the PrintView files are copied.
                    IsCrystalReport = RptObj.CreateReport(DsReport, RecodeSouceArray, ReportNameArray, ReportCodeString, frmPG)
                End If
        End Select

        pgPos = 95
        setPgBar("その他の処理を行っています。")

        ' The resx files are written after the form code, but they depend only on the form list,
        ' the control lists and the bitmap file names, not on any flag set above.
        CreateResx(dsForm, "0")

        ' Must follow CreateFormVB and the report step, because it substitutes OpenFormString and
        ' ReportCodeString, which are built there.
        CreateCommon()

        ' Reads IsNavi and IsCrystalReport, so it must also run after the form and report steps.
        OtherFileCopy()

        ' Runs last because it lists every file the earlier steps produced, including the data set
        ' names gathered in RecodeSouceArray.
        CreateVBPJ(dsForm, dsModule)

        pgPos = 100
        setPgBar("")
    End Sub

    Private Sub CreateVBPJ(ByVal Ds As DataSet, ByVal DsMdlLst As DataSet)
        Dim VBPJ_TemplateString As String
        ' The template choice uses the same flag as OtherFileCopy, which copies the PrintView
        ' files under the same condition.
        If IsCrystalReport Then
            VBPJ_TemplateString = Com.TemplatePath + "vbpjCrystalReport.txt"
        Else
            VBPJ_TemplateString = Com.TemplatePath + "vbpj.txt"
        End If

        ' Templates are read and the project is written with code page 932, so the template files
        ' must be stored in that encoding.
        Dim strmTextReader As New StreamReader(VBPJ_TemplateString, System.Text.Encoding.GetEncoding(932))
        Dim VBPJ_String As String = strmTextReader.ReadToEnd()
        strmTextReader.Close()

        'guid
        Dim projectGuid As Guid = Guid.NewGuid
        ' The project GUID is new on every run and is independent of the assembly GUID written by
        ' CreateAssemblyInfo.
        VBPJ_String = VBPJ_String.Replace("@@guid@@", projectGuid.ToString)

        ' The combined token is replaced before the plain @@projectName@@ replacement; in the
        ' other order the combined pattern would no longer match. When IsSourceChange is set, the
        ' whole project.startform reference is removed. Otherwise only the form part is filled
        ' here, and the project part is filled by the next replacement.
        If Com.IsSourceChange Then
            VBPJ_String = VBPJ_String.Replace("@@projectName@@.@@StartForm@@", "")
        Else
            VBPJ_String = VBPJ_String.Replace("@@StartForm@@", Com.StartForm)
        End If
        VBPJ_String = VBPJ_String.Replace("@@projectName@@", Com.ProjectName)
        Dim FileXMLString As String = ""
        Dim i As Integer
        Dim Dr As System.Data.DataRow
        Dim Drdata As System.Data.DataRow
        ' Each form adds two entries: its .vb as a Form compile item and its .resx as an embedded
        ' resource dependent on that .vb. These match the two files that CreateFormVB and
        ' CreateResx write under the form's name.
        For i = 0 To Ds.Tables("FormList").Rows.Count - 1
            Dr = Ds.Tables("FormList").Rows(i)
            Dim FormNameString = Dr("Form_Name")
            'フォームVBの設定
            FileXMLString += "                <File" + vbCrLf
            FileXMLString += "                    RelPath = """ & FormNameString & ".vb""" + vbCrLf
            FileXMLString += "                    SubType = ""Form""" + vbCrLf
            FileXMLString += "                    BuildAction = ""Compile""" + vbCrLf
            FileXMLString += "                />" + vbCrLf

            'フォームresxの設定
            FileXMLString += "                <File" + vbCrLf
            FileXMLString += "                    RelPath = """ & FormNameString & ".resx""" + vbCrLf
            FileXMLString += "                    DependentUpon = """ & FormNameString & ".vb""" + vbCrLf
            FileXMLString += "                    BuildAction = ""EmbeddedResource""" + vbCrLf
            FileXMLString += "                />" + vbCrLf
        Next

        ' For each data set name, the .xsd becomes content run through MSDataSetGenerator, and the
        ' .vb beside it becomes the generated, dependent code. Both file names come from the same
        ' list entry, e.g. "OrdersDataSet" gives OrdersDataSet.xsd and OrdersDataSet.vb.
        For i = 0 To RecodeSouceArray.Count - 1
            'Dsの設定
            FileXMLString += "                <File" + vbCrLf
            FileXMLString += "                    RelPath = """ & RecodeSouceArray(i) & ".xsd""" + vbCrLf
            FileXMLString += "                    BuildAction = ""Content""" + vbCrLf
            FileXMLString += "                    Generator = ""MSDataSetGenerator""" + vbCrLf
            FileXMLString += "                    LastGenOutput = """ & RecodeSouceArray(i) & ".vb""" + vbCrLf
            FileXMLString += "                />" + vbCrLf

            FileXMLString += "                <File" + vbCrLf
            FileXMLString += "                    RelPath = """ & RecodeSouceArray(i) & ".vb""" + vbCrLf
            FileXMLString += "                    DependentUpon = """ & RecodeSouceArray(i) & ".xsd""" + vbCrLf
            FileXMLString += "                    SubType = ""code""" + vbCrLf
            FileXMLString += "                    BuildAction = ""Compile""" + vbCrLf
            FileXMLString += "                    DesignTime = ""True""" + vbCrLf
            FileXMLString += "                    AutoGen = ""True""" + vbCrLf
            FileXMLString += "                />" + vbCrLf
        Next
        ' Module entries use Module_Name exactly as CreateModule uses it for the file name, so
        ' both must come from the same ModuleList.
        For i = 0 To DsMdlLst.Tables("ModuleList").Rows.Count - 1
            Drdata = DsMdlLst.Tables("ModuleList").Rows(i)
            Dim ModuleNameString = Drdata("Module_Name")
            FileXMLString += "                <File" + vbCrLf
            FileXMLString += "                    RelPath = """ & ModuleNameString & ".vb""" + vbCrLf
            FileXMLString += "                    SubType = ""Code""" + vbCrLf
            FileXMLString += "                    BuildAction = ""Compile""" + vbCrLf
            FileXMLString += "                />" + vbCrLf
        Next

        ' Same condition as the copy in OtherFileCopy, so the project lists RecordSelector only
        ' when its files were copied. IsNavi becomes True once any form gets a data set.
        If IsNavi And Com.IsSourceChange Then
            'RecordSelector
            FileXMLString += "                <File" + vbCrLf
            FileXMLString += "                    RelPath = ""RecordSelector.vb""" + vbCrLf
            FileXMLString += "                    SubType = ""UserControl""" + vbCrLf
            FileXMLString += "                    BuildAction = ""Compile""" + vbCrLf
            FileXMLString += "                />" + vbCrLf

            FileXMLString += "                <File" + vbCrLf
            FileXMLString += "                    RelPath = ""RecordSelector.resx""" + vbCrLf
            FileXMLString += "                    DependentUpon = ""RecordSelector.vb""" + vbCrLf
            FileXMLString += "                    BuildAction = ""EmbeddedResource""" + vbCrLf
            FileXMLString += "                />" + vbCrLf
        End If

        ' Entries are written only under IsCrystalReport; without it the loop runs but adds
        ' nothing. Each report gets an .rpt embedded resource that uses the Crystal code
        ' generator, plus its generated .vb dependent on that .rpt.
        For i = 0 To ReportNameArray.Count - 1
            If IsCrystalReport Then
                'rpt
                FileXMLString += "                <File" + vbCrLf
                FileXMLString += "                    RelPath = """ & ReportNameArray(i) & ".rpt""" + vbCrLf
                FileXMLString += "                    BuildAction = ""EmbeddedResource""" + vbCrLf
                FileXMLString += "                    Generator = ""CrystalDecisions.VSShell.CodeGen.ReportCodeGenerator""" + vbCrLf
                FileXMLString += "                    LastGenOutput = """ & ReportNameArray(i) & ".vb""" + vbCrLf
                FileXMLString += "                />" + vbCrLf

                'リポートのVB
                FileXMLString += "                <File" + vbCrLf
                FileXMLString += "                    RelPath = """ & ReportNameArray(i) & ".vb""" + vbCrLf
                FileXMLString += "                    DependentUpon = """ & ReportNameArray(i) & ".rpt""" + vbCrLf
                FileXMLString += "                    SubType = ""Component""" + vbCrLf
                FileXMLString += "                    BuildAction = ""Compile""" + vbCrLf
                FileXMLString += "                    DesignTime = ""True""" + vbCrLf
                FileXMLString += "                    AutoGen = ""True""" + vbCrLf
                FileXMLString += "                />" + vbCrLf
            End If
        Next

        If IsCrystalReport Then
            'Reporviweのvbファイル
            FileXMLString += "                <File" + vbCrLf
            FileXMLString += "                    RelPath = ""PrintView.vb""" + vbCrLf
            FileXMLString += "                    SubType = ""Form""" + vbCrLf
            FileXMLString += "                    BuildAction = ""Compile""" + vbCrLf
            FileXMLString += "                />" + vbCrLf

            'Reporviweのresxファイル
            FileXMLString += "                <File" + vbCrLf
            FileXMLString += "                    RelPath = ""PrintView.resx""" + vbCrLf
            FileXMLString += "                    DependentUpon = ""PrintView.vb""" + vbCrLf
            FileXMLString += "                    BuildAction = ""EmbeddedResource""" + vbCrLf
            FileXMLString += "                />" + vbCrLf
        End If

        ' CreateCommon always writes CommonAccessClass.vb, but the file is listed in the project
        ' only when IsSourceChange is set.
        If Com.IsSourceChange Then
            '共通ルーチン
            FileXMLString += "                <File" + vbCrLf
            FileXMLString += "                    RelPath = ""CommonAccessClass.vb""" + vbCrLf
            FileXMLString += "                    SubType = ""Code""" + vbCrLf
            FileXMLString += "                    BuildAction = ""Compile""" + vbCrLf
            FileXMLString += "                />" + vbCrLf
        End If


        ' All File elements are inserted at one placeholder in the order built here: forms, data
        ' sets, modules, RecordSelector, reports, PrintView and the helper class.
        VBPJ_String = VBPJ_String.Replace("@@FileXML@@", FileXMLString)

        'ファイル出力
        Dim strmTextWriter As New StreamWriter(Com.OutputPath + "\" + Com.ProjectName + ".vbproj", False, System.Text.Encoding.GetEncoding(932))
        strmTextWriter.Write(VBPJ_String)
        strmTextWriter.Close()

    End Sub
    ''' <summary>
    ''' Fills the AssemblyInfo template with a new GUID and the four assembly text settings, then
    ''' writes AssemblyInfo.vb. Every run yields a different GUID.
    ''' </summary>
    Private Sub CreateAssemblyInfo()
        Dim assemblyInfo_TemplateString As String
        assemblyInfo_TemplateString = Com.TemplatePath + "AssemblyInfo.txt"

        Dim strmTextReader As New StreamReader(assemblyInfo_TemplateString, System.Text.Encoding.GetEncoding(932))
        Dim AssemblyInfo_String As String = strmTextReader.ReadToEnd()
        strmTextReader.Close()

        Dim assemblyGuid As Guid = Guid.NewGuid
        AssemblyInfo_String = AssemblyInfo_String.Replace("@@guid@@", assemblyGuid.ToString)

        AssemblyInfo_String = AssemblyInfo_String.Replace("@@AssemblyCompany@@", Com.AssemblyCompany)
        AssemblyInfo_String = AssemblyInfo_String.Replace("@@AssemblyCopyright@@", Com.AssemblyCopyright)
        AssemblyInfo_String = AssemblyInfo_String.Replace("@@AssemblyDescription@@", Com.AssemblyDescription)
        AssemblyInfo_String = AssemblyInfo_String.Replace("@@AssemblyTitle@@", Com.AssemblyTitle)


        ' AssemblyInfo.vb is written into the output folder with code page 932, overwriting any
        ' earlier file.
        Dim strmTextWriter As New StreamWriter(Com.OutputPath + "\AssemblyInfo.vb", False, System.Text.Encoding.GetEncoding(932))
        strmTextWriter.Write(AssemblyInfo_String)
        strmTextWriter.Close()

    End Sub

    ''' <summary>
    ''' Writes CommonAccessClass.vb from its template, inserting the start form, the Access file
    ''' name from MDBTargetFile, the Case blocks gathered in OpenFormString and the text in
    ''' ReportCodeString. It must run after the form and report steps that build those strings.
    ''' </summary>
    Private Sub CreateCommon()
        Dim CommonAccess_TemplateString As String
        CommonAccess_TemplateString = Com.TemplatePath + "CommonAccessClass.txt"

        Dim strmTextReader As New StreamReader(CommonAccess_TemplateString, System.Text.Encoding.GetEncoding(932))
        Dim CommonAccess_String As String = strmTextReader.ReadToEnd()
        strmTextReader.Close()

        CommonAccess_String = CommonAccess_String.Replace("@@StartForm@@", Com.StartForm)
        CommonAccess_String = CommonAccess_String.Replace("@@FileName@@", Com.MDBTargetFile)
        CommonAccess_String = CommonAccess_String.Replace("@@OpenForm@@", OpenFormString)
        CommonAccess_String = CommonAccess_String.Replace("@@ReportCode@@", ReportCodeString)
        'ファイル出力 
        Dim strmTextWriter As New StreamWriter(Com.OutputPath + "\CommonAccessClass.vb", False, System.Text.Encoding.GetEncoding(932))
        strmTextWriter.Write(CommonAccess_String)
        strmTextWriter.Close()

    End Sub
    ''' <summary>
    ''' Copies the prepared RecordSelector and PrintView files from the template folder, overwriting
    ''' any existing output files. A missing template file makes File.Copy throw, and the exception
    ''' leaves CreateMain before the project file is written.
    ''' </summary>
    Private Sub OtherFileCopy()
        '使用するコントローラをコピーする
        If IsNavi And Com.IsSourceChange Then
            File.Copy(Com.TemplatePath + "RecordSelector.vb", Com.OutputPath + "\RecordSelector.vb", True)
            File.Copy(Com.TemplatePath + "RecordSelector.resx", Com.OutputPath + "\RecordSelector.resx", True)
        End If
        If IsCrystalReport Then
            File.Copy(Com.TemplatePath + "PrintView.vb", Com.OutputPath + "\PrintView.vb", True)
            File.Copy(Com.TemplatePath + "PrintView.resx", Com.OutputPath + "\PrintView.resx", True)
        End If
    End Sub

    ''' <summary>
    ''' Names of data sets whose .xsd and .vb files were produced. CreateFormVB adds to it, it is
    ''' passed to the report converter, and CreateVBPJ reads it.
    ''' </summary>
    Private RecodeSouceArray As New ArrayList

    ''' <summary>
    ''' Report names that CreateVBPJ reads to list .rpt and .vb pairs. The list is handed to the
    ''' report converter, which is the only code here that receives it before CreateVBPJ.
    ''' </summary>
    Private ReportNameArray As New ArrayList

    Private OpenFormString As String = ""

    Private ReportCodeString As String = ""

    ''' <summary>
    ''' Set True by CreateFormVB once any form gets a data set. Together with IsSourceChange it
    ''' decides whether RecordSelector is copied and listed.
    ''' </summary>
    Private IsNavi As Boolean = False

    ''' <summary>
    ''' Return value of the report converter; it stays False when no report step ran.
    ''' </summary>
    Private IsCrystalReport As Boolean = False


    ''' <summary>
    ''' Writes one .vb file per form in Ds. For each form it may first build a typed data set from
    ''' the record source: the schema is written to an .xsd file and xsd.exe is run on it. It then
    ''' walks the controls and grows three texts: WithEvents declarations, New statements and
    ''' property settings, which fill the template's designer placeholders. Panels, a RecordSelector
    ''' and the data set instance are added next, and VBSourceChange converts the form's own code
    ''' into the remaining placeholders.
    ''' </summary>
    Private Sub CreateFormVB(ByVal Ds As DataSet, ByVal Type As String)
        Dim Saccess As New MDBAccess(Com)
        Dim FormVB_TemplateString As String
        Dim FormVB_String As String
        Dim StrmTextWriter As StreamWriter
        Dim StrmTextReader As StreamReader
        Dim cnt As Integer
        Dim cnt2 As Integer
        Dim controlDs As Data.DataSet
        Dim controlPropertyDs As Data.DataSet
        Dim formPropertyDs As Data.DataSet
        Dim nomalControlArray As New ArrayList
        Dim vSectionHeader As New ArrayList
        Dim vSectionFooter As New ArrayList
        Dim FormRecordSouceString As String
        Dim FormNavigateButtonString As String
        Dim RecordSelectorAfterPositionChangeString As String
        Dim r As Integer
        Dim g As Integer
        Dim BackColorInt As Integer
        Dim BackStyleInt As Integer
        Dim dr As System.Data.DataRow
        Dim DrProperty As System.Data.DataRow
        Dim FriendWithEvents As String
        Dim ControlNewString As String
        Dim ControlPropertyString As String
        Dim IsRecordSelector As Boolean
        Dim IsNavigateButton As Boolean
        Dim ControlWidth As Integer
        Dim ControlHeight As Integer
        Dim RC As Integer
        Dim FormPictureString As String
        Dim IsPicture As Boolean
        Dim IsFormPicture As Boolean
        Dim intWork As Integer
        Dim controlGroupCnt As Integer
        Dim Row As DataRow
        Dim ControlLeft As Integer
        Dim ControlTop As Integer
        Dim ContainerRow As System.Data.DataRow
        Dim ContainerControlArray As New ArrayList
        Dim SchemaXmlString As String
        Dim FormRecordSouceStringOneRow As String
        Dim DataSetNameString As String
        Dim XsdFileString As String
        Dim VbChange As VBSourceChange
        Dim PrivateDimString, LoadEventProcString1, LoadEventProcString2 As String
        Dim UserSouceString As String
        Dim DataSetInstanceString As String
        Dim WriteStreamWriter As StreamWriter

        Dim ProcessPgm As Process
        Dim intCounter As Integer

        For cnt = 0 To Ds.Tables("FormList").Rows.Count - 1
            dr = Ds.Tables("FormList").Rows(cnt)
            ' Lets the progress window repaint and respond between forms.
            Application.DoEvents()
            ' The template is reread for every form because Replace consumes the placeholders in
            ' FormVB_String.
            FormVB_TemplateString = Com.TemplatePath + "formVB.txt"

            'テンプレートよりフォームVBの文字列を取得する
            StrmTextReader = New StreamReader(FormVB_TemplateString, System.Text.Encoding.GetEncoding(932))
            FormVB_String = StrmTextReader.ReadToEnd()
            StrmTextReader.Close()
            FormRecordSouceString = ""
            PrivateDimString = ""
            LoadEventProcString1 = ""
            LoadEventProcString2 = ""
            RecordSelectorAfterPositionChangeString = ""

            'フォーム名の取得
            Dim FormNameString = dr("Form_Name")
            IsRecordSelector = False
            DataSetNameString = ""
            IsPicture = False
            IsNavigateButton = False
            ' The multiplication happens before the integer division. With 3 forms the bar shows
            ' 48, 56 and 65: 40 + 25\3 = 48, 40 + 50\3 = 56 and 40 + 75\3 = 65, so the last form
            ' always lands on 65.
            pgPos = 40 + 25 * (cnt + 1) \ Ds.Tables("FormList").Rows.Count
            setPgBar("フォーム " & FormNameString & "を処理しています。")

            'フォーム名の変換
            FormVB_String = FormVB_String.Replace("@@FormName@@", CStr(FormNameString))
            'フォームデータソースの抽出

            FormRecordSouceStringOneRow = Saccess.GetFormProperty(FormNameString, "-1", "RecordSource")
            ' An empty string and "-1" from GetFormProperty both count as no record source. A data
            ' set is built only when IsSourceChange is also set; otherwise the form stays unbound
            ' and gets no RecordSelector.
            If Not FormRecordSouceStringOneRow = "" And Not FormRecordSouceStringOneRow = "-1" _
                                                                    And Com.IsSourceChange Then


                ' Full-width digits in the form name become ASCII, e.g. form "Form２" gives data
                ' set "Form2DataSet". This name is reused for the .xsd, the generated class, the
                ' navigation table name and every data binding on the form.
                DataSetNameString = ChangeDatasetName(FormNameString & "DataSet")

                'データソースをデータセットにする
                SchemaXmlString = Saccess.GetRecordSouceXML(FormRecordSouceStringOneRow, DataSetNameString)
                ' An empty schema string leaves the form unbound, exactly as if it had no record
                ' source.
                If Not SchemaXmlString = "" Then
                    XsdFileString = Com.OutputPath + "\" + DataSetNameString + ".xsd"
                    ' The schema is written with code page 1200. The default DataSet name
                    ' "NewDataSet" in the schema text is replaced first, so the generated class
                    ' carries the data set name.
                    WriteStreamWriter = New StreamWriter(XsdFileString, False, System.Text.Encoding.GetEncoding(1200))
                    SchemaXmlString = SchemaXmlString.Replace("NewDataSet", DataSetNameString)
                    WriteStreamWriter.Write(SchemaXmlString)
                    WriteStreamWriter.Flush()
                    WriteStreamWriter.Close()

                    ' Pumps the message loop 20001 times between closing the schema file and
                    ' starting xsd.exe.
                    For intCounter = 0 To 20000
                        Application.DoEvents()
                    Next

                    ' xsd.exe is taken from Com.SDKPath and runs in the output folder with /d
                    ' /l:VB after the schema, so the VB data set class lands next to the .xsd that CreateVBPJ
                    ' lists. The quotes around the schema path keep spaces in OutputPath from
                    ' splitting the argument.
                    Dim psi As New System.Diagnostics.ProcessStartInfo()

                    psi.WorkingDirectory = Com.OutputPath
                    psi.WindowStyle = ProcessWindowStyle.Minimized
                    psi.FileName = Com.SDKPath + "\xsd.exe"
                    psi.Arguments = """" + XsdFileString + """ /d /l:VB"
                    ProcessPgm = Process.Start(psi)

                    ' WaitForExit waits at most 60 seconds. On timeout the user chooses: Retry
                    ' starts xsd.exe once more and ends the whole application with End if that run
                    ' also times out; Ignore carries on; Abort ends the application. The exit code
                    ' of a finished process is not examined.
                    If Not ProcessPgm.WaitForExit(60000) Then
                        Select Case MsgBox("データセット情報の作成に失敗しました。" + vbCrLf + "このエラーは処理タイミングにより発生することがあります。リトライしますか？", MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Access変換ウイザード")
                            Case MsgBoxResult.Retry
                                MsgBox("Dosコマンドプロンプトがタスクにある場合、終了させてください。", MsgBoxStyle.Information, "Access変換ウイザード")
                                ProcessPgm = Process.Start(psi)
                                If ProcessPgm.WaitForExit(60000) Then
                                Else
                                    MsgBox("データセット情報の作成に失敗しました。処理を終了します。")
                                    End
                                End If

                            Case MsgBoxResult.Ignore

                            Case MsgBoxResult.Abort
                                MsgBox("処理を終了します。", MsgBoxStyle.Exclamation, "Access変換ウイザード")
                                End
                        End Select
                    End If
                    ' Reached after success, after a successful retry or after Ignore, so the name
                    ' is added to the project list in every one of these cases.
                    RecodeSouceArray.Add(DataSetNameString)

                    ' From here on, FormRecordSouceString is non-empty only for bound forms. Every
                    ' control procedure appends "1" to it to name the data set instance it binds
                    ' to.
                    FormRecordSouceString = DataSetNameString
                    ' Only the exact text "True" makes the navigation bar visible. Any other
                    ' value, including "-1", still builds the RecordSelector but hides it.
                    FormNavigateButtonString = Saccess.GetFormProperty(FormNameString, "-1", "NavigationButtons")
                    If FormNavigateButtonString = "True" Then
                        IsNavigateButton = True
                    Else
                        IsNavigateButton = False
                    End If
                    IsRecordSelector = True
                    IsNavi = True
                    ' The generated load code assigns the Access record source only when
                    ' RecordSourceString is still empty, so a record source already set on the
                    ' generated form is kept.
                    LoadEventProcString1 += "        'この行はコンバータにより自動生成されています" + vbCrLf
                    LoadEventProcString1 += "        If RecordSourceString = """" Then" + vbCrLf
                    LoadEventProcString1 += "            Me.RecordSource = """ + StringChange(FormRecordSouceStringOneRow) + """" + vbCrLf
                    LoadEventProcString1 += "        End If" + vbCrLf

                End If
            End If
            ' コントロールのプロパティ情報を取得する
            ' コントロール情報
            controlDs = Saccess.GetControlList(FormNameString, Type)
            ' The control lists and text builders are declared once for the whole loop, so they
            ' are cleared here for each form.
            nomalControlArray.Clear()
            vSectionHeader.Clear()
            vSectionFooter.Clear()
            ContainerControlArray.Clear()
            FriendWithEvents = ""
            ControlNewString = ""
            ControlPropertyString = ""
            UserSouceString = ""


            ' Controls are handled in list order. This is also the order of their declarations,
            ' New statements and property blocks in the generated code.
            For controlGroupCnt = 0 To controlDs.Tables("ControlList").Rows.Count - 1
                Dim ChildControlArray As System.Collections.ArrayList
                Dim controlNameString As String
                Application.DoEvents()
                Row = controlDs.Tables("ControlList").Rows(controlGroupCnt)
                controlNameString = Row("Control_Name")

                Dim IsBackColor As Boolean = True
                ' GetControlDepth returns the name of the control's container, or an empty string
                ' for a control placed directly on a section; a container missing from the Control
                ' table counts as none. Top-level controls are queued by vSection 0, 1 or 2 for
                ' the form, the header panel or the footer panel. Nested
                ' controls are not queued here; their Controls.Add lines come from GetControlChild
                ' on the container.
                Dim ContainerName As String = Saccess.GetControlDepth(FormNameString, controlNameString)
                ControlLeft = 0
                ControlTop = 0

                If ContainerName <> "" Then ContainerRow = Saccess.GetControl(FormNameString, ContainerName)
                If ContainerName = "" OrElse ContainerRow Is Nothing Then
                    Select Case Row("vSection")
                        Case common.ReportSection.Detail
                            nomalControlArray.Add("Me." + controlNameString)
                        Case common.ReportSection.FormHeder
                            vSectionHeader.Add("Me." + controlNameString)
                        Case common.ReportSection.FormFooter
                            vSectionFooter.Add("Me." + controlNameString)
                    End Select
                Else
                    ' The container's position in pixels is saved so that the child's location
                    ' below becomes relative to it. For example, a container Left of 1500 and a
                    ' child Left of 2250 twips give 150 - 100 = 50 pixels.
                    ControlLeft = TwipToPixcel(ContainerRow("Left"))
                    ControlTop = TwipToPixcel(ContainerRow("Top"))
                    ' For a container of type 107 the saved offset is lowered by 8, which places
                    ' the child 8 pixels further down. A type-106 child inside it is rewritten to
                    ' 105 in the controlDs row, and its class name is looked up again. The
                    ' declaration, sizing and type-specific steps below therefore all treat it as
                    ' 105.
                    If ContainerRow("ControlType") = Reports.clsConst.CREATE_TYPE.acFrame Then
                        ControlTop -= 8
                        If Row("ControlType") = Reports.clsConst.CREATE_TYPE.acCheckBox Then
                            Row("ControlType") = Reports.clsConst.CREATE_TYPE.acOptionButton
                            Row("NewClassName") = Saccess.GetTranslateControle("105", Type)
                        End If
                    End If
                End If
                ' The control's declaration, instantiation and property-block header all use
                ' NewClassName from the control row, which may have been rewritten just above.
                FriendWithEvents += "    Friend WithEvents " + controlNameString + " As " & Row("NewClassName") & vbCrLf
                ControlNewString += "        Me." + controlNameString + " = New " & Row("NewClassName") & vbCrLf
                ControlPropertyString += "        '" + vbCrLf
                ControlPropertyString += "        '" + controlNameString + vbCrLf
                ControlPropertyString += "        '" + vbCrLf

                ' Every child returned for this control is added to its Controls collection. Any
                ' control with children is remembered, so its layout is suspended and resumed
                ' around the property settings.
                ChildControlArray = Saccess.GetControlChild(FormNameString, controlNameString)
                For cnt2 = 0 To ChildControlArray.Count - 1
                    ControlPropertyString += "        Me." + controlNameString + ".Controls.Add(" & ChildControlArray(cnt2) & ")" + vbCrLf
                Next

                If Not ChildControlArray.Count = 0 Then
                    ContainerControlArray.Add(controlNameString)
                End If

                ' GetControlProperty results are converted with CInt, so a non-numeric value
                ' throws an exception out of CreateMain.
                BackColorInt = CInt(Saccess.GetControlProperty(FormNameString, controlNameString, "BackColor"))
                BackStyleInt = CInt(Saccess.GetControlProperty(FormNameString, controlNameString, "BackStyle"))
                ' Only values from 1 to 16777215, which are below 2^24, count as an explicit
                ' color. Such a color is written as FromArgb of the unpacked bytes, or as
                ' Transparent when BackStyle is 0. Zero, negative and larger values fall through
                ' to the type defaults.
                If BackColorInt > 0 And BackColorInt < 16777216 Then
                    IsBackColor = False
                    ChangeRGB(BackColorInt, r, g, intWork)
                    If BackStyleInt = 0 Then

                        ControlPropertyString += "        Me." + controlNameString + ".BackColor = System.Drawing.Color.Transparent" + vbCrLf

                    Else

                        ControlPropertyString += "        Me." + controlNameString + ".BackColor = System.Drawing.Color.FromArgb(CType(" + r.ToString + ", Byte), CType(" + g.ToString + ", Byte), CType(" + intWork.ToString + ", Byte))" + vbCrLf
                    End If

                Else
                    ' With no explicit color, type 104 gets the system control color and type 107
                    ' gets Transparent; other types keep their class default.
                    If Row("ControlType") = Reports.clsConst.CREATE_TYPE.acCommandButton Then
                        ControlPropertyString += "        Me." + controlNameString + ".BackColor = System.Drawing.SystemColors.Control" + vbCrLf
                    End If

                    If Row("ControlType") = Reports.clsConst.CREATE_TYPE.acFrame Then
                        ControlPropertyString += "        Me." + controlNameString + ".BackColor = System.Drawing.Color.Transparent" + vbCrLf
                    End If

                End If

                'FontName
                Dim FontNameString As String
                ' "-1" means no font name. In that case no Font line is written at all, and the
                ' control keeps whatever font its class gives it.
                FontNameString = Saccess.GetControlProperty(FormNameString, controlNameString, "FontName")
                If Not FontNameString = "-1" Then
                    Dim FontSizeString As String
                    Dim FontBoldString As String
                    Dim FontBoldTypeString As String
                    Dim FontItalicString As String
                    Dim FontUnderlineString As String
                    Dim FontCharSetString As String
                    Dim FontCharSetString2 As String
                    Dim SizeString As String
                    FontSizeString = Saccess.GetControlProperty(FormNameString, controlNameString, "FontSize")
                    FontBoldString = Saccess.GetControlProperty(FormNameString, controlNameString, "FontBold")
                    FontItalicString = Saccess.GetControlProperty(FormNameString, controlNameString, "FontItalic")
                    FontUnderlineString = Saccess.GetControlProperty(FormNameString, controlNameString, "FontUnderline")
                    FontCharSetString = Saccess.GetControlProperty(FormNameString, controlNameString, "TextFontCharSet")

                    ' Bold is tested against "1", while italic and underline are tested against
                    ' "True". For example, bold plus italic gives "System.Drawing.FontStyle.Bold
                    ' Or System.Drawing.FontStyle.Italic".
                    If FontBoldString = "1" Then
                        FontBoldTypeString = "System.Drawing.FontStyle.Bold"
                    Else
                        FontBoldTypeString = "System.Drawing.FontStyle.Regular"
                    End If
                    If FontItalicString = "True" Then
                        FontBoldTypeString += " Or System.Drawing.FontStyle.Italic"
                    End If
                    If FontUnderlineString = "True" Then
                        FontBoldTypeString += " Or System.Drawing.FontStyle.Underline"
                    End If

                    ' A missing character set ("-1") becomes 128. A missing size is written as
                    ' 10!, while a stated "10" goes through FontChange and becomes 9.75!. The "!"
                    ' suffix makes the size a Single literal in the generated code.
                    If FontCharSetString = "-1" Then
                        FontCharSetString2 = "128"
                    Else
                        FontCharSetString2 = FontCharSetString
                    End If
                    If FontSizeString = "-1" Then
                        SizeString = "10" + "!"
                    Else
                        SizeString = FontChange(FontSizeString) + "!"
                    End If
                    ControlPropertyString += "        Me." + controlNameString + ".Font = New System.Drawing.Font(""" + FontNameString + """," + SizeString + "," + FontBoldTypeString + ",System.Drawing.GraphicsUnit.Point, CType(" + FontCharSetString2 + ", Byte))" + vbCrLf
                End If
                'ForeColor 
                Dim ForeColorInt As Integer
                ' Only positive values are written, so a fore color of 0 leaves the class default.
                ' ChangeRGB unpacks the value as for the back color, but there is no upper bound
                ' check here, and ChangeRGB zeroes blue for values of 2^24 or more.
                ForeColorInt = CInt(Saccess.GetControlProperty(FormNameString, controlNameString, "ForeColor"))
                If ForeColorInt > 0 Then
                    ChangeRGB(ForeColorInt, r, g, intWork)
                    ControlPropertyString += "        Me." + controlNameString + ".ForeColor = System.Drawing.Color.FromArgb(CType(" + r.ToString + ", Byte), CType(" + g.ToString + ", Byte), CType(" + intWork.ToString + ", Byte))" + vbCrLf
                End If

                ' A detail control placed directly on the form sits below the header panel, so the
                ' header height is added before converting. For example, Top 300 with a 720-twip
                ' header gives (300 + 720)\15 = 68. Header, footer and nested controls keep
                ' coordinates relative to their panel or container.
                If (Row("vSection") = common.ReportSection.Detail And ContainerName = "") Then
                    ControlTop = TwipToPixcel(Row("Top") + dr("Form_Heder_Height"))
                Else
                    ControlTop = TwipToPixcel(Row("Top")) - ControlTop
                End If
                ControlLeft = TwipToPixcel(Row("Left")) - ControlLeft
                ' Types 105 and 107 are raised by 2 and 8 pixels after the offset is applied.
                Select Case Row("ControlType")
                    Case Reports.clsConst.CREATE_TYPE.acOptionButton
                        ControlTop -= 2
                    Case Reports.clsConst.CREATE_TYPE.acFrame
                        ControlTop -= 8
                End Select
                ' Location and Name are written before Size and the type-specific lines. Property
                ' rows from GetControlPropertyList come after them and can therefore override
                ' them.
                ControlPropertyString += "        Me." + controlNameString + ".Location = New System.Drawing.Point(" & ControlLeft & "," & ControlTop & ")" + vbCrLf
                ControlPropertyString += "        Me." + controlNameString + ".Name =""" + controlNameString + """" + vbCrLf

                ControlWidth = TwipToPixcel(Row("Width"))
                ControlHeight = TwipToPixcel(Row("Height"))

                Select Case Row("ControlType")
                    Case Reports.clsConst.CREATE_TYPE.acLabel
                        ' A label wider than 30 pixels is widened by 7 pixels when it has no
                        ' special effect, no border and no explicit back color. IsBackColor was
                        ' cleared above when a color in range was found.
                        If ControlWidth > 30 Then
                            intWork = CInt(Saccess.GetControlProperty(FormNameString, controlNameString, "SpecialEffect"))
                            If intWork > 0 Then
                                IsBackColor = False
                            Else
                                intWork = CInt(Saccess.GetControlProperty(FormNameString, controlNameString, "BorderStyle"))
                                If intWork > 0 Then
                                    IsBackColor = False
                                End If
                            End If
                            If IsBackColor Then
                                ControlWidth += 7
                            End If
                        End If
                    ' Frames get 8 extra pixels of height.
                    Case Reports.clsConst.CREATE_TYPE.acFrame
                        ControlHeight += 8

                End Select

                ControlPropertyString += "        Me." + controlNameString + ".Size = New System.Drawing.Size(" & ControlWidth & "," & ControlHeight & ")" + vbCrLf
                ' Type-specific settings are appended after Location, Name and Size. The ByRef
                ' arguments let these procedures extend the property text, the load-event text,
                ' the position-change text, the user source and the picture flag.
                Select Case Row("ControlType")
                    Case Reports.clsConst.CREATE_TYPE.acLabel
                        LabelProc(FormNameString, controlNameString, ControlPropertyString, FormRecordSouceString)
                    Case Reports.clsConst.CREATE_TYPE.acBox
                        BoxProc(FormNameString, controlNameString, ControlPropertyString, FormRecordSouceString)
                    Case Reports.clsConst.CREATE_TYPE.acImage
                        PictureProc(FormNameString, controlNameString, ControlPropertyString, FormRecordSouceString, IsPicture)
                    Case Reports.clsConst.CREATE_TYPE.acCommandButton
                        ButtonProc(FormNameString, controlNameString, ControlPropertyString, FormRecordSouceString, IsPicture)
                    Case Reports.clsConst.CREATE_TYPE.acOptionButton
                        RadioProc(FormNameString, controlNameString, ControlPropertyString, FormRecordSouceString)
                    Case Reports.clsConst.CREATE_TYPE.acCheckBox
                        CheckProc(FormNameString, controlNameString, ControlPropertyString, FormRecordSouceString)
                    Case Reports.clsConst.CREATE_TYPE.acFrame
                        FrameProc(FormNameString, controlNameString, ControlPropertyString, FormRecordSouceString, RecordSelectorAfterPositionChangeString, UserSouceString)
                    Case Reports.clsConst.CREATE_TYPE.acTextBox
                        TextProc(FormNameString, controlNameString, ControlPropertyString, FormRecordSouceString)
                    Case Reports.clsConst.CREATE_TYPE.acListBox
                        ListBoxProc(FormNameString, controlNameString, ControlPropertyString, LoadEventProcString1, FormRecordSouceString)
                    Case Reports.clsConst.CREATE_TYPE.acComboBox
                        ComboProc(FormNameString, controlNameString, ControlPropertyString, LoadEventProcString1, FormRecordSouceString)
                    Case Reports.clsConst.CREATE_TYPE.acToggleButton
                        ToguruProc(FormNameString, controlNameString, ControlPropertyString, FormRecordSouceString)
                    Case Reports.clsConst.CREATE_TYPE.acTabPage
                        TabPageProc(FormNameString, controlNameString, ControlPropertyString, FormRecordSouceString)
                End Select

                'プロパティの取得
                controlPropertyDs = Saccess.GetControlPropertyList(FormNameString, controlNameString, Type)
                ' Every property row becomes "Me.control.NewName = value". Only vbVarType 8 is
                ' quoted, and StringChange doubles its quotes first. All other types are copied as
                ' raw text, so those values must already be valid VB expressions.
                For cnt2 = 0 To controlPropertyDs.Tables("PropertyList").Rows.Count - 1
                    DrProperty = controlPropertyDs.Tables("PropertyList").Rows(cnt2)
                    ControlPropertyString += "        Me." + controlNameString + "." & DrProperty("NewPropertyName") & " = "
                    Select Case DrProperty("vbVarType")
                        Case 2, 3
                            ControlPropertyString += DrProperty("Value")
                        Case 8
                            ControlPropertyString += """" + StringChange(DrProperty("Value")) + """"
                        Case 11
                            ControlPropertyString += DrProperty("Value")
                        Case Else
                            ControlPropertyString += DrProperty("Value")
                    End Select
                    ControlPropertyString += vbCrLf
                Next

            Next
            ' SuspendLayout calls are appended after all New statements, so each container already
            ' exists when it is suspended.
            For controlGroupCnt = 0 To ContainerControlArray.Count - 1
                ControlNewString += "        Me." & ContainerControlArray(controlGroupCnt) & ".SuspendLayout()" + vbCrLf
            Next

            '縦の長さ
            Dim VLong As Integer = 0

            ' A bound form gets a RecordSelector docked at the bottom. VLong adds the selector's
            ' 16-pixel height to the client size, so the sections are not covered. The selector is
            ' placed at the sum of the three section heights; for example, 720 + 2880 + 720 twips
            ' gives 288.
            If IsRecordSelector Then
                VLong = 16

                FriendWithEvents += "    Friend WithEvents RecordSelector1 As " + Com.ProjectName + ".RecordSelector" + vbCrLf
                ControlNewString += "        Me.RecordSelector1 = New " + Com.ProjectName + ".RecordSelector" + vbCrLf
                ControlPropertyString += "        '" + vbCrLf
                ControlPropertyString += "        'RecordSelector1" + vbCrLf
                ControlPropertyString += "        '" + vbCrLf
                ControlPropertyString += "        Me.RecordSelector1.DataSetSorce = Nothing" + vbCrLf
                ControlPropertyString += "        Me.RecordSelector1.Dock = System.Windows.Forms.DockStyle.Bottom" + vbCrLf
                ControlPropertyString += "        Me.RecordSelector1.Name = ""RecordSelector1""" + vbCrLf
                ControlPropertyString += "        Me.RecordSelector1.TableName = Nothing" + vbCrLf
                ControlPropertyString += "        Me.RecordSelector1.TabStop = False" + vbCrLf
                ControlPropertyString += "        Me.RecordSelector1.Size = New System.Drawing.Size(360, 16)" + vbCrLf
                intWork = TwipToPixcel(dr("Form_Heder_Height") + dr("Form_Detail_Height") + dr("Form_Footer_Height"))
                ControlPropertyString += "        Me.RecordSelector1.Location = New System.Drawing.Point(0, " & intWork & ")" + vbCrLf
                If Not IsNavigateButton Then
                    ControlPropertyString += "        Me.RecordSelector1.Visible = False" + vbCrLf
                End If

                ' Each form contributes one Case block to the @@OpenForm@@ Select in the helper
                ' class. The generated text uses Where, Filter, WindowMode, WindowType and
                ' FormObjects without declaring them, so they must exist wherever it is
                ' substituted. Bound forms apply the filter and window mode; unbound forms are
                ' simply shown.
                OpenFormString += "            Case """ + FormNameString + """" & vbCrLf
                OpenFormString += "                Dim formObj As New  " + FormNameString & vbCrLf
                OpenFormString += "                formObj.Filter = Where  " + vbCrLf
                OpenFormString += "                If Filter <> """" Then " + vbCrLf
                OpenFormString += "                    formObj.RecordSource = Filter " + vbCrLf
                OpenFormString += "                End If" + vbCrLf
                OpenFormString += "                If WindowMode = WindowType.acDialog Then" + vbCrLf
                OpenFormString += "                    formObj.MinimizeBox = False" + vbCrLf
                OpenFormString += "                    formObj.MaximizeBox = False" + vbCrLf
                OpenFormString += "                ElseIf WindowMode = WindowType.acIcon Then" + vbCrLf
                OpenFormString += "                    formObj.WindowState = FormWindowState.Minimized" + vbCrLf
                OpenFormString += "                End If" + vbCrLf
                OpenFormString += "                If WindowMode <> WindowType.acHidden Then" + vbCrLf
                OpenFormString += "                    formObj.Show()" + vbCrLf
                OpenFormString += "                End If" + vbCrLf
                OpenFormString += "                FormObjects.Add(formObj)" + vbCrLf
            Else
                OpenFormString += "            Case """ + FormNameString + """" & vbCrLf
                OpenFormString += "                Dim formObj As New  " + FormNameString & vbCrLf
                OpenFormString += "                formObj.Show()" + vbCrLf
                OpenFormString += "                FormObjects.Add(formObj)" + vbCrLf
            End If
            ' An empty value and the text "(なし)" both mean no form picture. When a picture is
            ' present, the header and footer panels become Transparent.
            FormPictureString = Saccess.GetFormProperty(FormNameString, "-1", "Picture")
            If Not FormPictureString = "" And Not FormPictureString = "(なし)" Then
                IsFormPicture = True
            Else
                IsFormPicture = False
            End If
            ' A header panel is created when the header has height or holds controls. It is
            ' anchored top, left and right, spans the form width at the top, and receives the
            ' header controls queued above.
            If Not dr("Form_Heder_Height") = 0 Or Not vSectionHeader.Count = 0 Then
                FriendWithEvents += "    Friend WithEvents PanelHeader As System.Windows.Forms.Panel " + vbCrLf
                ControlNewString += "        Me.PanelHeader = New System.Windows.Forms.Panel" + vbCrLf
                ControlPropertyString += "        '" + vbCrLf
                ControlPropertyString += "        'PanelHeader" + vbCrLf
                ControlPropertyString += "        '" + vbCrLf
                ControlPropertyString += "        Me.PanelHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _" + vbCrLf
                ControlPropertyString += "                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)" + vbCrLf
                For RC = 0 To vSectionHeader.Count - 1
                    ControlPropertyString += "        Me.PanelHeader.Controls.Add(" & vSectionHeader(RC) & ")" + vbCrLf
                Next
                If dr("Form_Heder_Color") > 0 And Not IsFormPicture Then
                    ChangeRGB(dr("Form_Heder_Color"), r, g, intWork)
                    ControlPropertyString += "        Me.PanelHeader.BackColor = System.Drawing.Color.FromArgb(CType(" + r.ToString + ", Byte), CType(" + g.ToString + ", Byte), CType(" + intWork.ToString + ", Byte))" + vbCrLf
                ElseIf IsFormPicture Then
                    ControlPropertyString += "        Me.PanelHeader.BackColor = System.Drawing.Color.Transparent" & vbCrLf
                Else
                    ControlPropertyString += "        Me.PanelHeader.BackColor = System.Drawing.SystemColors.Control" & vbCrLf
                End If
                ControlPropertyString += "        Me.PanelHeader.Location = New System.Drawing.Point(0, 0)" + vbCrLf
                ControlPropertyString += "        Me.PanelHeader.Name = ""PanelHeader""" + vbCrLf
                ControlWidth = TwipToPixcel(dr("Form_Width"))
                ControlHeight = TwipToPixcel(dr("Form_Heder_Height"))
                ControlPropertyString += "        Me.PanelHeader.Size = New System.Drawing.Size(" + ControlWidth.ToString + ", " + ControlHeight.ToString + ")" + vbCrLf
                ' The panel joins the list added to the form's Controls, after the detail
                ' controls.
                nomalControlArray.Add("Me.PanelHeader")
            End If
            ' Built like the header panel but anchored to the bottom, and it receives the footer
            ' controls queued above.
            If Not dr("Form_Footer_Height") = 0 Or Not vSectionFooter.Count = 0 Then
                FriendWithEvents += "    Friend WithEvents PanelFooter As System.Windows.Forms.Panel " + vbCrLf
                ControlNewString += "        Me.PanelFooter = New System.Windows.Forms.Panel" + vbCrLf
                ControlPropertyString += "        '" + vbCrLf
                ControlPropertyString += "        'PanelFooter" + vbCrLf
                ControlPropertyString += "        '" + vbCrLf

                ControlPropertyString += "        Me.PanelFooter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _" + vbCrLf
                ControlPropertyString += "                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)" + vbCrLf
                For RC = 0 To vSectionFooter.Count - 1
                    ControlPropertyString += "        Me.PanelFooter.Controls.Add(" & vSectionFooter(RC) & ")" + vbCrLf
                Next
                If dr("Form_Footer_Color") > 0 And Not IsFormPicture Then
                    ChangeRGB(dr("Form_Footer_Color"), r, g, intWork)
                    ControlPropertyString += "        Me.PanelFooter.BackColor = System.Drawing.Color.FromArgb(CType(" + r.ToString + ", Byte), CType(" + g.ToString + ", Byte), CType(" + intWork.ToString + ", Byte))" + vbCrLf
                ElseIf IsFormPicture Then
                    ControlPropertyString += "        Me.PanelFooter.BackColor = System.Drawing.Color.Transparent" & vbCrLf
                Else
                    ControlPropertyString += "        Me.PanelFooter.BackColor = System.Drawing.SystemColors.Control" & vbCrLf
                End If
                ' The footer is placed below the header and detail sections; for example, 720 +
                ' 2880 twips gives a y position of 240.
                ControlHeight = TwipToPixcel(dr("Form_Heder_Height") + dr("Form_Detail_Height"))
                ControlPropertyString += "        Me.PanelFooter.Location = New System.Drawing.Point(0, " & ControlHeight & ")" + vbCrLf
                ControlPropertyString += "        Me.PanelFooter.Name = ""PanelFooter""" + vbCrLf
                ControlWidth = TwipToPixcel(dr("Form_Width"))
                ControlHeight = TwipToPixcel(dr("Form_Footer_Height"))
                ControlPropertyString += "        Me.PanelFooter.Size = New System.Drawing.Size(" + ControlWidth.ToString + ", " + ControlHeight.ToString + ")" + vbCrLf
                nomalControlArray.Add("Me.PanelFooter")
            End If


            'Dsを書く
            DataSetInstanceString = FormRecordSouceString + "1"
            ' The instance field is the data set name plus "1", e.g. OrdersDataSet1, qualified by
            ' the project name. The control bindings and AddNavigateSource use the same name.
            If Not FormRecordSouceString = "" Then
                FriendWithEvents += "    Friend WithEvents " + DataSetInstanceString + " As " + Com.ProjectName + "." + FormRecordSouceString + vbCrLf
                ControlNewString += "        Me." + DataSetInstanceString + " = New " & Com.ProjectName & "." & FormRecordSouceString & vbCrLf

            End If
            ' These tests repeat the panel-creation tests, so every SuspendLayout here matches a
            ' ResumeLayout below and only names a panel that was declared.
            If Not dr("Form_Heder_Height") = 0 Or Not vSectionHeader.Count = 0 Then
                ControlNewString += "        Me.PanelHeader.SuspendLayout()" + vbCrLf
            End If
            If Not dr("Form_Footer_Height") = 0 Or Not vSectionFooter.Count = 0 Then
                ControlNewString += "        Me.PanelFooter.SuspendLayout()" + vbCrLf
            End If
            ' BeginInit pairs with the EndInit near the end under the same test. The data set name
            ' and the ja-JP locale are set between the two calls.
            If Not FormRecordSouceString = "" Then
                ControlNewString += "        CType(Me." + DataSetInstanceString + ", System.ComponentModel.ISupportInitialize).BeginInit()" + vbCrLf
                ControlPropertyString += "        '" + vbCrLf
                ControlPropertyString += "        '" + DataSetInstanceString + vbCrLf
                ControlPropertyString += "        '" + vbCrLf
                ControlPropertyString += "        Me." + DataSetInstanceString + ".DataSetName = """ + FormRecordSouceString + """" + vbCrLf
                ControlPropertyString += "        Me." + DataSetInstanceString + ".Locale = New System.Globalization.CultureInfo(""ja-JP"")" + vbCrLf
            End If

            ControlPropertyString += "        '" + vbCrLf
            ControlPropertyString += "        '" & FormNameString & vbCrLf
            ControlPropertyString += "        '" + vbCrLf
            ControlPropertyString += "        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)" + vbCrLf

            ' Reads the "$this.BackgroundImage" key, which CreateResx writes from the form row's
            ' BitMap_FileName. Setting IsPicture makes sure the resources variable gets declared.
            If Not FormPictureString = "" And Not FormPictureString = "(なし)" Then
                ControlPropertyString += "        Me.BackgroundImage = CType(resources.GetObject(""$this.BackgroundImage""), System.Drawing.Image)" + vbCrLf
                IsPicture = True
            End If

            ' Only a positive detail color is written; a value of 0 keeps the default form color.
            If dr("Form_Detail_Color") > 0 Then
                ChangeRGB(dr("Form_Detail_Color"), r, g, intWork)
                ControlPropertyString += "        Me.BackColor = System.Drawing.Color.FromArgb(CType(" + r.ToString + ", Byte), CType(" + g.ToString + ", Byte), CType(" + intWork.ToString + ", Byte))" + vbCrLf
            End If


            ' r and g are reused here for the client width and height. For example, a 7200-twip
            ' form whose sections total 4320 twips, plus a RecordSelector, gives Size(480, 304).
            r = TwipToPixcel(dr("Form_Width"))
            g = TwipToPixcel(dr("Form_Heder_Height") + dr("Form_Detail_Height") + dr("Form_Footer_Height")) + VLong
            ControlPropertyString += "        Me.ClientSize = New System.Drawing.Size(" + r.ToString + "," + g.ToString + ")" + vbCrLf
            ' The RecordSelector is added first. The ordinary list follows, with the header and
            ' footer panels at its end.
            If IsRecordSelector Then
                ControlPropertyString += "        Me.Controls.Add(Me.RecordSelector1)" + vbCrLf
            End If

            For RC = 0 To nomalControlArray.Count - 1
                ControlPropertyString += "        Me.Controls.Add(" & nomalControlArray(RC) & ")" + vbCrLf
            Next

            ControlPropertyString += "        Me.Name =""" & FormNameString & """" + vbCrLf

            'フォームのプロパティの取得
            formPropertyDs = Saccess.GetFormPropertyList(FormNameString, Type)
            ' Form-level properties follow the same vbVarType rule as control properties: only
            ' type 8 is quoted.
            For cnt2 = 0 To formPropertyDs.Tables("PropertyList").Rows.Count - 1
                DrProperty = formPropertyDs.Tables("PropertyList").Rows(cnt2)
                ControlPropertyString += "        Me." & DrProperty("NewPropertyName") & " = "
                Select Case DrProperty("vbVarType")
                    Case 2, 3
                        ControlPropertyString += DrProperty("Value")
                    Case 8
                        ControlPropertyString += """" + StringChange(DrProperty("Value")) + """"
                    Case 11
                        ControlPropertyString += DrProperty("Value")
                    Case Else
                        ControlPropertyString += DrProperty("Value")
                End Select
                ControlPropertyString += vbCrLf
            Next
            ' Layout is resumed in the order it was suspended: containers first, then panels, then
            ' the data set EndInit and finally the form itself.
            For controlGroupCnt = 0 To ContainerControlArray.Count - 1
                ControlPropertyString += "        Me." & ContainerControlArray(controlGroupCnt) & ".ResumeLayout(False)" + vbCrLf
            Next

            If Not dr("Form_Heder_Height") = 0 Or Not vSectionHeader.Count = 0 Then
                ControlPropertyString += "        Me.PanelHeader.ResumeLayout(False)" + vbCrLf
            End If
            If Not dr("Form_Footer_Height") = 0 Or Not vSectionFooter.Count = 0 Then
                ControlPropertyString += "        Me.PanelFooter.ResumeLayout(False)" + vbCrLf
            End If
            If Not FormRecordSouceString = "" Then
                ControlPropertyString += "        CType(Me." + DataSetInstanceString + ", System.ComponentModel.ISupportInitialize).EndInit()" + vbCrLf
            End If
            ControlPropertyString += "        Me.ResumeLayout(False)" + vbCrLf
            ' The resources declaration is placed before all New statements, because the image
            ' lines written by PictureProc and ButtonProc and the background image line refer to
            ' it. When no image was seen, the declaration is left out entirely.
            If IsPicture Then
                ControlNewString = "        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(" & FormNameString & "))" + vbCrLf & ControlNewString
            End If
            ' The designer placeholders are filled now. The remaining placeholders wait for
            ' VBSourceChange, which receives the private declarations, the load-event code and the
            ' user source.
            FormVB_String = FormVB_String.Replace("@@FriendWithEvents@@", FriendWithEvents)
            FormVB_String = FormVB_String.Replace("@@ControlNew@@", ControlNewString)
            FormVB_String = FormVB_String.Replace("@@ControlProperty@@", ControlPropertyString)
            ' Bound forms get private fields for the record source, filter, sort order and current
            ' row. The navigation code from SelectorSource.txt is appended to the user source
            ' before translation.
            If IsRecordSelector Then
                PrivateDimString += "    Private RecordSourceString As String = """"" + vbCrLf
                PrivateDimString += "    Private FilterString As String = """"" + vbCrLf
                PrivateDimString += "    Private OrderByString As String = """"" + vbCrLf
                PrivateDimString += "    Private CurrentRow As DataRow" + vbCrLf
                AddNavigateSource(FormNameString, UserSouceString, FormRecordSouceString, RecordSelectorAfterPositionChangeString)

            End If

            'VBソースに変換する
            VbChange = New VBSourceChange(Com, FormNameString, Saccess.GetFormSource(FormNameString), PrivateDimString, LoadEventProcString1, LoadEventProcString2, UserSouceString)

            ' Translate produces the four pieces that are read back and substituted below,
            ' replacing the texts built above.
            VbChange.Translate()
            PrivateDimString = VbChange.PrivateDim
            LoadEventProcString1 = VbChange.LoadEventProc1
            LoadEventProcString2 = VbChange.LoadEventProc2
            UserSouceString = VbChange.UserSource

            FormVB_String = FormVB_String.Replace("@@PrivateDim@@", PrivateDimString)
            FormVB_String = FormVB_String.Replace("@@LoadEventProc1@@", LoadEventProcString1)
            FormVB_String = FormVB_String.Replace("@@LoadEventProc2@@", LoadEventProcString2)
            FormVB_String = FormVB_String.Replace("@@UserSource@@", UserSouceString)
            Dim strFile As String
            ' The form file is named after the form and is overwritten on each run.
            strFile = Com.OutputPath + "\" & FormNameString & ".vb"
            StrmTextWriter = New StreamWriter(strFile, False, System.Text.Encoding.GetEncoding(932))
            StrmTextWriter.Write(FormVB_String)
            StrmTextWriter.Close()

        Next

    End Sub
    ''' <summary>
    ''' Writes one .vb file per module row, wrapping the source translated by VBSourceChange in
    ''' ModuleVB.txt. The same empty string is passed for the private declaration and both
    ''' load-event arguments, and only UserSource is read back. Progress moves from 65 towards 75;
    ''' with 4 modules it shows 67, 70, 72 and 75.
    ''' </summary>
    Private Sub CreateModule(ByVal Ds As DataSet)
        Dim i As Integer
        Dim Dr As System.Data.DataRow
        Dim Saccess As New MDBAccess(Com)
        Dim PrivateDimString As String
        Dim UserSouceString As String = ""
        Dim VbChange As VBSourceChange
        Dim ReadStreamReader As StreamReader
        Dim WriteStreamWriter As StreamWriter
        Dim File_TemplateString As String

        Dim ModuleVB_String As String
        Dim ProgramString As String
        For i = 0 To Ds.Tables("ModuleList").Rows.Count - 1
            Dr = Ds.Tables("ModuleList").Rows(i)
            ' The template is reread for each module because Replace consumes its placeholders.
            File_TemplateString = Com.TemplatePath + "ModuleVB.txt"
            ReadStreamReader = New StreamReader(File_TemplateString, System.Text.Encoding.GetEncoding(932))
            ModuleVB_String = ReadStreamReader.ReadToEnd()
            ReadStreamReader.Close()

            PrivateDimString = ""

            Dim ModuleNameString = Dr("Module_Name")
            pgPos = 65 + 10 * (i + 1) \ Ds.Tables("ModuleList").Rows.Count
            setPgBar("モジュール " & ModuleNameString & "を処理しています")
            ProgramString = Saccess.GetModuleSource(ModuleNameString)

            UserSouceString = ""
            VbChange = New VBSourceChange(Com, ModuleNameString, ProgramString, PrivateDimString, PrivateDimString, PrivateDimString, UserSouceString)
            VbChange.Translate()
            UserSouceString = VbChange.UserSource

            ModuleVB_String = ModuleVB_String.Replace("@@ModuleName@@", CStr(ModuleNameString))
            ModuleVB_String = ModuleVB_String.Replace("@@UserSource@@", UserSouceString)

            ' ProgramString is reused: it held the module source and now holds the output path.
            ProgramString = Com.OutputPath + "\" & ModuleNameString & ".vb"
            WriteStreamWriter = New StreamWriter(ProgramString, False, System.Text.Encoding.GetEncoding(932))
            WriteStreamWriter.Write(ModuleVB_String)
            WriteStreamWriter.Close()


        Next

    End Sub

    ''' <summary>
    ''' Appends the navigation code from SelectorSource.txt to UserSourceString, filling in the form
    ''' name, the data set instance (name plus "1"), the quoted table name and the position-change
    ''' code. The table name passed is the data set name itself.
    ''' RecordSelectorAfterPositionChangeString is ByVal, so the added CurrentRow line goes only
    ''' into this template and leaves the caller's text unchanged.
    ''' </summary>
    Private Sub AddNavigateSource(ByVal FormNameString As String, ByRef UserSourceString As String,
                                        ByVal DatasetName As String, ByVal RecordSelectorAfterPositionChangeString As String)

        Dim NavigateSouce_TemplateString As String

        NavigateSouce_TemplateString = Com.TemplatePath + "SelectorSource.txt"

        Dim strmTextReader As New StreamReader(NavigateSouce_TemplateString, System.Text.Encoding.GetEncoding(932))
        Dim NavigateSouce_String As String = strmTextReader.ReadToEnd()
        strmTextReader.Close()

        ' Appended after any FrameControlSet lines from FrameProc, with no line break after it, so
        ' it is the last statement written at that spot.
        RecordSelectorAfterPositionChangeString += "        CurrentRow = Row"
        'フォームの変換

        NavigateSouce_String = NavigateSouce_String.Replace("@@@FormName@@@", FormNameString)
        ' These placeholders use three @ signs, unlike the double-@ placeholders elsewhere.
        NavigateSouce_String = NavigateSouce_String.Replace("@@@DataSetName@@@", DatasetName + "1")
        NavigateSouce_String = NavigateSouce_String.Replace("@@@TableName@@@", """" + DatasetName + """")
        NavigateSouce_String = NavigateSouce_String.Replace("@@@RecordSelectorAfterPositionChange@@@", RecordSelectorAfterPositionChangeString)

        UserSourceString += NavigateSouce_String

    End Sub

    ''' <summary>
    ''' Maps the label's border and alignment. A positive SpecialEffect gives Fixed3D and takes
    ''' precedence over BorderStyle; otherwise a positive BorderStyle gives FixedSingle. TextAlign 2
    ''' and 3 map to top-centre and top-right; 0, 1 and other values write nothing.
    ''' </summary>
    Private Sub LabelProc(ByVal FormNameString As String,
                             ByVal ControlName As String, ByRef ControlPropertyString As String,
                             ByVal FormRecordSouceString As String)
        Dim Saccess As New MDBAccess(Com)
        Dim ControlTextAlign As Integer
        Dim SpecialEffect As Integer
        Dim BorderStyleInt As Integer

        SpecialEffect = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "SpecialEffect"))
        If SpecialEffect > 0 Then
            ControlPropertyString += "        Me." & ControlName & ".BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D" + vbCrLf
        Else
            BorderStyleInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BorderStyle"))
            If BorderStyleInt > 0 Then
                Dim BorderWidthInt As Integer
                BorderWidthInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BorderWidth"))
                ControlPropertyString += "        Me." & ControlName & ".BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle" + vbCrLf
            End If
        End If

        ControlTextAlign = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "TextAlign"))
        If ControlTextAlign > 0 Then
            Select Case ControlTextAlign
                Case 2
                    ControlPropertyString += "        Me." & ControlName & ".TextAlign = System.Drawing.ContentAlignment.TopCenter" + vbCrLf
                Case 3
                    ControlPropertyString += "        Me." & ControlName & ".TextAlign = System.Drawing.ContentAlignment.TopRight" + vbCrLf
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Applies the same border rule as LabelProc to a box. A positive SpecialEffect gives Fixed3D;
    ''' otherwise a positive BorderStyle gives FixedSingle; otherwise nothing is written.
    ''' </summary>
    Private Sub BoxProc(ByVal FormNameString As String,
                             ByVal ControlName As String, ByRef ControlPropertyString As String,
                             ByVal FormRecordSouceString As String)
        Dim Saccess As New MDBAccess(Com)
        Dim SpecialEffect As Integer
        Dim BorderStyleInt As Integer

        SpecialEffect = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "SpecialEffect"))
        If SpecialEffect > 0 Then
            ControlPropertyString += "        Me." & ControlName & ".BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D" + vbCrLf
        Else
            BorderStyleInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BorderStyle"))
            If BorderStyleInt > 0 Then
                Dim BorderWidthInt As Integer
                BorderWidthInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BorderWidth"))
                ControlPropertyString += "        Me." & ControlName & ".BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle" + vbCrLf
            End If
        End If

    End Sub

    ''' <summary>
    ''' Sets the border as LabelProc does and loads the image from the resource key
    ''' "&lt;control&gt;.Image", which CreateResx writes for controls with a BitMap_FileName. It
    ''' also sets IsPicture, so CreateFormVB declares the resources manager.
    ''' </summary>
    Private Sub PictureProc(ByVal FormNameString As String,
                             ByVal ControlName As String, ByRef ControlPropertyString As String,
                             ByVal FormRecordSouceString As String, ByRef IsPicture As Boolean)
        Dim Saccess As New MDBAccess(Com)
        Dim SpecialEffect As Integer
        Dim BorderStyleInt As Integer
        Dim PictureSizeInt As Integer
        Dim AlignmentInt As Integer

        SpecialEffect = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "SpecialEffect"))
        If SpecialEffect > 0 Then
            ControlPropertyString += "        Me." & ControlName & ".BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D" + vbCrLf
        Else
            BorderStyleInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BorderStyle"))
            If BorderStyleInt > 0 Then
                Dim BorderWidthInt As Integer
                BorderWidthInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BorderWidth"))
                ControlPropertyString += "        Me." & ControlName & ".BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle" + vbCrLf
            End If
        End If

        PictureSizeInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "SizeMode"))

        AlignmentInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "PictureAlignment"))
        ControlPropertyString += "        Me." & ControlName & ".Image = CType(resources.GetObject(""" & ControlName & ".Image""), System.Drawing.Image)" + vbCrLf
        ' SizeMode 0 with PictureAlignment 2 centres the image, and SizeMode 1 or 3 stretches it.
        ' Every other combination keeps the PictureBox default.
        If PictureSizeInt = 0 And AlignmentInt = 2 Then
            ControlPropertyString += "        Me." & ControlName & ".SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage" + vbCrLf
        ElseIf PictureSizeInt = 1 Or PictureSizeInt = 3 Then
            ControlPropertyString += "        Me." & ControlName & ".SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage" + vbCrLf
        End If
        IsPicture = True

    End Sub
    ''' <summary>
    ''' A command button whose Picture property reads "(ビットマップ)" gets an empty text and an image
    ''' from the resources, and IsPicture is set. Any other value uses the Caption as the button
    ''' text, made fit for a quoted literal by StringChange.
    ''' </summary>
    Private Sub ButtonProc(ByVal FormNameString As String,
                             ByVal ControlName As String, ByRef ControlPropertyString As String,
                             ByVal FormRecordSouceString As String, ByRef IsPicture As Boolean)
        Dim Saccess As New MDBAccess(Com)
        Dim bmpString As String
        Dim CaptionString As String
        bmpString = Saccess.GetControlProperty(FormNameString, ControlName, "Picture")
        If bmpString = "(ビットマップ)" Then
            ControlPropertyString += "        Me." + ControlName + ".Text = """"" + vbCrLf
            ControlPropertyString += "        Me." & ControlName & ".Image = CType(resources.GetObject(""" & ControlName & ".Image""), System.Drawing.Image)" + vbCrLf
            IsPicture = True
        Else
            CaptionString = Saccess.GetControlProperty(FormNameString, ControlName, "Caption")
            ControlPropertyString += "        Me." + ControlName + ".Text = """ + StringChange(CaptionString) + """" + vbCrLf
        End If
    End Sub
    ''' <summary>
    ''' Binds the text box, then maps its border, IME mode, alignment and Enter-key behaviour. The
    ''' binding is written only for a plain field name on a bound form: an empty source, "-1", any
    ''' source containing "=" and an unbound form are skipped. For example, field CustomerName on
    ''' data set OrdersDataSet binds Text to Me.OrdersDataSet1 with the member
    ''' "OrdersDataSet.CustomerName".
    ''' </summary>
    Private Sub TextProc(ByVal FormNameString As String,
                             ByVal ControlName As String, ByRef ControlPropertyString As String,
                             ByVal FormRecordSouceString As String)
        Dim Saccess As New MDBAccess(Com)
        Dim ControlTextAlign As Integer
        Dim SpecialEffect As Integer
        Dim BorderStyleInt As Integer
        Dim ControlSourceString As String
        Dim ImeModeInt As Integer
        Dim EnterKeyString As String
        Dim ScrollBarsInt As Integer

        ControlSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "ControlSource")
        If Not ControlSourceString = "" And Not ControlSourceString = "-1" And Not FormRecordSouceString = "" Then
            Dim DataSetInstanceString = FormRecordSouceString + "1"
            If InStr(ControlSourceString, "=") = 0 Then
                ControlPropertyString += "        Me." & ControlName & ".DataBindings.Add(New System.Windows.Forms.Binding(""Text"", Me." & DataSetInstanceString & ", """ & FormRecordSouceString & "." & ControlSourceString & """))" + vbCrLf
            End If
        End If

        SpecialEffect = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "SpecialEffect"))
        If SpecialEffect > 0 Then
            ControlPropertyString += "        Me." & ControlName & ".BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D" + vbCrLf
        Else
            BorderStyleInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BorderStyle"))
            If BorderStyleInt > 0 Then
                Dim BorderWidthInt As Integer
                BorderWidthInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BorderWidth"))
                ControlPropertyString += "        Me." & ControlName & ".BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle" + vbCrLf
            End If
        End If

        ' IME values 1 to 8 map in order to On, Off, Disable, Hiragana, Katakana, KatakanaHalf,
        ' AlphaFull and Alpha. 0 and any other value leave the default.
        ImeModeInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "ImeMode"))
        Select Case ImeModeInt
            Case 1
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.On" + vbCrLf
            Case 2
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.Off" + vbCrLf
            Case 3
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.Disable" + vbCrLf
            Case 4
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.Hiragana" + vbCrLf
            Case 5
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.Katakana" + vbCrLf
            Case 6
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf" + vbCrLf
            Case 7
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.AlphaFull" + vbCrLf
            Case 8
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.Alpha" + vbCrLf
        End Select

        ' Alignment 2 and 3 map to centre and right; any other value writes nothing.
        ControlTextAlign = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "TextAlign"))
        If ControlTextAlign > 0 Then
            Select Case ControlTextAlign
                Case 2
                    ControlPropertyString += "        Me." & ControlName & ".TextAlign = System.Windows.Forms.HorizontalAlignment.Center" + vbCrLf
                Case 3
                    ControlPropertyString += "        Me." & ControlName & ".TextAlign = System.Windows.Forms.HorizontalAlignment.Right" + vbCrLf
            End Select
        End If

        ' Only "True" makes the box multiline, and only then are scroll bars considered: any
        ' non-zero ScrollBars value gives a vertical bar.
        EnterKeyString = Saccess.GetControlProperty(FormNameString, ControlName, "EnterKeyBehavior")
        If EnterKeyString = "True" Then
            ControlPropertyString += "        Me." & ControlName & ".Multiline = True" + vbCrLf
            ScrollBarsInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "ScrollBars"))
            If Not ScrollBarsInt = 0 Then
                ControlPropertyString += "        Me." & ControlName & ".ScrollBars = System.Windows.Forms.ScrollBars.Vertical" + vbCrLf
            End If
        End If

    End Sub


    ''' <summary>
    ''' Maps the IME mode and alignment as TextProc does, then fills the combo box according to
    ''' RowSourceType. The fill code goes into LoadEventProc1String, so it runs in the generated
    ''' load event. Each branch binds SelectedValue to the field under the same rules as TextProc.
    ''' Any other row source type gets no binding and no list.
    ''' </summary>
    Private Sub ComboProc(ByVal FormNameString As String,
                             ByVal ControlName As String, ByRef ControlPropertyString As String,
                             ByRef LoadEventProc1String As String, ByVal FormRecordSouceString As String)
        Dim Saccess As New MDBAccess(Com)
        Dim ControlTextAlign, ImeModeInt, j, i As Integer
        Dim ControlSourceString, RowSourceTypeString, RowSoutceString, ColumnWidthsString, BoundColumnString As String, ColumnCountInt As Integer
        Dim Cnt As Integer, Cnt2 As Integer
        ImeModeInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "ImeMode"))
        Select Case ImeModeInt
            Case 1
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.On" + vbCrLf
            Case 2
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.Off" + vbCrLf
            Case 3
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.Disable" + vbCrLf
            Case 4
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.Hiragana" + vbCrLf
            Case 5
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.Katakana" + vbCrLf
            Case 6
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf" + vbCrLf
            Case 7
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.AlphaFull" + vbCrLf
            Case 8
                ControlPropertyString += "        Me." & ControlName & ".ImeMode = System.Windows.Forms.ImeMode.Alpha" + vbCrLf
        End Select

        ControlTextAlign = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "TextAlign"))
        If ControlTextAlign > 0 Then
            Select Case ControlTextAlign
                Case 2
                    ControlPropertyString += "        Me." & ControlName & ".TextAlign = System.Windows.Forms.HorizontalAlignment.Center" + vbCrLf
                Case 3
                    ControlPropertyString += "        Me." & ControlName & ".TextAlign = System.Windows.Forms.HorizontalAlignment.Right" + vbCrLf
            End Select
        End If
        RowSourceTypeString = Saccess.GetControlProperty(FormNameString, ControlName, "RowSourceType")
        Dim ColumnWidthArray() As String
        Dim RowSourceArray() As String
        ' Value List: RowSource is split on ";" into one flat list, and each run of ColumnCount
        ' items forms one row. The display text is the first item whose ColumnWidths entry is not
        ' "0", and all items of the row form the value array. For example, ColumnCount 2, widths
        ' "0;1440" and RowSource 1;"Apple";2;"Pear" give ("Apple", {"1","Apple"}) and ("Pear",
        ' {"2","Pear"}), with the quotes stripped.
        Select Case RowSourceTypeString
            Case "Value List"
                ControlSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "ControlSource")
                If Not ControlSourceString = "" And Not ControlSourceString = "-1" And Not FormRecordSouceString = "" Then
                    Dim DataSetInstanceString = FormRecordSouceString + "1"
                    If InStr(ControlSourceString, "=") = 0 Then
                        ControlPropertyString += "        Me." & ControlName & ".DataBindings.Add(New System.Windows.Forms.Binding(""SelectedValue"", Me." & DataSetInstanceString & ", """ & FormRecordSouceString & "." & ControlSourceString & """))" + vbCrLf
                    End If
                End If

                ' The counts are converted with CInt, and BoundColumnString receives the converted
                ' number as text, e.g. "1".
                ColumnCountInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "ColumnCount"))
                BoundColumnString = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BoundColumn"))
                ColumnWidthsString = Saccess.GetControlProperty(FormNameString, ControlName, "ColumnWidths")
                RowSoutceString = Saccess.GetControlProperty(FormNameString, ControlName, "RowSource")
                If Not RowSoutceString = "" Then
                    ColumnWidthArray = ColumnWidthsString.Split(New Char() {";"})
                    RowSourceArray = RowSoutceString.Split(New Char() {";"})
                    LoadEventProc1String += "        Dim " & ControlName & "Array As New ArrayList" + vbCrLf
                    For j = 0 To UBound(RowSourceArray) Step ColumnCountInt
                        LoadEventProc1String += "        " & ControlName & "Array.Add(New ItemListData("
                        LoadEventProc1String += """"
                        Cnt2 = 0
                        For Cnt = j To j + ColumnCountInt - 1
                            If Cnt2 > UBound(ColumnWidthArray) Then
                                Exit For
                            End If
                            If Not ColumnWidthArray(Cnt2) = "0" Then
                                LoadEventProc1String += RowSourceArray(Cnt).Replace(ControlChars.Quote, "")
                                Exit For
                            End If
                            Cnt2 += 1
                        Next Cnt
                        LoadEventProc1String += """,New String() {"
                        For Cnt = j To j + ColumnCountInt - 1
                            If Cnt > UBound(RowSourceArray) Then
                                Exit For
                            End If
                            LoadEventProc1String += """" + RowSourceArray(Cnt).Replace(ControlChars.Quote, "") + """"
                            If Not Cnt = j + ColumnCountInt - 1 Then
                                LoadEventProc1String += ","
                            End If
                        Next Cnt
                        LoadEventProc1String += "}))" + vbCrLf
                    Next j
                    LoadEventProc1String += "        " & ControlName & ".DataSource = " & ControlName & "Array" + vbCrLf
                    LoadEventProc1String += "        " & ControlName & ".DisplayMember = ""DisplayData""" + vbCrLf
                    ' ValueMember names ListData plus the bound column number; for example,
                    ' BoundColumn 1 gives "ListData1".
                    LoadEventProc1String += "        " & ControlName & ".ValueMember = ""ListData" & BoundColumnString & """" + vbCrLf
                End If

            ' Table/Query: the generated code asks DBItemListCreate for the rows, passing the
            ' 1-based number of the first column whose width is not "0"; for example, widths
            ' "0;2000" pass 2. The list is bound only when it has items.
            Case "Table/Query"
                ControlSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "ControlSource")
                If Not ControlSourceString = "" And Not ControlSourceString = "-1" And Not FormRecordSouceString = "" Then
                    Dim DataSetInstanceString = FormRecordSouceString + "1"
                    If InStr(ControlSourceString, "=") = 0 Then
                        ControlPropertyString += "        Me." & ControlName & ".DataBindings.Add(New System.Windows.Forms.Binding(""SelectedValue"", Me." & DataSetInstanceString & ", """ & FormRecordSouceString & "." & ControlSourceString & """))" + vbCrLf
                    End If
                End If
                ColumnCountInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "ColumnCount"))
                BoundColumnString = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BoundColumn"))
                ColumnWidthsString = Saccess.GetControlProperty(FormNameString, ControlName, "ColumnWidths")
                RowSoutceString = Saccess.GetControlProperty(FormNameString, ControlName, "RowSource")
                If Not RowSoutceString = "" Then
                    ColumnWidthArray = ColumnWidthsString.Split(New Char() {";"})
                    LoadEventProc1String += "        Dim " & ControlName & "Array As ArrayList" + vbCrLf
                    For i = 0 To ColumnCountInt - 1
                        If ColumnWidthArray.Length > i Then
                            If Not ColumnWidthArray(i) = "0" Then
                                ' The loop stops at the first visible column, so only one column
                                ' number is passed.
                                LoadEventProc1String += "        " & ControlName & "Array = CommonAccessClass.DBItemListCreate(""" & RowSoutceString & """," & i + 1 & ")" + vbCrLf
                                Exit For
                            End If
                        End If
                    Next i
                    LoadEventProc1String += "        If " & ControlName & "Array.Count <> 0 then" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".DataSource = " & ControlName & "Array" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".DisplayMember = ""DisplayData""" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".ValueMember = ""ListData" & BoundColumnString & """" + vbCrLf
                    LoadEventProc1String += "        End If" + vbCrLf
                End If


            ' Field List: FieldListItemListCreate builds the items from the RowSource, and the
            ' value member is always ListData1.
            Case "Field List"
                Dim FieldListSourceString, DataSetInstanceString As String
                ControlSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "ControlSource")
                If Not ControlSourceString = "" And Not ControlSourceString = "-1" And Not FormRecordSouceString = "" Then
                    DataSetInstanceString = FormRecordSouceString + "1"
                    If InStr(ControlSourceString, "=") = 0 Then
                        ControlPropertyString += "        Me." & ControlName & ".DataBindings.Add(New System.Windows.Forms.Binding(""SelectedValue"", Me." & DataSetInstanceString & ", """ & FormRecordSouceString & "." & ControlSourceString & """))" + vbCrLf
                    End If
                End If

                FieldListSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "RowSource")
                If Not FieldListSourceString = "" Then
                    LoadEventProc1String += "        Dim " & ControlName & "Array As ArrayList" + vbCrLf
                    LoadEventProc1String += "        " & ControlName & "Array = CommonAccessClass.FieldListItemListCreate(""" & FieldListSourceString & """)" + vbCrLf
                    LoadEventProc1String += "        If " & ControlName & "Array.Count <> 0 then" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".DataSource = " & ControlName & "Array" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".DisplayMember = ""DisplayData""" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".ValueMember = ""ListData1""" + vbCrLf
                    LoadEventProc1String += "        End If" + vbCrLf
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Sets the list box border as LabelProc does and fills the list according to RowSourceType,
    ''' writing the fill code into LoadEventProc1String. Each branch binds SelectedValue under the
    ''' same rules as TextProc. Unlike ComboProc, a Value List displays every visible column joined
    ''' together, and Table/Query passes all column widths in pixels.
    ''' </summary>
    Private Sub ListBoxProc(ByVal FormNameString As String,
                             ByVal ControlName As String, ByRef ControlPropertyString As String,
                             ByRef LoadEventProc1String As String, ByVal FormRecordSouceString As String)
        Dim Saccess As New MDBAccess(Com)
        Dim i, j, ColumnCountInt As Integer
        Dim SpecialEffect, BorderStyleInt As Integer
        Dim ControlSourceString, RowSourceTypeString, RowSoutceString, ColumnWidthsString, BoundColumnString As String
        Dim TextString As String
        Dim Cnt As Integer, Cnt2 As Integer
        Dim IsComma As Boolean
        SpecialEffect = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "SpecialEffect"))
        If SpecialEffect > 0 Then
            ControlPropertyString += "        Me." & ControlName & ".BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D" + vbCrLf
        Else
            BorderStyleInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BorderStyle"))
            If BorderStyleInt > 0 Then
                Dim BorderWidthInt As Integer
                BorderWidthInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BorderWidth"))
                ControlPropertyString += "        Me." & ControlName & ".BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle" + vbCrLf
            End If
        End If

        RowSourceTypeString = Saccess.GetControlProperty(FormNameString, ControlName, "RowSourceType")
        Dim ColumnWidthArray() As String
        Dim RowSourceArray() As String

        Select Case RowSourceTypeString
            Case "Value List"
                ControlSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "ControlSource")
                If Not ControlSourceString = "" And Not ControlSourceString = "-1" And Not FormRecordSouceString = "" Then
                    Dim DataSetInstanceString = FormRecordSouceString + "1"
                    If InStr(ControlSourceString, "=") = 0 Then
                        ControlPropertyString += "        Me." & ControlName & ".DataBindings.Add(New System.Windows.Forms.Binding(""SelectedValue"", Me." & DataSetInstanceString & ", """ & FormRecordSouceString & "." & ControlSourceString & """))" + vbCrLf
                    End If
                End If
                ColumnCountInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "ColumnCount"))
                BoundColumnString = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BoundColumn"))
                ColumnWidthsString = Saccess.GetControlProperty(FormNameString, ControlName, "ColumnWidths")
                RowSoutceString = Saccess.GetControlProperty(FormNameString, ControlName, "RowSource")
                ColumnWidthArray = ColumnWidthsString.Split(New Char() {";"})
                RowSourceArray = RowSoutceString.Split(New Char() {";"})
                If Not RowSoutceString = "" Then
                    LoadEventProc1String += "        Dim " & ControlName & "Array As New ArrayList" + vbCrLf
                    For j = 0 To UBound(RowSourceArray) Step ColumnCountInt
                        LoadEventProc1String += "        " & ControlName & "Array.Add(New ItemListData("
                        LoadEventProc1String += """"
                        Cnt2 = 0
                        IsComma = False
                        ' Visible columns are joined with a tab in the generated literal. For
                        ' example, widths "0;1440;1440" and the row 1;A;B display "A" & vbTab &
                        ' "B", while the values stay {"1","A","B"}.
                        For Cnt = j To j + ColumnCountInt - 1
                            If Cnt2 > UBound(ColumnWidthArray) Then
                                Exit For
                            End If
                            If Not ColumnWidthArray(Cnt2) = "0" Then
                                If IsComma Then
                                    LoadEventProc1String += """ & vbTab & """
                                End If
                                LoadEventProc1String += RowSourceArray(Cnt).Replace(ControlChars.Quote, "")
                                IsComma = True
                            End If
                            Cnt2 += 1
                        Next Cnt
                        LoadEventProc1String += """,New String() {"
                        For Cnt = j To j + ColumnCountInt - 1
                            If Cnt > UBound(RowSourceArray) Then
                                Exit For
                            End If
                            LoadEventProc1String += """" + RowSourceArray(Cnt).Replace(ControlChars.Quote, "") + """"
                            If Not Cnt = j + ColumnCountInt - 1 Then
                                LoadEventProc1String += ","
                            End If
                        Next Cnt
                        LoadEventProc1String += "}))" + vbCrLf
                    Next j
                    LoadEventProc1String += "        " & ControlName & ".DataSource = " & ControlName & "Array" + vbCrLf
                    LoadEventProc1String += "        " & ControlName & ".DisplayMember = ""DisplayData""" + vbCrLf
                    LoadEventProc1String += "        " & ControlName & ".ValueMember = ""ListData" & BoundColumnString & """" + vbCrLf
                End If
            Case "Table/Query"
                ControlSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "ControlSource")
                If Not ControlSourceString = "" And Not ControlSourceString = "-1" And Not FormRecordSouceString = "" Then
                    Dim DataSetInstanceString = FormRecordSouceString + "1"
                    If InStr(ControlSourceString, "=") = 0 Then
                        ControlPropertyString += "        Me." & ControlName & ".DataBindings.Add(New System.Windows.Forms.Binding(""SelectedValue"", Me." & DataSetInstanceString & ", """ & FormRecordSouceString & "." & ControlSourceString & """))" + vbCrLf
                    End If
                End If
                ColumnCountInt = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "ColumnCount"))
                BoundColumnString = CInt(Saccess.GetControlProperty(FormNameString, ControlName, "BoundColumn"))
                ColumnWidthsString = Saccess.GetControlProperty(FormNameString, ControlName, "ColumnWidths")
                RowSoutceString = Saccess.GetControlProperty(FormNameString, ControlName, "RowSource")
                If Not RowSoutceString = "" Then
                    ColumnWidthArray = ColumnWidthsString.Split(New Char() {";"})
                    LoadEventProc1String += "        Dim " & ControlName & "Array As ArrayList" + vbCrLf
                    TextString = ""
                    ' Only numeric width entries are converted to pixels, and the trailing comma
                    ' is trimmed; for example, "0;1440;720" becomes New Integer() {0,96,48}.
                    For i = 0 To UBound(ColumnWidthArray)
                        If IsNumeric(ColumnWidthArray(i)) Then
                            TextString += CStr(TwipToPixcel(CInt(ColumnWidthArray(i))))
                            TextString += ","
                        End If
                    Next
                    If Right(TextString, 1) = "," Then
                        TextString = Left(TextString, TextString.Length - 1)
                    End If
                    LoadEventProc1String += "        " & ControlName & "Array = CommonAccessClass.DBItemListCreate(""" & RowSoutceString & """,New Integer() {" + TextString + "})" + vbCrLf
                    LoadEventProc1String += "        If " & ControlName & "Array.Count <> 0 then" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".DataSource = " & ControlName & "Array" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".DisplayMember = ""DisplayData""" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".ValueMember = ""ListData" & BoundColumnString & """" + vbCrLf
                    LoadEventProc1String += "        End If" + vbCrLf
                End If


            Case "Field List"
                Dim FieldListSourceString, DataSetInstanceString As String
                ControlSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "ControlSource")
                If Not ControlSourceString = "" And Not ControlSourceString = "-1" And Not FormRecordSouceString = "" Then
                    DataSetInstanceString = FormRecordSouceString + "1"
                    If InStr(ControlSourceString, "=") = 0 Then
                        ControlPropertyString += "        Me." & ControlName & ".DataBindings.Add(New System.Windows.Forms.Binding(""SelectedValue"", Me." & DataSetInstanceString & ", """ & FormRecordSouceString & "." & ControlSourceString & """))" + vbCrLf
                    End If
                End If
                FieldListSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "RowSource")
                If Not FieldListSourceString = "" Then
                    LoadEventProc1String += "        Dim " & ControlName & "Array As ArrayList" + vbCrLf
                    LoadEventProc1String += "        " & ControlName & "Array = CommonAccessClass.FieldListItemListCreate(""" & FieldListSourceString & """)" + vbCrLf
                    LoadEventProc1String += "        If " & ControlName & "Array.Count <> 0 then" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".DataSource = " & ControlName & "Array" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".DisplayMember = ""DisplayData""" + vbCrLf
                    LoadEventProc1String += "            " & ControlName & ".ValueMember = ""ListData1""" + vbCrLf
                    LoadEventProc1String += "        End If" + vbCrLf
                End If


        End Select


    End Sub


    ''' <summary>
    ''' Binds the check box's Checked property to a plain field name, skipping an empty source, "-1"
    ''' and any source containing "=", as TextProc does.
    ''' </summary>
    Private Sub CheckProc(ByVal FormNameString As String,
                             ByVal ControlName As String, ByRef ControlPropertyString As String,
                             ByVal FormRecordSouceString As String)
        Dim Saccess As New MDBAccess(Com)
        Dim ControlSourceString As String
        ControlSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "ControlSource")
        If Not ControlSourceString = "" And Not ControlSourceString = "-1" And Not FormRecordSouceString = "" Then
            Dim DataSetInstanceString = FormRecordSouceString + "1"
            If InStr(ControlSourceString, "=") = 0 Then
                ControlPropertyString += "        Me." & ControlName & ".DataBindings.Add(New System.Windows.Forms.Binding(""Checked"", Me." & DataSetInstanceString & ", """ & FormRecordSouceString & "." & ControlSourceString & """))" + vbCrLf
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the Access option value as a string in Tag, read through GetControlProperty2. An
    ''' empty result writes nothing.
    ''' </summary>
    Private Sub RadioProc(ByVal FormNameString As String,
                             ByVal ControlName As String, ByRef ControlPropertyString As String, ByVal FormRecordSouceString As String)
        Dim Saccess As New MDBAccess(Com)
        Dim OptionValueString As String
        OptionValueString = Saccess.GetControlProperty2(FormNameString, ControlName, "OptionValue")
        If Not OptionValueString = "" Then
            ControlPropertyString += "        Me." & ControlName & ".Tag = """ & OptionValueString & """" + vbCrLf
        End If
    End Sub

    ''' <summary>
    ''' Binds the frame's Tag to its field. Only in that case does it also add a FrameControlSet
    ''' call to the position-change code and a Leave handler calling FrameControlUpdate to the user
    ''' source. Both texts are ByRef, so they reach AddNavigateSource and VBSourceChange. An unbound
    ''' frame gets nothing.
    ''' </summary>
    Private Sub FrameProc(ByVal FormNameString As String,
                             ByVal ControlName As String,
                             ByRef ControlPropertyString As String, ByVal FormRecordSouceString As String,
                             ByRef RecordSelectorAfterPositionChangeString As String,
                             ByRef UserSourceString As String)

        Dim Saccess As New MDBAccess(Com)
        Dim ControlSourceString As String
        ControlSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "ControlSource")
        If Not ControlSourceString = "" And Not ControlSourceString = "-1" And Not FormRecordSouceString = "" Then
            Dim DataSetInstanceString = FormRecordSouceString + "1"
            If InStr(ControlSourceString, "=") = 0 Then
                ControlPropertyString += "        Me." & ControlName & ".DataBindings.Add(New System.Windows.Forms.Binding(""Tag"", Me." & DataSetInstanceString & ", """ & FormRecordSouceString & "." & ControlSourceString & """))" + vbCrLf

                RecordSelectorAfterPositionChangeString += "        Call CommonAccessClass.FrameControlSet(" + ControlName + ", Row)" + vbCrLf

                UserSourceString += "    Private Sub " + ControlName + "_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles " + ControlName + ".Leave" + vbCrLf
                UserSourceString += "        Call CommonAccessClass.FrameControlUpdate(" + ControlName + ")" + vbCrLf
                UserSourceString += "    End Sub" + vbCrLf
            End If
        End If
    End Sub


    ''' <summary>
    ''' A toggle becomes a button-style control whose Checked property is bound to its field and
    ''' whose Tag holds the option value. It uses the binding rules of TextProc and the option rule
    ''' of RadioProc.
    ''' </summary>
    Private Sub ToguruProc(ByVal FormNameString As String,
                             ByVal ControlName As String, ByRef ControlPropertyString As String, ByVal FormRecordSouceString As String)
        Dim Saccess As New MDBAccess(Com)
        Dim ControlSourceString As String
        Dim OptionValueString As String

        ControlPropertyString += "        Me." & ControlName & ".Appearance = System.Windows.Forms.Appearance.Button" + vbCrLf

        ControlSourceString = Saccess.GetControlProperty(FormNameString, ControlName, "ControlSource")
        If Not ControlSourceString = "" And Not ControlSourceString = "-1" And Not FormRecordSouceString = "" Then
            Dim DataSetInstanceString = FormRecordSouceString + "1"
            If InStr(ControlSourceString, "=") = 0 Then
                ControlPropertyString += "        Me." & ControlName & ".DataBindings.Add(New System.Windows.Forms.Binding(""Checked"", Me." & DataSetInstanceString & ", """ & FormRecordSouceString & "." & ControlSourceString & """))" + vbCrLf
            End If
        End If

        OptionValueString = Saccess.GetControlProperty2(FormNameString, ControlName, "OptionValue")
        If Not OptionValueString = "" Then
            ControlPropertyString += "        Me." & ControlName & ".Tag = """ & OptionValueString & """" + vbCrLf
        End If
    End Sub

    ''' <summary>
    ''' Uses the Caption as the tab text and falls back to the Name property when the caption is
    ''' empty.
    ''' </summary>
    Private Sub TabPageProc(ByVal FormNameString As String,
                             ByVal ControlName As String, ByRef ControlPropertyString As String, ByVal FormRecordSouceString As String)
        Dim Saccess As New MDBAccess(Com)
        Dim CaptionString As String
        Dim NameString As String
        CaptionString = Saccess.GetControlProperty(FormNameString, ControlName, "Caption")
        If CaptionString = "" Then
            NameString = Saccess.GetControlProperty(FormNameString, ControlName, "Name")
            ControlPropertyString += "        Me." + ControlName + ".Text = """ + NameString + """" + vbCrLf

        Else
            ControlPropertyString += "        Me." + ControlName + ".Text = """ + StringChange(CaptionString) + """" + vbCrLf
        End If

    End Sub

    ''' <summary>
    ''' Writes one UTF-8 .resx per form from Resx.txt. It contains a Locked and a Modifiers entry
    ''' for every control, an "&lt;control&gt;.Image" entry for each control with a BitMap_FileName,
    ''' and a "$this.BackgroundImage" entry for the form's own bitmap. The generated form code reads
    ''' these keys through resources.GetObject, so the keys here and there must change together.
    ''' </summary>
    Private Sub CreateResx(ByVal Ds As DataSet, ByVal Type As String)
        Dim cnt As Integer
        Dim cnt2 As Integer
        Dim controlDs As Data.DataSet
        Dim StrmTextWriter As StreamWriter
        Dim StrmTextReader As StreamReader
        Dim ResxString As String
        Dim TempString As String
        Dim DlRow As System.Data.DataRow
        Dim Saccess As New MDBAccess(Com)
        Dim ControlLockString As String = ""
        Dim ControlModifiesString As String = ""
        Dim ControlImageString As String = ""

        Dim dr As System.Data.DataRow
        Dim ControlXMLString As String
        Dim FormNameString As String
        Dim WorkString As String
        Dim formImageXMLString As String
        Dim FormImageString As String

        ' The three entry patterns are built once and then copied for each control by replacing
        ' @@ControlName@@ and @@data@@.
        ControlLockString += "  <data name=""@@ControlName@@.Locked"" type=""System.Boolean, mscorlib, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"" >" + vbCrLf
        ControlLockString += "    <value>False</value>" + vbCrLf
        ControlLockString += "  </data>" + vbCrLf

        ControlModifiesString += " <data name=""@@ControlName@@.Modifiers"" type=""System.CodeDom.MemberAttributes, System, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"">" + vbCrLf
        ControlModifiesString += "    <value>Assembly</value>" + vbCrLf
        ControlModifiesString += " </data>" + vbCrLf

        ControlImageString += " <data name=""@@ControlName@@.Image"" type=""System.Drawing.Bitmap, System.Drawing, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"" mimetype=""application/x-microsoft.net.object.bytearray.base64"">" + vbCrLf
        ControlImageString += "    <value>" + vbCrLf
        ControlImageString += "@@data@@"
        ControlImageString += "    </value>" + vbCrLf
        ControlImageString += " </data>" + vbCrLf

        FormImageString = " <data name=""$this.BackgroundImage"" type=""System.Drawing.Bitmap, System.Drawing, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"" mimetype=""application/x-microsoft.net.object.bytearray.base64"">" + vbCrLf
        FormImageString += "    <value>" + vbCrLf
        FormImageString += "@@data@@"
        FormImageString += "    </value>" + vbCrLf
        FormImageString += " </data>" + vbCrLf
        For cnt = 0 To Ds.Tables("FormList").Rows.Count - 1
            dr = Ds.Tables("FormList").Rows(cnt)
            WorkString = Com.TemplatePath + "Resx.txt"
            StrmTextReader = New StreamReader(WorkString, System.Text.Encoding.GetEncoding(932))
            ResxString = StrmTextReader.ReadToEnd()
            StrmTextReader.Close()

            formImageXMLString = ""
            FormNameString = dr("Form_Name")
            ResxString = ResxString.Replace("@@FormName@@", FormNameString)
            controlDs = Saccess.GetControlList(FormNameString, Type)

            ControlXMLString = ""

            For cnt2 = 0 To controlDs.Tables("ControlList").Rows.Count - 1
                DlRow = controlDs.Tables("ControlList").Rows(cnt2)
                Dim ControlName As String
                ControlName = DlRow("Control_Name")
                ControlXMLString += ControlLockString.Replace("@@ControlName@@", ControlName)
                ControlXMLString += ControlModifiesString.Replace("@@ControlName@@", ControlName)
                ' A DBNull or empty file name adds no image entry. Otherwise the file is loaded
                ' and its base64 text is inserted.
                If Not IsDBNull(DlRow("BitMap_FileName")) Then
                    If Not DlRow("BitMap_FileName") = "" Then
                        TempString = ResXBitData(DlRow("BitMap_FileName"))
                        ControlXMLString += ControlImageString.Replace("@@ControlName@@", ControlName).Replace("@@data@@", TempString)
                    End If
                End If
            Next
            If Not IsDBNull(dr("BitMap_FileName")) Then
                If Not dr("BitMap_FileName") = "" Then
                    TempString = ResXBitData(dr("BitMap_FileName"))
                    formImageXMLString += FormImageString.Replace("@@data@@", TempString)
                End If
            End If
            ResxString = ResxString.Replace("@@ControlXML@@", ControlXMLString)
            ResxString = ResxString.Replace("@@FormImageXML@@", formImageXMLString)
            Dim strFile As String
            strFile = Com.OutputPath + "\" + FormNameString + ".resx"

            ' Unlike the code files, the resx is written as UTF-8, to match the text that
            ' ResXBitData reads back.
            StrmTextWriter = New StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("utf-8"))
            StrmTextWriter.Write(ResxString)
            StrmTextWriter.Close()

        Next

    End Sub


    ''' <summary>
    ''' Loads the image, writes it through ResXResourceWriter to temp.resx in TempPath under the key
    ''' temp.bmp, then reads that file back and returns the text inside the entry's value element.
    ''' Each call overwrites the same temp file. A missing or unreadable image makes FromFile throw.
    ''' </summary>
    Public Function ResXBitData(ByVal fileName As String) As String
        Dim Img As System.Drawing.Image
        Img = System.Drawing.Image.FromFile(fileName)
        Dim TempResxFile As String
        Dim StrmTextReader As StreamReader

        Dim rw As System.Resources.ResXResourceWriter
        'System.Resources.ResXResourceWriterオブジェクトの作成
        rw = New System.Resources.ResXResourceWriter(Com.TempPath + "\temp.resx")
        'アイコン、画像、文字列などを追加する
        rw.AddResource("temp.bmp", Img)
        'ResXResourceWriterを閉じる
        rw.Close()
        Img.Dispose()

        TempResxFile = Com.TempPath + "\temp.resx"

        StrmTextReader = New StreamReader(TempResxFile, System.Text.Encoding.GetEncoding("utf-8"))
        ResXBitData = StrmTextReader.ReadToEnd()
        StrmTextReader.Close()
        ' InStr is 1-based while Substring is 0-based, so each cut starts one character after the
        ' match begins. The first cut leaves the text from just after the "t" of temp.bmp. The
        ' second leaves the text from "value>" of the next opening tag, and Substring(8) then
        ' skips those six characters plus two more.
        ResXBitData = ResXBitData.Substring(InStr(ResXBitData, "temp.bmp"))
        ResXBitData = ResXBitData.Substring(InStr(ResXBitData, "<value>"))
        ResXBitData = ResXBitData.Substring(8)

        ' Keeps everything before the closing tag, which is the encoded data exactly as the writer
        ' laid it out.
        ResXBitData = ResXBitData.Substring(0, InStr(ResXBitData, "</value>") - 1)


    End Function
    ''' <summary>
    ''' Integer division by 15 truncates: 1440 gives 96 and 29 gives 1, and negative values truncate
    ''' toward zero.
    ''' </summary>
    Private Function TwipToPixcel(ByVal Twip As Integer) As Integer
        Return Twip \ 15
    End Function
    ''' <summary>
    ''' Unpacks a color stored with red in the low byte; for example, 16744512 gives R 64, G 128 and
    ''' B 255. B is forced to 0 when the value is 2^24 or more, while R and G keep their low bytes.
    ''' </summary>
    Private Sub ChangeRGB(ByVal Color As Integer, ByRef R As Integer, ByRef G As Integer, ByRef B As Integer)

        R = Color Mod 256
        G = (Color Mod 65536) \ 256
        B = Color \ 65536
        If B > 255 Then
            B = 0
        End If

    End Sub

    ''' <summary>
    ''' Rewrites some whole point sizes to fractional ones, e.g. "8" to "8.25" and "16" to "15.75".
    ''' Any other text is returned unchanged, so the caller's "!" suffix still needs a numeric
    ''' string.
    ''' </summary>
    Private Function FontChange(ByVal FontSize As String) As String
        Select Case FontSize
            Case "8"
                Return "8.25"
            Case "10"
                Return "9.75"
            Case "11"
                Return "11.25"
            Case "14"
                Return "14.25"
            Case "16"
                Return "15.75"
            Case "20"
                Return "20.25"
            Case Else
                Return FontSize
        End Select

    End Function

    ''' <summary>
    ''' Makes text usable inside a generated quoted literal. Quotes are doubled, and each CRLF
    ''' closes the literal, appends Chr(13) &amp; Chr(10) and reopens it; for example, a value with
    ''' the two lines A and B yields A" &amp; Chr(13) &amp; Chr(10) &amp; "B.
    ''' </summary>
    Private Function StringChange(ByVal DataString As String) As String
        Dim Workstring As String
        Workstring = DataString.Replace("""", """""")
        Workstring = Workstring.Replace(vbCrLf, """ & Chr(13) & Chr(10) & """)
        Return Workstring

    End Function


    ''' <summary>
    ''' Only the full-width digits 0 to 9 are turned into ASCII; every other character, full-width
    ''' or not, is kept.
    ''' </summary>
    Private Function ChangeDatasetName(ByVal DatasetNameString As String) As String
        Dim Rtn As String
        Rtn = DatasetNameString.Replace("１", "1")
        Rtn = Rtn.Replace("２", "2")
        Rtn = Rtn.Replace("３", "3")
        Rtn = Rtn.Replace("４", "4")
        Rtn = Rtn.Replace("５", "5")
        Rtn = Rtn.Replace("６", "6")
        Rtn = Rtn.Replace("７", "7")
        Rtn = Rtn.Replace("８", "8")
        Rtn = Rtn.Replace("９", "9")
        Rtn = Rtn.Replace("０", "0")
        Return Rtn
    End Function

    ''' <summary>
    ''' Writes pgPos to the bar and the message to the label, then pumps messages so both repaint
    ''' while the conversion runs on the UI thread. An empty message clears the label.
    ''' </summary>
    Private Sub setPgBar(ByVal Msg As String)
        pgBar.Value = pgPos
        lblMsg.Text = Msg
        Application.DoEvents()
    End Sub

End Class
