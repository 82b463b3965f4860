Imports Obledor.common
Imports Obledor.MDBAccess
Imports System.IO
Imports System.Reflection
Imports System.Text

''' <summary>
''' Turns each Access report in the ReportList table into a saved .rpt file and a VB class, and
''' builds the source of a shared OpenReport routine that selects the report and dataset by name.
''' CreateReport drives the work; SetSectionInfo, SetFormula, CreateReportVB, ChangeDatasetName and
''' setPgBar are called only from it.
''' </summary>
Public Class ReportConvartCryRepo
    ''' <summary>
    ''' Settings object supplied by the constructor; its OutputPath, SDKPath, MDBTargetFile and
    ''' TemplatePath decide where every generated file goes and which tool and database are used.
    ''' </summary>
    Dim Com As common
    Private pgBar As ProgressBar '初期設定
    ''' <summary>
    ''' Value that setPgBar pushes into the bar; CreateReport sets it to 40 and then recomputes it
    ''' for every report.
    ''' </summary>
    Private pgPos As Int32  '初期設定
    ''' <summary>
    ''' Message label taken from the progress form, written by setPgBar together with the bar.
    ''' </summary>
    Dim lblMsg As Label

    ''' <summary>
    ''' Only stores the settings object; no file or COM work happens until CreateReport is called.
    ''' </summary>
    Public Sub New(ByVal Comm As common)
        Com = Comm
    End Sub

    ''' <summary>
    ''' Returns True when at least one report row exists and False for an empty ReportList. The
    ''' three ByRef arguments are appended to, never cleared: RecodeSouceArray gets each dataset
    ''' class name, ReportNameArray each report name, and ReportCodeString the whole generated
    ''' OpenReport sub. An xsd.exe timeout answered with Abort, or a second timeout after Retry,
    ''' ends the entire application.
    ''' </summary>
    Public Function CreateReport(ByVal Ds As System.Data.DataSet, ByRef RecodeSouceArray As ArrayList, ByRef ReportNameArray As ArrayList, ByRef ReportCodeString As String, ByVal frmPG As frmProgBar) As Boolean
        Dim objDBACC As New MDBAccess(Com)
        Dim Ret As Boolean
        ' The form's controls are held in fields so setPgBar can update them during the long
        ' per-report work.
        pgBar = frmPG.ProgressBar1
        lblMsg = frmPG.lblMsg
        pgPos = 40


        ' One Crystal application object creates every report in the loop; each NewReport call
        ' starts a blank report whose sections RH, PH, D, PF and RF are then sized and filled.
        Dim crxApplication As New CRAXDRT.Application
        crxApplication.SetLicenseKeycode("YOUR-LICENSE-KEYCODE")
        Dim crxReport As CRAXDRT.Report
        Ret = False
        Dim SchemaXmlString As String
        Dim RecordTableString As String
        Dim ReportRow As DataRow
        Dim i As Integer
        '印刷出力用コードの作成
        ReportCodeString = ReportCodeString & "    'レポートの表示" + vbCrLf
        ' The generated enum gets acViewPreview = 0 and acViewNormal = 1 by VB's default
        ' numbering; the generated If at the end shows the preview form for acViewPreview and
        ' prints for anything else.
        ReportCodeString = ReportCodeString & "    Public Enum PrintType As Integer" + vbCrLf
        ReportCodeString = ReportCodeString & "        acViewPreview" + vbCrLf
        ReportCodeString = ReportCodeString & "        acViewNormal" + vbCrLf
        ReportCodeString = ReportCodeString & "    End Enum" + vbCrLf
        ' In the generated signature, ReportName selects one of the Cases written below, Filter
        ' optionally replaces the stored record source, and Where is handed on as the preview
        ' form's Filter.
        ReportCodeString = ReportCodeString & "    Public Shared Sub OpenReport(ByVal ReportName As String, ByVal pType As PrintType, ByVal Filter As String, ByVal Where As String)" + vbCrLf
        ReportCodeString = ReportCodeString & "        Dim frmPreview As New PrintView" + vbCrLf
        '***********************************
        ReportCodeString = ReportCodeString & "        Select Case ReportName" + vbCrLf

        ' One pass per Access report: write its schema and typed dataset, add its Case to the
        ' generated code, build the Crystal report, then save the .rpt and its .vb class.
        For i = 0 To Ds.Tables("ReportList").Rows.Count - 1
            ReportRow = Ds.Tables("ReportList").Rows(i)
            Dim ReportNameObj As Object = ReportRow("Report_Name")
            ReportNameArray.Add(ReportNameObj)
            ' Set inside the loop, so Ret stays False only when the ReportList table has no rows.
            Ret = True

            ' Maps an Access section number to a Crystal group section name. Numbers 0 to 4 belong
            ' to the fixed sections; group sections fill slots from 5 upward in the order they are
            ' met, and only for headers or footers that are shown.
            Dim GroupName(100) As String
            ' Keys such as "GH1" and "GF1" map to the grouping field in Crystal syntax, e.g.
            ' "{Orders.Category}"; formulas placed in those sections use it as the group argument
            ' of SUM and COUNT.
            Dim GroupNameList As New Hashtable


            Dim GroupTable As System.Data.DataTable

            Dim GroupField As String
            Dim GroupSortOrder As Integer
            Dim GroupSortOrderDr As DataRow
            Dim msg As String

            Dim RecordSourceDsName As String
            Dim GroupCondition As Integer
            Dim GroupCount As Integer

            Dim cnt As Integer


            ' Integer division spreads 20 points over the reports: with 3 reports 20 \ 3 = 6, so
            ' the bar shows 81, 87 and 93. With more than 20 reports the step is 0 and the bar
            ' stays at 75.
            pgPos = 75 + (20 \ Ds.Tables("ReportList").Rows.Count) * (i + 1)
            msg = "レポート " & ReportNameObj & "を処理しています。"
            setPgBar(msg)

            Dim ReportRecordSource As String
            ' Cleared so that a report without a usable record source gets no schema or table of
            ' the report before, and its Case creates a plain DataSet.
            SchemaXmlString = ""
            RecordTableString = ""

            'レポートのレコードソース （クエリ）を設定する。
            ReportRecordSource = objDBACC.GetReportProperty(ReportNameObj, "-1", "RecordSource")
            ' An empty string or "-1" means the report has no usable record source, so no schema
            ' or dataset is produced and nothing is added to RecodeSouceArray.
            If ReportRecordSource <> "" And ReportRecordSource <> "-1" Then
                ' The dataset class name is the report name plus "ReportDataSet" with full-width
                ' digits turned into ASCII ones, e.g. "Sales１" gives "Sales1ReportDataSet".
                RecordSourceDsName = ChangeDatasetName(ReportNameObj & "ReportDataSet")
                ' RecordTableString, passed here, is the value the generated code later assigns to
                ' the preview form's TableName.
                SchemaXmlString = objDBACC.GetRecordSouceXMLReport(ReportRecordSource, RecordSourceDsName, RecordTableString)
                If SchemaXmlString <> "" Then
                    'ラベルレポートのレコードソースを保存
                    Dim ReportTableInfoFile As String
                    Dim sw As StreamWriter
                    'xsdファイル作成
                    ReportTableInfoFile = Com.OutputPath & "\" & RecordSourceDsName & ".xsd"
                    ' The schema file is overwritten (append False) and named after the dataset,
                    ' so xsd.exe produces a class of the same name in OutputPath.
                    sw = New  _
                    StreamWriter(ReportTableInfoFile, False,  _
                    System.Text.Encoding.GetEncoding(1200))
                    ' Renaming the default "NewDataSet" makes the generated typed DataSet class
                    ' carry the name that the generated OpenReport code creates with New.
                    SchemaXmlString = SchemaXmlString.Replace("NewDataSet", RecordSourceDsName)
                    sw.Write(SchemaXmlString)
                    sw.Flush()
                    sw.Close()

                    Dim j As Integer
                    ' Pumps the Windows message queue 100001 times after the file is closed,
                    ' keeping the progress form responsive while pausing before xsd.exe starts.
                    For j = 0 To 100000
                        System.Windows.Forms.Application.DoEvents()
                    Next

                    Dim p As Process
                    Dim p2 As Process
                    Dim si As ProcessStartInfo
                    Dim btn As Integer

                    si = New ProcessStartInfo
                    ' Running in OutputPath makes xsd.exe write its generated VB file beside the
                    ' schema.
                    si.WorkingDirectory = Com.OutputPath
                    si.WindowStyle = ProcessWindowStyle.Minimized
                    si.FileName = Com.SDKPath & "\xsd.exe"
                    ' The schema comes first; /d asks xsd.exe for a typed DataSet and /l:VB for Visual Basic; the path is
                    ' quoted so folders containing spaces still work.
                    si.Arguments = """" & ReportTableInfoFile & """ /d /l:VB"
                    p = Process.Start(si)

                    ' WaitForExit returns False when xsd.exe is still running after 60 seconds,
                    ' and only then is the user asked how to go on. A normal exit goes straight on
                    ' to record the dataset name.
                    If p.WaitForExit(60000) = False Then
                        btn = MsgBox("データセット情報の作成に失敗しました。" & vbCrLf & _
                        "このエラーは処理タイミングにより発生することがあります。リトライしますか？", MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical, "Access変換ウイザード")
                        ' Retry asks the user to close any lingering command prompt, then starts
                        ' xsd.exe again with the same settings and waits another 60 seconds; a
                        ' second timeout shows a message and End terminates the whole application.
                        If btn = MsgBoxResult.Retry Then
                            MsgBox("Dosコマンドプロンプトがタスクにある場合、終了させてください。", MsgBoxStyle.Information, "Access変換ウイザード")
                            p2 = Process.Start(si)
                            If p2.WaitForExit(60000) = False Then
                                MsgBox("データセット情報の作成に失敗しました。処理を終了します。")
                                End
                            Else
                                GoTo CheckEventsEnd
                            End If
                        ElseIf btn = MsgBoxResult.Ignore Then
                            ' Ignore continues as if the dataset had been generated; its name is
                            ' still recorded.
                            GoTo CheckEventsEnd
                        ElseIf btn = MsgBoxResult.Abort Then
                        Else
                            ' Any answer other than Retry, Ignore or Abort also continues.
                            GoTo CheckEventsEnd
                        End If
                        ' Reached only after Abort: the user is told processing stops, and End
                        ' terminates the application without returning to the caller.
                        MsgBox("処理を終了します。", MsgBoxStyle.Exclamation, "Access変換ウイザード")
                        End
                    End If
CheckEventsEnd:
                    ' Every path that reaches this label records the dataset name, whether or not
                    ' xsd.exe finished.
                    RecodeSouceArray.Add(RecordSourceDsName)
                End If
            End If

            ' Adds this report's Case to the generated Select; the report class and typed dataset
            ' it creates are named after the report and the dataset built above.
            ReportCodeString = ReportCodeString & "            Case """ & ReportNameObj & """" + vbCrLf
            ReportCodeString = ReportCodeString & "                Dim rpt As New " & ReportNameObj & vbCrLf
            ReportCodeString = ReportCodeString & "                Dim ds As New " & If(SchemaXmlString = "", "System.Data.DataSet", RecordSourceDsName) & vbCrLf
            ReportCodeString = ReportCodeString & "                frmPreview.TargetDataSet = ds" + vbCrLf
            ReportCodeString = ReportCodeString & "                frmPreview.Report = rpt" + vbCrLf
            ' The table name is written into the generated code as a quoted string literal.
            ReportCodeString = ReportCodeString & "                frmPreview.TableName = """ & RecordTableString & """" + vbCrLf
            ReportCodeString = ReportCodeString & "                frmPreview.Filter = Where" + vbCrLf


            ' In the generated code a non-empty Filter replaces the report's own record source,
            ' e.g. OpenReport("Sales", PrintType.acViewPreview, "SalesQuery2", "") would use
            ' "SalesQuery2".
            ReportCodeString = ReportCodeString & "                If Filter = """" Then" + vbCrLf
            ReportCodeString = ReportCodeString & "                    frmPreview.RecordSource = """ & ReportRecordSource.Replace("""", """""") & """" + vbCrLf
            ReportCodeString = ReportCodeString & "                Else" + vbCrLf
            ReportCodeString = ReportCodeString & "                    frmPreview.RecordSource = Filter" + vbCrLf
            ReportCodeString = ReportCodeString & "                End If" + vbCrLf

            ' Rows of this table describe the report's groups in order; each row becomes Crystal
            ' group number GroupCount with sections GH(n) and GF(n), where n = GroupCount + 1.
            GroupTable = objDBACC.GetReportGroup(ReportNameObj)
            'レポートつくっちゃうよ
            crxReport = crxApplication.NewReport()

            'レポートの属性を設定
            '' *** Add the database. ********************
            Try
                ' The Access file and record source become the report's single database table; the
                ' empty Catch lets the report be built without it, and the group setup below reads
                ' Tables.Item(1) inside its own Try.
                crxReport.Database.Tables.Add(Com.MDBTargetFile, ReportRecordSource)
            Catch
            End Try
            ' Orientation, paper size and margins are copied from ReportRow as they
            ' stand, with no unit conversion.
            crxReport.PaperOrientation = ReportRow("Report_Orientation")
            Try
                crxReport.PaperSize = ReportRow("Report_PaperSize")    'プリンター依存性あり。エラーを出したくないのでトラップ
            Catch
            End Try

            crxReport.LeftMargin = ReportRow("Report_LeftMargin")
            crxReport.TopMargin = ReportRow("Report_TopMargin")
            crxReport.RightMargin = ReportRow("Report_RightMargin")
            crxReport.BottomMargin = ReportRow("Report_BottomMargin")
            ' These heights from ReportRow are only defaults; SetSectionInfo below
            ' overwrites each with the section's own Height property whenever that is not -1.
            crxReport.Sections("RH").Height = ReportRow("Report_Heder_Height")
            crxReport.Sections("PH").Height = ReportRow("Report_PageHeder_Height")
            crxReport.Sections("D").Height = ReportRow("Report_Detail_Height")
            crxReport.Sections("PF").Height = ReportRow("Report_PageFooter_Height")
            crxReport.Sections("RF").Height = ReportRow("Report_Footer_Height")

            '' レポートの各セクション属性を設定
            SetSectionInfo(objDBACC, crxReport, "D", ReportNameObj, ReportSection.Detail)
            ' The last argument is the Access section number: 0 detail, 1 report header, 2 report
            ' footer, 3 page header, 4 page footer. Group sections continue from 5 in the loop
            ' below.
            SetSectionInfo(objDBACC, crxReport, "RH", ReportNameObj, ReportSection.FormHeder)
            SetSectionInfo(objDBACC, crxReport, "RF", ReportNameObj, ReportSection.FormFooter)
            SetSectionInfo(objDBACC, crxReport, "PH", ReportNameObj, ReportSection.PageHeder)
            SetSectionInfo(objDBACC, crxReport, "PF", ReportNameObj, ReportSection.PageFooter)

            ' cnt counts group headers and footers that are actually shown, so hidden ones take no
            ' Access section number.
            cnt = 0
            For GroupCount = 0 To GroupTable.Rows.Count - 1
                GroupSortOrderDr = GroupTable.Rows(GroupCount)
                GroupField = GroupSortOrderDr("ControlSource")
                Dim GroupOnCode As Object
                GroupOnCode = GroupSortOrderDr("GroupOn")
                ' Codes 0, 1 and 9 all group on each distinct value, and 2 to 8 map to date and
                ' time intervals. A code outside 0 to 9 leaves GroupCondition as it was set for
                ' the previous group.
                If GroupOnCode = 0 Then
                    GroupCondition = CRAXDRT.CRGroupCondition.crGCAnyValue
                ElseIf GroupOnCode = 1 Then
                    GroupCondition = CRAXDRT.CRGroupCondition.crGCAnyValue
                ElseIf GroupOnCode = 2 Then
                    GroupCondition = CRAXDRT.CRGroupCondition.crGCAnnually
                ElseIf GroupOnCode = 3 Then
                    GroupCondition = CRAXDRT.CRGroupCondition.crGCQuarterly
                ElseIf GroupOnCode = 4 Then
                    GroupCondition = CRAXDRT.CRGroupCondition.crGCMonthly
                ElseIf GroupOnCode = 5 Then
                    GroupCondition = CRAXDRT.CRGroupCondition.crGCWeekly
                ElseIf GroupOnCode = 6 Then
                    GroupCondition = CRAXDRT.CRGroupCondition.crGCDaily
                ElseIf GroupOnCode = 7 Then
                    GroupCondition = CRAXDRT.CRGroupCondition.crGCByHour
                ElseIf GroupOnCode = 8 Then
                    GroupCondition = CRAXDRT.CRGroupCondition.crGCByMinute
                ElseIf GroupOnCode = 9 Then
                    GroupCondition = CRAXDRT.CRGroupCondition.crGCAnyValue
                End If

                ' SortOrder is compared as text; only "True" gives descending order, any other
                ' value ascending.
                If GroupSortOrderDr("SortOrder") = "True" Then
                    GroupSortOrder = CRAXDRT.CRSortDirection.crDescendingOrder
                Else
                    GroupSortOrder = CRAXDRT.CRSortDirection.crAscendingOrder
                End If
                ' Header and footer of group n share one field reference, e.g. table "Orders" and
                ' ControlSource "Category" give "{Orders.Category}" under both "GH1" and "GF1".
                GroupNameList("GH" & CStr(GroupCount + 1)) = "{" + ReportRecordSource + "." + GroupSortOrderDr("ControlSource") + "}"
                GroupNameList("GF" & CStr(GroupCount + 1)) = "{" + ReportRecordSource + "." + GroupSortOrderDr("ControlSource") + "}"

                ' Everything from the field lookup to the section setup is in one Try; if any step
                ' fails, for example the field name is not in the table, the rest of this group is
                ' skipped silently and cnt does not advance.
                Try

                    Dim db As CRAXDRT.Database
                    Dim dbt As CRAXDRT.DatabaseTable
                    Dim dbFeilds As CRAXDRT.DatabaseFieldDefinitions
                    db = crxReport.Database
                    ' Item(1) is the single table added above; group fields are looked up in it by
                    ' name.
                    dbt = db.Tables.Item(1)
                    dbFeilds = dbt.Fields
                    ' The group's GH(n) and GF(n) sections are addressed by name right after this
                    ' call, so the group must be added first.
                    crxReport.AddGroup(CShort(GroupCount), dbFeilds.GetItemByName(GroupField), GroupCondition, GroupSortOrder)
                    If GroupSortOrderDr("GroupHeader") = "True" Then
                        cnt = cnt + 1
                        ' Example: group 1 with header and footer and group 2 with only a header
                        ' give GroupName(5) = "GH1", GroupName(6) = "GF1" and GroupName(7) =
                        ' "GH2", and those same numbers are passed as Access section numbers.
                        GroupName(4 + cnt) = "GH" & CStr(GroupCount + 1)
                        SetSectionInfo(objDBACC, crxReport, "GH" & CStr(GroupCount + 1), ReportNameObj, cnt + 4)
                    Else
                        ' A hidden group header is suppressed and given zero height; the group
                        ' itself stays and still sorts and breaks the records.
                        crxReport.Sections("GH" & CStr(GroupCount + 1)).Suppress = True
                        crxReport.Sections("GH" & CStr(GroupCount + 1)).Height = 0
                    End If

                    If GroupSortOrderDr("GroupFooter") = "True" Then
                        cnt = cnt + 1
                        GroupName(4 + cnt) = "GF" & CStr(GroupCount + 1)
                        SetSectionInfo(objDBACC, crxReport, "GF" & CStr(GroupCount + 1), ReportNameObj, cnt + 4)
                    Else
                        crxReport.Sections("GF" & CStr(GroupCount + 1)).Suppress = True
                        crxReport.Sections("GF" & CStr(GroupCount + 1)).Height = 0
                    End If
                Catch
                End Try
            Next

            ' Formula text built later starts with "formula = ", Basic syntax, so this must be set
            ' before any formula field is added.
            crxReport.FormulaSyntax = CRAXDRT.CRFormulaSyntax.crBasicSyntaxFormula

            'コントロール数分ループを作る
            'レコードソースを解析する手もある
            Dim ColumnDS As DataSet
            Dim ControlName As String
            Dim SectionFullName As String
            Dim BackColor As Integer
            Dim ForeColor As Integer
            Dim FontSize As String
            Dim intFontSize As Integer
            Dim BorderColor As Integer
            Dim BorderStyle As Integer
            Dim BorderWidth As Decimal
            Dim y As Integer
            Dim Height As Integer
            Dim Width As Integer
            Dim Left As Integer
            Dim Top As Integer
            Dim DecimalPlaces As Integer = 2
            Dim FontName As String
            Dim FontBold As String
            Dim FontItalic As String
            Dim FontUnderline As String
            Dim FontCharSet As String
            Dim fnt As System.Drawing.Font
            Dim TextAlign As Integer
            Dim ColumnDr As DataRow
            Dim strCaption As String
            Dim sctp As CRAXDRT.TextObject
            Dim strBackStyle As Integer
            Dim FontCharSetInt As Integer
            Dim BitMapStr As String
            Dim OleObject As CRAXDRT.OleObject
            Dim boxo As CRAXDRT.BoxObject
            Dim lineo As CRAXDRT.LineObject
            Dim ScriptString As String
            Dim fieldo As CRAXDRT.FieldObject
            Dim ControlSourceString As String
            Dim LineStyle As Integer
            Dim fldf As CRAXDRT.FormulaFieldDefinition
            Dim FormulaFieldObj As CRAXDRT.FieldObject
            Dim FieldObj As CRAXDRT.FieldObject
            Dim filed As String
            Dim FieldObjString As String

            'コントロールをクローンする。コントロールは必ず伝わる
            ColumnDS = objDBACC.GetReportControlList(ReportNameObj)

            Dim SectionCode As Int32

            GroupField = ""
            ' One pass per Access control: pick its Crystal section, read colours, font, position
            ' and size, then add a text, picture, box, line, special or field object depending on
            ' the control type.
            For y = 0 To ColumnDS.Tables("ReportControlList").Rows.Count - 1
                ' Keeps the progress form responsive during long reports.
                System.Windows.Forms.Application.DoEvents()
                ColumnDr = ColumnDS.Tables("ReportControlList").Rows(y)
                ControlName = ColumnDr("Control_Name")

                '//////////////////////////////////////////////////////////////////////////////////
                SectionCode = ColumnDr("vSection")
                ' Fixed sections map straight to Crystal names; any other section number is looked
                ' up in GroupName, and a number with no entry there yields Nothing.
                If SectionCode = ReportSection.FormHeder Then
                    SectionFullName = "RH"
                ElseIf SectionCode = ReportSection.PageHeder Then
                    SectionFullName = "PH"
                ElseIf SectionCode = ReportSection.Detail Then
                    SectionFullName = "D"
                ElseIf SectionCode = ReportSection.PageFooter Then
                    SectionFullName = "PF"
                ElseIf SectionCode = ReportSection.FormFooter Then
                    SectionFullName = "RF"
                Else
                    SectionFullName = GroupName(ColumnDr("vSection"))
                End If

                '背景色を設定する。
                BackColor = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BackColor"))

                'フォント属性を設定する。
                '   フォントを設定する。
                FontName = objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "FontName")
                ' Property reads return "-1" when a value is unavailable; without a font name no
                ' font is built and every later font copy for this control is skipped.
                If FontName <> "-1" Then 'フォントが取得できる場合
                    FontSize = objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "FontSize")
                    FontBold = objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "FontBold")
                    FontItalic = objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "FontItalic")
                    FontUnderline = objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "FontUnderline")
                    FontCharSet = objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "TextFontCharSet")

                    ' strBackStyle here holds FontStyle bits (bold 1, italic 2, underline 4) and
                    ' FontCharSetInt the GDI character set; both start at defaults before the
                    ' properties are checked.
                    strBackStyle = 0
                    FontCharSetInt = &H80

                    intFontSize = 10

                    ' FontBold is tested against "1" while italic and underline are tested against
                    ' "True". Example: bold and underline give 1 Or 4 = 5, which is Bold Or
                    ' Underline as a FontStyle.
                    If FontBold = "1" Then
                        strBackStyle = 1
                    End If

                    If FontItalic = "True" Then
                        strBackStyle = strBackStyle Or 2
                    End If

                    If FontUnderline = "True" Then
                        strBackStyle = strBackStyle Or 4
                    End If

                    ' When the character set is unavailable the default set above is kept.
                    If FontCharSet = "-1" Then
                        FontCharSetInt = &H80
                    Else
                        FontCharSetInt = CInt(FontCharSet)
                    End If

                    ' A missing size falls back to 10 points; CInt rounds a fractional size to a
                    ' whole number.
                    If FontSize = "-1" Then
                        intFontSize = 10
                    Else
                        intFontSize = CInt(FontSize)
                    End If

                    ' If the font cannot be created the error is ignored and fnt keeps the font of
                    ' an earlier control in this report, or Nothing for the first, and that is
                    ' what gets copied below.
                    Try
                        fnt = New System.Drawing.Font(FontName, intFontSize, CType(strBackStyle, System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CByte(FontCharSetInt))
                    Catch

                    End Try
                End If
                '   文字色を設定する
                ForeColor = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "ForeColor"))

                '座標とサイズを設定する
                Top = TwipToPixcel(ColumnDr("Top"))
                ' TwipToPixcel returns its input, so positions and sizes stay in the twips Access
                ' stores and go to Crystal unchanged.
                Left = TwipToPixcel(ColumnDr("Left"))
                Width = TwipToPixcel(ColumnDr("Width"))
                Height = TwipToPixcel(ColumnDr("Height"))

                ' A text box whose source is "" or "-1" has nothing to bind or calculate, so it is
                ' rewritten in the row as a label and drawn from its Caption.
                If ColumnDr("ControlType") = ControlTypeCode.TextBox Then
                    ControlSourceString = objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "ControlSource")
                    If ControlSourceString = "-1" Or ControlSourceString = "" Then
                        ColumnDr("ControlType") = ControlTypeCode.Lavel
                        '計算やオブジェクトはありません。
                    End If
                End If

                Try
                    ' The outer Try skips any control whose object cannot be created or set up and
                    ' moves on to the next control.
                    Select Case ColumnDr("ControlType")
                        '//////////////////////////////////////////////////////////////////////////////////
                        Case ControlTypeCode.Lavel
                            '　ラベルを作成
                            strCaption = objDBACC.GetReportControlProperty2(ReportNameObj, ControlName, "Caption")
                            ' Labels become text objects at the control's position; only colours
                            ' from 1 to 16777215 are applied, so 0 and negative values keep
                            ' Crystal's defaults.
                            sctp = crxReport.Sections(SectionFullName).AddTextObject(strCaption, Left, Top)
                            sctp.Width = Width
                            sctp.Height = Height
                            If BackColor > 0 And BackColor < 16777216 Then
                                sctp.BackColor = BackColor
                            End If
                            If FontName <> "-1" Then
                                sctp.Font.Name = fnt.Name
                                sctp.Font.Size = fnt.Size
                                sctp.Font.Bold = fnt.Bold
                                sctp.Font.Italic = fnt.Italic
                                sctp.Font.Strikethrough = fnt.Strikeout
                                sctp.Font.Underline = fnt.Underline
                                sctp.Font.Charset = fnt.GdiCharSet
                            End If
                            If ForeColor > 0 And ForeColor < 16777216 Then
                                sctp.TextColor = ForeColor
                            End If

                            ' The Access TextAlign value is assigned as the horizontal alignment
                            ' with no mapping.
                            TextAlign = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "TextAlign"))
                            sctp.HorAlignment = TextAlign
                            BorderStyle = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderStyle"))
                            ' Borders are drawn only for styles above 0. Style 2 or 3 draws
                            ' dashes, 4 to 7 dots, and 1 or any other code a single line, on all
                            ' four sides.
                            If BorderStyle > 0 Then
                                BorderWidth = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderWidth"))
                                If BorderWidth = 0 Then
                                    BorderWidth = 0.5
                                End If
                                BorderColor = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderColor"))
                                If BorderColor > 0 And BorderColor < 16777216 Then
                                    sctp.BorderColor = BorderColor
                                End If
                                Select Case BorderStyle
                                    Case 2, 3
                                        LineStyle = CRAXDRT.CRLineStyle.crLSDashLine
                                    Case 4, 5, 6, 7
                                        LineStyle = CRAXDRT.CRLineStyle.crLSDotLine
                                    Case Else
                                        LineStyle = CRAXDRT.CRLineStyle.crLSSingleLine
                                End Select
                                sctp.TopLineStyle = LineStyle
                                sctp.LeftLineStyle = LineStyle
                                sctp.BottomLineStyle = LineStyle
                                sctp.RightLineStyle = LineStyle
                            End If
                            sctp.Name = ControlName
                            '//////////////////////////////////////////////////////////////////////////////////
                        Case ControlTypeCode.OLEObject
                            '//////////////////////////////////////////////////////////////////////////////////
                            BitMapStr = ColumnDr("BitMap_FileName")
                            ' The picture is loaded from the file named in the row's
                            ' BitMap_FileName column.
                            OleObject = crxReport.Sections(SectionFullName).AddPictureObject(BitMapStr, Left, Top)
                            OleObject.Width = Width
                            OleObject.Height = Height
                            '//////////////////////////////////////////////////////////////////////////////////
                        Case ControlTypeCode.Rectangle
                            '//////////////////////////////////////////////////////////////////////////////////
                            BorderWidth = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderWidth"))
                            If BorderWidth = 0 Then
                                BorderWidth = 0.5
                            End If
                            ' The box is given by its two corners, e.g. Left 100, Top 200, Width
                            ' 1000, Height 500 give corners (100, 200) and (1100, 700).
                            boxo = crxReport.Sections(SectionFullName).AddBoxObject(Left, Top, Left + Width, Top + Height)
                            BorderColor = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderColor"))
                            If BorderColor > 0 And BorderColor < 16777216 Then
                                boxo.LineColor = BorderColor
                            End If
                            ' Thickness is 20 times the Access border width, with 0 read as 0.5:
                            ' width 0 gives 10, width 2 gives 40. Unlike labels, boxes always get
                            ' a line style, so style 0 becomes a single line.
                            boxo.LineThickness = BorderWidth * 20
                            BorderStyle = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderStyle"))
                            Select Case BorderStyle
                                Case 2, 3
                                    boxo.LineStyle = CRAXDRT.CRLineStyle.crLSDashLine
                                Case 4, 5, 6, 7
                                    boxo.LineStyle = CRAXDRT.CRLineStyle.crLSDotLine
                                Case Else
                                    boxo.LineStyle = CRAXDRT.CRLineStyle.crLSSingleLine
                            End Select

                            ' strBackStyle is reused here for the BackStyle property; the box is
                            ' filled only when it is 1 and the back colour is in range.
                            strBackStyle = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BackStyle"))
                            If BackColor > 0 And BackColor < 16777216 And strBackStyle = 1 Then
                                boxo.FillColor = BackColor
                            End If
                            boxo.Name = ControlName
                            '//////////////////////////////////////////////////////////////////////////////////
                        Case ControlTypeCode.Line
                            '//////////////////////////////////////////////////////////////////////////////////
                            BorderWidth = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderWidth"))
                            If BorderWidth = 0 Then
                                BorderWidth = 0.5
                            End If
                            ' For a horizontal line wider than 1, Top is raised by half the
                            ' thickness so the line is centred on the Access position: width 3
                            ' gives thickness 60 and Top moves up 30.
                            If Height = 0 AndAlso BorderWidth > 1 Then
                                Top = Top - (BorderWidth * 10)
                            End If
                            ' The end point is the control's far corner, so Height 0 gives a
                            ' horizontal line and Width 0 a vertical one.
                            lineo = crxReport.Sections(SectionFullName).AddLineObject(Left, Top, Left + Width, Top + Height)
                            BorderColor = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderColor"))
                            If BorderColor > 0 And BorderColor < 16777216 Then
                                lineo.LineColor = BorderColor
                            End If
                            lineo.LineThickness = BorderWidth * 20
                            BorderStyle = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderStyle"))
                            Select Case BorderStyle
                                Case 2, 3
                                    lineo.LineStyle = CRAXDRT.CRLineStyle.crLSDashLine
                                Case 4, 5, 6, 7
                                    lineo.LineStyle = CRAXDRT.CRLineStyle.crLSDotLine
                                Case Else
                                    lineo.LineStyle = CRAXDRT.CRLineStyle.crLSSingleLine
                            End Select

                            lineo.Name = ControlName
                            '//////////////////////////////////////////////////////////////////////////////////
                        Case ControlTypeCode.TextBox
                            '//////////////////////////////////////////////////////////////////////////////////
                            Try
                                ' Empty and "-1" sources were turned into labels above, so
                                ' Substring(0, 1) has a character to read; any failure inside is
                                ' caught by this inner Try.
                                ScriptString = objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "ControlSource")
                                ' A leading "=" marks an expression; anything else is treated as a
                                ' plain column name and bound directly.
                                If ScriptString.Substring(0, 1) = "=" Then

                                    FieldObjString = ScriptString
                                    ' Only the exact text "=Now()" becomes a special field; every
                                    ' other expression becomes a Basic-syntax formula.
                                    Select Case FieldObjString
                                        Case "=Now()"
                                            ' The special field is the report's print date, shown
                                            ' in the Windows long date format and styled like the
                                            ' original control.
                                            fieldo = crxReport.Sections(SectionFullName).AddSpecialVarFieldObject(CRAXDRT.CRSpecialVarType.crSVTPrintDate, Left, Top)
                                            fieldo.Name = ControlName
                                            fieldo.DateWindowsDefaultType = CRAXDRT.CRDateWindowsDefaultType.crUseWindowsLongDate
                                            fieldo.Width = Width
                                            fieldo.Height = Height
                                            If BackColor > 0 And BackColor < 16777216 Then
                                                fieldo.BackColor = BackColor
                                            End If
                                            If FontName <> "-1" Then
                                                fieldo.Font.Name = fnt.Name
                                                fieldo.Font.Size = fnt.Size
                                                fieldo.Font.Bold = fnt.Bold
                                                fieldo.Font.Italic = fnt.Italic
                                                fieldo.Font.Strikethrough = fnt.Strikeout
                                                fieldo.Font.Underline = fnt.Underline
                                                fieldo.Font.Charset = fnt.GdiCharSet
                                            End If
                                            If ForeColor > 0 And ForeColor < 16777216 Then
                                                fieldo.TextColor = ForeColor
                                            End If
                                            TextAlign = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "TextAlign"))
                                            fieldo.HorAlignment = TextAlign
                                            BorderStyle = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderStyle"))
                                            If BorderStyle > 0 Then
                                                BorderColor = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderColor"))
                                                If BorderColor > 0 And BorderColor < 16777216 Then
                                                    fieldo.BorderColor = BorderColor
                                                End If
                                                Select Case BorderStyle
                                                    Case 2, 3
                                                        LineStyle = CRAXDRT.CRLineStyle.crLSDashLine
                                                    Case 4, 5, 6, 7
                                                        LineStyle = CRAXDRT.CRLineStyle.crLSDotLine
                                                    Case Else
                                                        LineStyle = CRAXDRT.CRLineStyle.crLSSingleLine
                                                End Select
                                                fieldo.TopLineStyle = LineStyle
                                                fieldo.LeftLineStyle = LineStyle
                                                fieldo.BottomLineStyle = LineStyle
                                                fieldo.RightLineStyle = LineStyle
                                            End If
                                        Case Else
                                            Dim msg1 As String
                                            Dim SorceField As String

                                            SorceField = ScriptString
                                            '=第1区（グループ）.MultiPageタイトル
                                            '=sum([tet1])

                                            msg1 = ""

                                            ' Only formulas in group sections ("GH1", "GF2" and so
                                            ' on) get the group field, which SetFormula adds to
                                            ' SUM and COUNT; elsewhere msg1 stays empty and
                                            ' SetFormula changes nothing.
                                            If SectionFullName.Substring(0, 1) = "G" Then
                                                msg1 = GroupNameList(SectionFullName)
                                            End If

                                            ' The leading "=" becomes the Basic-syntax
                                            ' assignment: "=Sum([Price])" turns into "formula =
                                            ' Sum([Price])"; comparisons inside stay as they are.
                                            SorceField = "formula = " & SorceField.Substring(1)
                                            If ScriptString.IndexOf("[Page") <> 0 Then
                                                ' Page tokens are replaced before the general
                                                ' bracket rewrite, else "[Page]" would become a
                                                ' field reference. "[Page]" does not match inside
                                                ' "[Pages]" because of the closing bracket, so
                                                ' "=[Page] & "/" & [Pages]" becomes "formula =
                                                ' ToText(PageNumber,0) & "/" &
                                                ' ToText(TotalPageCount,0)".
                                                SorceField = SorceField.Replace("[Page]", "ToText(PageNumber,0)")
                                                SorceField = SorceField.Replace("[PageNo]", "ToText(PageNumber,0)")
                                                SorceField = SorceField.Replace("[Pages]", "ToText(TotalPageCount,0)")
                                            End If
                                            ' Remaining bracketed names become fields of the
                                            ' record source table: with table "Orders", "formula =
                                            ' Sum([Price])" becomes "formula =
                                            ' Sum({Orders.Price})".
                                            If ScriptString.IndexOf("[") <> 0 Then
                                                SorceField = SorceField.Replace("[", "{" & ReportRecordSource & ".")
                                                SorceField = SorceField.Replace("]", "}")
                                            End If


                                            ' Every "$" is dropped, e.g. "Format$(" becomes
                                            ' "Format(".
                                            SorceField = SorceField.Replace("$", "")

                                            ' With group field "{Orders.Category}", "formula =
                                            ' Sum({Orders.Price})" becomes "formula =
                                            ' Sum({Orders.Price},{Orders.Category})", a total per
                                            ' group.
                                            SorceField = SetFormula(SorceField, msg1)
                                            ' The formula is named after the Access control, so
                                            ' "{@" & ControlName & "}" on the next line refers to
                                            ' exactly this formula.
                                            fldf = crxReport.FormulaFields.Add(ControlName, SorceField)
                                            FormulaFieldObj = crxReport.Sections(SectionFullName).AddFieldObject("{@" & ControlName & "}", Left, Top)
                                            FormulaFieldObj.Width = Width
                                            FormulaFieldObj.Height = Height
                                            If BackColor > 0 And BackColor < 16777216 Then
                                                FormulaFieldObj.BackColor = BackColor
                                            End If
                                            If FontName <> "-1" Then
                                                FormulaFieldObj.Font.Name = fnt.Name
                                                FormulaFieldObj.Font.Size = fnt.Size
                                                FormulaFieldObj.Font.Bold = fnt.Bold
                                                FormulaFieldObj.Font.Italic = fnt.Italic
                                                FormulaFieldObj.Font.Strikethrough = fnt.Strikeout
                                                FormulaFieldObj.Font.Underline = fnt.Underline
                                                FormulaFieldObj.Font.Charset = fnt.GdiCharSet
                                            End If
                                            If ForeColor > 0 And ForeColor < 16777216 Then
                                                FormulaFieldObj.TextColor = ForeColor
                                            End If

                                            TextAlign = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "TextAlign"))
                                            FormulaFieldObj.HorAlignment = TextAlign

                                            ' CanGrow lets a formula result longer than the box
                                            ' extend it downward instead of being cut off.
                                            FormulaFieldObj.CanGrow = True

                                            BorderStyle = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderStyle"))
                                            If BorderStyle > 0 Then
                                                BorderColor = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderColor"))
                                                If BorderColor > 0 And BorderColor < 16777216 Then
                                                    FormulaFieldObj.BorderColor = BorderColor
                                                End If
                                                Select Case BorderStyle
                                                    Case 2, 3
                                                        LineStyle = CRAXDRT.CRLineStyle.crLSDashLine
                                                    Case 4, 5, 6, 7
                                                        LineStyle = CRAXDRT.CRLineStyle.crLSDotLine
                                                    Case Else
                                                        LineStyle = CRAXDRT.CRLineStyle.crLSSingleLine
                                                End Select
                                                FormulaFieldObj.TopLineStyle = LineStyle
                                                FormulaFieldObj.LeftLineStyle = LineStyle
                                                FormulaFieldObj.BottomLineStyle = LineStyle
                                                FormulaFieldObj.RightLineStyle = LineStyle
                                            End If
                                            DecimalPlaces = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "DecimalPlaces"))
                                            ' For formulas, 0, negative values and 255 all give 0
                                            ' decimal places; any other positive value is used as
                                            ' is.
                                            If DecimalPlaces > 0 And DecimalPlaces <> 255 Then
                                                FormulaFieldObj.DecimalPlaces = DecimalPlaces
                                            Else
                                                FormulaFieldObj.DecimalPlaces = 0
                                            End If
                                    End Select
                                Else
                                    'コード生成できる場合はすべてフィールドオブジェクトにする。
                                    'コントロールソースはLTRIM(STR([税込単価]))の様なものには対応できない
                                    'コントロールソースに[tet21]としておく
                                    filed = "{" & ReportRecordSource & "." & ScriptString & "}"

                                    ' A plain source is bound as a database field, e.g.
                                    ' ControlSource "Price" with table "Orders" gives
                                    ' "{Orders.Price}".
                                    FieldObj = crxReport.Sections(SectionFullName).AddFieldObject(filed, Left, Top)
                                    FieldObj.Width = Width
                                    FieldObj.Height = Height
                                    If BackColor > 0 And BackColor < 16777216 Then
                                        FieldObj.BackColor = BackColor
                                    End If
                                    If FontName <> "-1" Then
                                        FieldObj.Font.Name = fnt.Name
                                        FieldObj.Font.Size = fnt.Size
                                        FieldObj.Font.Bold = fnt.Bold
                                        FieldObj.Font.Italic = fnt.Italic
                                        FieldObj.Font.Strikethrough = fnt.Strikeout
                                        FieldObj.Font.Underline = fnt.Underline
                                        FieldObj.Font.Charset = fnt.GdiCharSet
                                    End If
                                    If ForeColor > 0 And ForeColor < 16777216 Then
                                        FieldObj.TextColor = ForeColor
                                    End If
                                    TextAlign = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "TextAlign"))
                                    FieldObj.HorAlignment = TextAlign

                                    BorderStyle = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderStyle"))
                                    If BorderStyle > 0 Then
                                        BorderColor = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "BorderColor"))

                                        If BorderColor > 0 And BorderColor < 16777216 Then
                                            FieldObj.BorderColor = BorderColor
                                        End If
                                        Select Case BorderStyle
                                            Case 2, 3
                                                LineStyle = CRAXDRT.CRLineStyle.crLSDashLine
                                            Case 4, 5, 6, 7
                                                LineStyle = CRAXDRT.CRLineStyle.crLSDotLine
                                            Case Else
                                                LineStyle = CRAXDRT.CRLineStyle.crLSSingleLine
                                        End Select
                                        FieldObj.TopLineStyle = LineStyle
                                        FieldObj.LeftLineStyle = LineStyle
                                        FieldObj.BottomLineStyle = LineStyle
                                        FieldObj.RightLineStyle = LineStyle
                                    End If
                                    DecimalPlaces = CInt(objDBACC.GetReportControlProperty(ReportNameObj, ControlName, "DecimalPlaces"))
                                    ' Any positive value, 255 included, is used as is; 0 or less
                                    ' gives 0 places.
                                    If DecimalPlaces > 0 Then
                                        FieldObj.DecimalPlaces = DecimalPlaces
                                    Else
                                        FieldObj.DecimalPlaces = 0
                                    End If

                                    FieldObj.Name = ControlName
                                    '//////////////////////////////////////////////////////////////////////////////////
                                End If
                            Catch
                            End Try
                    End Select
                Catch
                End Try
            Next

            'レポートを保存
            Dim ReportFileName As String

            ' The .rpt goes to OutputPath under the report name, the same base name CreateReportVB
            ' uses for the .vb class.
            ReportFileName = Com.OutputPath & "\" & ReportNameObj & ".rpt"

            ' *** Save the report. *************
            crxReport.SaveAs(ReportFileName, CRAXDRT.CRReportFileFormat.crDefaultFileFormat)

            ' Runs after SaveAs and reads the section names from the finished report, so the
            ' generated properties match the saved file.
            CreateReportVB(ReportNameObj, crxReport)
        Next
        ' Closes the generated Select after the last report; the tail chooses between preview and
        ' print.
        ReportCodeString = ReportCodeString & "        End Select" + vbCrLf

        ReportCodeString = ReportCodeString & "        If pType = PrintType.acViewPreview Then" + vbCrLf
        ReportCodeString = ReportCodeString & "            frmPreview.Show()" + vbCrLf
        ReportCodeString = ReportCodeString & "        Else" + vbCrLf
        ReportCodeString = ReportCodeString & "            frmPreview.Print()" + vbCrLf
        ReportCodeString = ReportCodeString & "            '印刷のみの場合はクラスを破棄" + vbCrLf
        ReportCodeString = ReportCodeString & "            frmPreview.Dispose()" + vbCrLf
        ReportCodeString = ReportCodeString & "        End If" + vbCrLf
        ReportCodeString = ReportCodeString & "    End Sub" + vbCrLf

        Return Ret
    End Function

    ''' <summary>
    ''' Applies the Access properties of section number SectionCount to the Crystal section
    ''' SectionName. Height -1 (unavailable) and 0 both suppress the section, and only "True" turns
    ''' KeepTogether on.
    ''' </summary>
    Private Sub SetSectionInfo(ByRef objDBACC As MDBAccess, ByRef crxReport As CRAXDRT.Report, ByVal SectionName As String, ByVal ReportNameString As String, ByVal SectionCount As Integer)
        Dim DetailHeight As Integer
        Dim DetailKeepTogether As String
        Dim DetailBackColor As Integer
        Dim ForceNewPage As Integer
        ' Example: Height "0" sets height 0 and suppresses, "-1" suppresses and leaves the height
        ' as set before, "1440" sets 1440 and leaves the section shown.
        DetailHeight = CInt(objDBACC.GetReportProperty(ReportNameString, CStr(SectionCount), "Height"))
        If DetailHeight > -1 Then
            crxReport.Sections(SectionName).Height = DetailHeight
            If DetailHeight = 0 Then
                crxReport.Sections(SectionName).Suppress = True
            End If
        Else
            crxReport.Sections(SectionName).Suppress = True
        End If
        DetailKeepTogether = objDBACC.GetReportProperty(ReportNameString, CStr(SectionCount), "KeepTogether")
        If DetailKeepTogether = "True" Then
            crxReport.Sections(SectionName).KeepTogether = True
        Else
            crxReport.Sections(SectionName).KeepTogether = False
        End If
        ' Here 0 is accepted as a colour, unlike the control colours in CreateReport; -1 and
        ' values from 16777216 up are ignored.
        DetailBackColor = CInt(objDBACC.GetReportProperty(ReportNameString, CStr(SectionCount), "BackColor"))
        If DetailBackColor > -1 And DetailBackColor < 16777216 Then
            crxReport.Sections(SectionName).BackColor = DetailBackColor
        End If
        ' 1 starts a new page before the section, 2 after it, 3 both; 0 or any other value leaves
        ' the flags as they are.
        ForceNewPage = CInt(objDBACC.GetReportProperty(ReportNameString, CStr(SectionCount), "ForceNewPage"))
        Select Case ForceNewPage
            Case 1
                crxReport.Sections(SectionName).NewPageBefore = True
            Case 2
                crxReport.Sections(SectionName).NewPageAfter = True
            Case 3
                crxReport.Sections(SectionName).NewPageBefore = True
                crxReport.Sections(SectionName).NewPageAfter = True
        End Select
    End Sub

    ''' <summary>
    ''' Appends GroupSourceString as a second argument to SUM, COUNT, Avg and Var calls (the last two
    ''' renamed Average and Variance), turning a grand total into a per-group one. With an empty
    ''' group string, or when no match lies past index 0, the text comes back unchanged.
    ''' </summary>
    Private Function SetFormula(ByVal ScriptString As String, ByVal GroupSourceString As String) As String
        'SUMやCOUNTにはグループのレベルがひつようなものがある。
        Dim cnt1 As Integer
        Dim cnt2 As Integer
        Dim cnt3 As Integer
        Dim cnt4 As Integer

        Dim SumFlg As Boolean
        Dim CountFlg As Boolean
        Dim AverageFlg As Boolean
        Dim VarFlg As Boolean


        Dim start As Integer

        ' The match must lie past index 0, which holds for text starting "formula = "; the scan
        ' begins at the first "SUM(", found case-insensitively.
        If ScriptString.ToUpper.IndexOf("SUM(") > 0 And GroupSourceString <> "" Then
            SumFlg = True
            start = ScriptString.ToUpper.IndexOf("SUM(")
            cnt1 = start
            While cnt1 < ScriptString.Length
                If ScriptString.Length > cnt1 + 4 Then
                    If ScriptString.ToUpper.Substring(cnt1, 4) = "SUM(" Then
                        SumFlg = True
                    End If
                End If
                ' The first ")" after a SUM( gets "@@@" inserted before it, then the flag drops
                ' until the next SUM( is seen; in "Sum(Abs(x))" that marks the inner ")".
                If ScriptString.Substring(cnt1, 1) = ")" And SumFlg = True Then
                    ScriptString = ScriptString.Substring(0, cnt1) & "@@@" & ScriptString.Substring(cnt1)
                    SumFlg = False
                End If
                cnt1 += 1
            End While
            ' Example: "formula = Sum({O.P})" with group "{O.C}" becomes "formula = Sum({O.P}@@@)"
            ' and then "formula = Sum({O.P},{O.C})".
            ScriptString = ScriptString.Replace("@@@)", "," & GroupSourceString & ")")
        End If

        ' COUNT uses the same marker pattern; its flag starts True, so the first ")" after the
        ' first "COUNT(" is always marked.
        If ScriptString.ToUpper.IndexOf("COUNT(") > 0 And GroupSourceString <> "" Then
            CountFlg = True
            start = ScriptString.ToUpper.IndexOf("COUNT(")
            cnt2 = start
            While cnt2 < ScriptString.Length
                If ScriptString.Length > cnt2 + 6 Then
                    If ScriptString.ToUpper.Substring(cnt2, 6) = "COUNT(" Then
                        CountFlg = True
                    End If
                End If
                If ScriptString.Substring(cnt2, 1) = ")" And CountFlg = True Then
                    ScriptString = ScriptString.Substring(0, cnt2) & "@@@" & ScriptString.Substring(cnt2)
                    CountFlg = False
                End If
                cnt2 += 1
            End While
            ScriptString = ScriptString.Replace("@@@)", "," & GroupSourceString & ")")
        End If

        If ScriptString.ToUpper.IndexOf("AVG(") > 0 And GroupSourceString <> "" Then
            AverageFlg = True
            start = ScriptString.ToUpper.IndexOf("AVG(")
            cnt3 = start
            While cnt3 < ScriptString.Length
                If ScriptString.Length > cnt3 + 4 Then
                    If ScriptString.ToUpper.Substring(cnt3, 4) = "AVG(" Then
                        AverageFlg = True
                    End If
                End If
                If ScriptString.Substring(cnt3, 1) = ")" And AverageFlg = True Then
                    ScriptString = ScriptString.Substring(0, cnt3) & "@@@" & ScriptString.Substring(cnt3)
                    AverageFlg = False
                End If
                cnt3 += 1
            End While
            ScriptString = ScriptString.Replace("Avg(", "Average(")
            ScriptString = ScriptString.Replace("@@@)", "," & GroupSourceString & ")")
        End If

        If ScriptString.ToUpper.IndexOf("VAR(") > 0 And GroupSourceString <> "" Then
            VarFlg = True
            start = ScriptString.ToUpper.IndexOf("VAR(")
            cnt4 = start
            While cnt4 < ScriptString.Length
                If ScriptString.Length > cnt4 + 4 Then
                    If ScriptString.ToUpper.Substring(cnt4, 4) = "VAR(" Then
                        VarFlg = True
                    End If
                End If
                If ScriptString.Substring(cnt4, 1) = ")" And VarFlg = True Then
                    ScriptString = ScriptString.Substring(0, cnt4) & "@@@" & ScriptString.Substring(cnt4)
                    VarFlg = False
                End If
                cnt4 += 1
            End While
            ScriptString = ScriptString.Replace("Var(", "Variance(")
            ScriptString = ScriptString.Replace("@@@)", "," & GroupSourceString & ")")
        End If
        Return ScriptString
    End Function

    ''' <summary>
    ''' Fills the VB template with the report name and one read-only property per section, then
    ''' writes the result to OutputPath as ReportName.vb.
    ''' </summary>
    Private Sub CreateReportVB(ByVal ReportName As String, ByVal crxReport As CRAXDRT.Report)
        Dim TemplateFile As String = Com.TemplatePath & "CrystalReportVb.txt"
        Dim VBFileName As String
        Dim cnt1 As Integer

        Dim SectionName As String
        Dim sr As System.IO.StreamReader
        Dim VBCodeString As String
        Dim VBSectionCodeString As String
        Dim sw2 As StreamWriter
        ' TemplatePath is joined to the file name with no separator, so it must end with one; the
        ' template is read as UTF-8.
        sr = New StreamReader(TemplateFile, System.Text.Encoding.GetEncoding("utf-8"))
        VBCodeString = sr.ReadToEnd
        VBSectionCodeString = ""
        sr.Close()

        ' Every "@@@ReportName@@@" in the template becomes the report name.
        VBCodeString = VBCodeString.Replace("@@@ReportName@@@", ReportName)
        ' CRAXDRT sections are numbered from 1 while the generated code indexes
        ' ReportDefinition.Sections from 0, hence cnt1 - 1: the third section gets Sections(2).
        For cnt1 = 1 To crxReport.Sections.Count
            SectionName = crxReport.Sections.Item(cnt1).Name

            VBSectionCodeString = VBSectionCodeString & "    <Browsable(false),  _" & vbCrLf
            VBSectionCodeString = VBSectionCodeString & "     DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _" & vbCrLf
            VBSectionCodeString = VBSectionCodeString & "    Public ReadOnly Property " & SectionName & " As CrystalDecisions.CrystalReports.Engine.Section" & vbCrLf
            VBSectionCodeString = VBSectionCodeString & "        Get" & vbCrLf
            VBSectionCodeString = VBSectionCodeString & "            Return Me.ReportDefinition.Sections(" & CStr(cnt1 - 1) & ")" & vbCrLf
            VBSectionCodeString = VBSectionCodeString & "        End Get" & vbCrLf
            VBSectionCodeString = VBSectionCodeString & "    End Property" + vbCrLf
            VBSectionCodeString = VBSectionCodeString & vbCrLf

        Next


        ' The section properties are inserted wherever "@@@ReportCode@@@" appears.
        VBCodeString = VBCodeString.Replace("@@@ReportCode@@@", VBSectionCodeString)

        ' Written as UTF-8 with append False, so each run replaces the file.
        VBFileName = Com.OutputPath & "\" & ReportName & ".vb"
        sw2 = New  _
        StreamWriter(VBFileName, False,  _
        System.Text.Encoding.GetEncoding("utf-8"))
        sw2.Write(VBCodeString)
        sw2.Close()
    End Sub


    ''' <summary>
    ''' Returns its input unchanged, so every position and size keeps the twip value read from
    ''' Access.
    ''' </summary>
    Private Function TwipToPixcel(ByVal Twip As Integer) As Integer
        Return Twip
    End Function

    ''' <summary>
    ''' Swaps full-width digits for ASCII digits, e.g. "Sales１２" becomes "Sales12"; all other
    ''' characters are left as they are.
    ''' </summary>
    Private Function ChangeDatasetName(ByVal DatasetNameString As String) As String
        Dim ChangeDatasetNameString As String

        ChangeDatasetNameString = DatasetNameString.Replace("１", "1")
        ChangeDatasetNameString = ChangeDatasetNameString.Replace("２", "2")
        ChangeDatasetNameString = ChangeDatasetNameString.Replace("３", "3")
        ChangeDatasetNameString = ChangeDatasetNameString.Replace("４", "4")
        ChangeDatasetNameString = ChangeDatasetNameString.Replace("５", "5")
        ChangeDatasetNameString = ChangeDatasetNameString.Replace("６", "6")
        ChangeDatasetNameString = ChangeDatasetNameString.Replace("７", "7")
        ChangeDatasetNameString = ChangeDatasetNameString.Replace("８", "8")
        ChangeDatasetNameString = ChangeDatasetNameString.Replace("９", "9")
        ChangeDatasetNameString = ChangeDatasetNameString.Replace("０", "0")

        Return ChangeDatasetNameString
    End Function

    ''' <summary>
    ''' Shows pgPos and the message, then calls DoEvents so the form repaints while the conversion
    ''' keeps the UI thread busy.
    ''' </summary>
    Private Sub setPgBar(ByVal Msg As String)
        pgBar.Value = pgPos
        lblMsg.Text = Msg
        System.Windows.Forms.Application.DoEvents()
    End Sub


End Class
