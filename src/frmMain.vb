Option Strict Off
Option Explicit On 
Partial Public Class frmMain

    ''' <summary>
    ''' Drives the conversion-settings step of the wizard. On load it reads the database's form
    ''' list, file name and assembly strings through MDBAccess. It fills the start-form combo and
    ''' the project-name box, and stores the assembly strings in the shared common object. btnCreate
    ''' validates the input and copies the chosen options into Com. It then shows frmProgBar, runs
    ''' A2VClass.Access2VBnet and FormConvart.CreateMain in turn on the UI thread, and opens frmEnd.
    ''' CommonObj and Access2VBnetObj must be assigned before the form is shown, because Load and
    ''' btnCreate use Com and A2VClass without checking them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Settings object shared with the progress dialog, the converter and the end page; this form
    ''' writes the project name, start form, report type and source and assembly options into it.
    ''' </summary>
    Private Com As common
    Private A2VClass As Access2VBnet.Access2VBnetMain
    ''' <summary>
    ''' pgBar and lblMsg point at the progress dialog's controls; they are assigned only in
    ''' btnCreate_Click, before setPgBar is first called.
    ''' </summary>
    Dim pgBar As ProgressBar
    Dim pgPos As Integer
    Dim lblMsg As Label
    ''' <summary>
    ''' Previous wizard page, shown again by btnPrev.
    ''' </summary>
    Dim prForm As Form

    Public Property CommonObj() As common
        Get
            Return Com
        End Get
        Set(ByVal Value As common)
            Com = Value
        End Set
    End Property

    Public Property Access2VBnetObj() As Access2VBnet.Access2VBnetMain
        Get
            Return A2VClass
        End Get
        Set(ByVal Value As Access2VBnet.Access2VBnetMain)
            A2VClass = Value
        End Set
    End Property

    Public Property prevForm() As Form
        Get
            Return prForm
        End Get
        Set(ByVal Value As Form)
            prForm = Value
        End Set
    End Property

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        'テンポラリファイル等が存在する場合は削除する
        Com.FileDelete()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' The checks run in a fixed order: trim, empty name, CheckProject, then start form. Each
    ''' failure shows a message, focuses the control and returns before Com is changed.
    ''' </summary>
    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click
        Dim ret As Integer

        ' The trimmed text is written back, so the name that is checked and stored is the one the
        ' user sees; " Sales " becomes "Sales". The empty test must come first, because
        ' CheckProject calls Substring(0, 1), which throws on "".
        txtProject.Text = txtProject.Text.Trim
        If txtProject.Text = "" Then
            MsgBox("プロジェクト名を設定してください。", MsgBoxStyle.Exclamation, Me.Text)
            txtProject.Focus()
            Exit Sub
        Else
            If CheckProject(txtProject.Text) Then
                MsgBox("Visual Basic .NETプロジェクト名は、先頭が数字、もしくはスペース、カッコ、ハイフン" & vbCrLf & _
                  "などの特殊文字は使えません。変更してから、｢次へ(N)｣をクリックしてください。", MsgBoxStyle.Exclamation, Me.Text)
                txtProject.Focus()
                Exit Sub
            End If
        End If

        If cmbStartForm.SelectedIndex < 0 Then
            MsgBox("スタートフォーム名を設定してください。", MsgBoxStyle.Exclamation, Me.Text)
            cmbStartForm.Focus()
            Exit Sub
        End If

        ' The whole conversion runs on the UI thread, so disabling the form blocks a second click
        ' until it finishes.
        Me.Enabled = False
        btnCreate.Enabled = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Com.ProjectName = txtProject.Text
        ' Stores the combo item itself; the items are Form_name values added in frmMain_Load.
        Com.StartForm = cmbStartForm.Items(cmbStartForm.SelectedIndex)
        ' Report type 1 means radCP is checked; 0 means radNoReport is checked.
        If radCP.Checked Then
            Com.ReportType = 1
        Else
            Com.ReportType = 0
        End If
        Com.IsSourceChange = chkSourceChange.Checked
        ' With radAss1 checked, the assembly strings that Load read are cleared. With radAss2
        ' checked, they are kept, including any changes made through frmAssem.
        If radAss1.Checked Then
            Com.AssemblyCompany = ""
            Com.AssemblyCopyright = ""
            Com.AssemblyDescription = ""
            Com.AssemblyTitle = ""
        End If

        '<"変換中">プログレスバーを表示
        Dim dlg As New frmProgBar
        ' As an owned form, the dialog stays above this one. It gets the same Com, and its bar and
        ' label are kept for setPgBar.
        Me.AddOwnedForm(dlg)
        dlg.CommonObj = CommonObj
        dlg.Show()
        pgBar = dlg.ProgressBar1
        lblMsg = dlg.lblMsg

        'Access情報の解析
        pgPos = 10
        ' Sets the bar to 10 before the blocking analysis call.
        setPgBar("Access基本情報を解析しています。")
        ' Passes the trimmed target and source file paths and the Int16 value 2. Any nonzero
        ' return shows a message and ends the whole program with End.
        ret = A2VClass.Access2VBnet(System.Convert.ToString(Trim(Com.MDBTargetFile)), System.Convert.ToString(Trim(Com.MDBFile)), System.Convert.ToInt16(2))
        If Not ret = 0 Then
            MsgBox("解析プログラムでエラーが発生しました。処理を終了します。", MsgBoxStyle.Exclamation, Me.Text)
            End
        End If

        Dim CP As New FormConvart(Com)
        ' CreateMain receives the progress dialog itself; the dialog is hidden only after
        ' CreateMain returns.
        CP.CreateMain(dlg)
        dlg.Hide()
        Me.Enabled = True
        Me.Activate()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' The end page opens at this form's position, 20 pixels shorter, and shares the same Com.
        ' This form is hidden, not closed.
        Dim FE As New frmEnd
        FE.Left = Me.Left
        FE.Top = Me.Top
        FE.Height = Me.Height - 20
        FE.CommonObj = Com
        FE.Show()
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Returns True when the name is rejected, for example "1Sales" or "My-App". A name is rejected
    ''' if it starts with a character IsNumeric accepts, or contains a space or any of ( ) " ' [ ] {
    ''' } - &lt; &gt; ?. If no test matches, the function reaches its end and returns False. It
    ''' needs a non-empty name.
    ''' </summary>
    Private Function CheckProject(ByVal pjName As String) As Boolean

        If InStr(pjName, " ") > 0 Then
            Return True
        End If
        If IsNumeric(pjName.Substring(0, 1)) Then
            Return True
        End If
        If InStr(pjName, "(") > 0 Then
            Return True
        End If
        If InStr(pjName, ")") > 0 Then
            Return True
        End If
        If InStr(pjName, Chr(34)) > 0 Then
            Return True
        End If
        If InStr(pjName, "'") > 0 Then
            Return True
        End If
        If InStr(pjName, "[") > 0 Then
            Return True
        End If
        If InStr(pjName, "]") > 0 Then
            Return True
        End If
        If InStr(pjName, "{") > 0 Then
            Return True
        End If
        If InStr(pjName, "}") > 0 Then
            Return True
        End If
        If InStr(pjName, "-") > 0 Then
            Return True
        End If
        If InStr(pjName, "<") > 0 Then
            Return True
        End If
        If InStr(pjName, ">") > 0 Then
            Return True
        End If
        If InStr(pjName, "?") > 0 Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Com must already hold the database settings, since MDBAccess is built from it. The assembly
    ''' strings written to Com here are the ones radAss2 keeps.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Accessデータ解析オブジェクト
        Dim MDBAccess As New MDBAccess(Com)
        Dim ds As DataSet
        Dim dsFileName As DataSet
        Dim dsPath As DataSet
        Dim i As Integer
        Dim mdbFile As Object
        Dim mdbPath As Object

        'AccessDBのフォーム一覧を取得
        ds = MDBAccess.GetFormList()
        dsFileName = MDBAccess.GetMdbInfo("MdbFileName")
        dsPath = MDBAccess.GetMdbInfo("FullPath")
        Com.AssemblyCompany = MDBAccess.GetMdbInfoString("AssemblyCompany")
        Com.AssemblyCopyright = MDBAccess.GetMdbInfoString("AssemblyCopyright")
        Com.AssemblyDescription = MDBAccess.GetMdbInfoString("AssemblyDescription")
        Com.AssemblyTitle = MDBAccess.GetMdbInfoString("AssemblyTitle")

        'コンボボックスのクリア
        cmbStartForm.Items.Clear()

        'フォームの一覧
        For i = 0 To ds.Tables("FormList").Rows.Count - 1
            ' One combo item is added per FormList row. If there are no rows, the combo stays
            ' empty and btnCreate refuses to continue.
            cmbStartForm.Items.Add(ds.Tables("FormList").Rows(i).Item("Form_name"))
        Next

        ' The default project name is the file name cut at its first dot. For example,
        ' "C:\data\Sales.mdb" gives "Sales", and "a.b.mdb" gives "a".
        mdbFile = System.IO.Path.GetFileName(dsFileName.Tables("MdbInfo").Rows(0).Item("Value"))
        mdbPath = dsPath.Tables("MdbInfo").Rows(0).Item("Value")
        If Strings.Right(mdbPath, 1) <> "\" Then
            mdbPath = mdbPath + "\"
        End If
        If InStr(mdbFile, ".") <> 0 Then
            mdbFile = Strings.Left(mdbFile, InStr(mdbFile, ".") - 1)
        End If
        txtProject.Text = mdbFile

    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

        Dim dlg As New frmVersion()
        dlg.CommonObj = Com
        dlg.ShowDialog()

    End Sub

    ''' <summary>
    ''' A right-click on the form surface opens ContextMenu1 at the pointer, which offers the same
    ''' version dialog as munVer.
    ''' </summary>
    Private Sub frmMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

        Dim pt As Point
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            pt = New Point(e.X, e.Y)
            ContextMenu1.Show(Me, pt)
        End If

    End Sub

	Private Sub btnAssemView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAssemView.Click
		Dim dlg As New frmAssem
		dlg.CommonObj = Com
		dlg.ShowDialog()
	End Sub

    ''' <summary>
    ''' DoEvents lets the progress dialog repaint between the long blocking steps of
    ''' btnCreate_Click.
    ''' </summary>
    Private Sub setPgBar(ByVal Msg As String)
        pgBar.Value = pgPos
        lblMsg.Text = Msg
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' This form is disposed, so everything entered here is lost; the previous page must create a
    ''' new frmMain to come back.
    ''' </summary>
    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev.Click

        Me.Hide()
        Me.Dispose()
        prevForm.Show()

    End Sub

    Private Sub munVer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles munVer.Click

        Dim dlg As New frmVersion()
        dlg.CommonObj = Com
        dlg.ShowDialog()

    End Sub

    ''' <summary>
    ''' This handler and radAss2_CheckedChanged keep btnAssemView enabled only while radAss2 is
    ''' checked, matching the designer's default of radAss1 checked and the button disabled.
    ''' </summary>
    Private Sub radAss1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radAss1.CheckedChanged
        If radAss1.Checked Then
            btnAssemView.Enabled = False
        Else
            btnAssemView.Enabled = True
        End If
    End Sub

    Private Sub radAss2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radAss2.CheckedChanged
        If radAss2.Checked Then
            btnAssemView.Enabled = True
        Else
            btnAssemView.Enabled = False
        End If
    End Sub

    Private Sub munHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles munHelp.Click
        Dim psInfo As System.Diagnostics.ProcessStartInfo
        psInfo = New System.Diagnostics.ProcessStartInfo
        psInfo.CreateNoWindow = False
        ' The help file is opened through its shell file association; any start failure is
        ' swallowed.
        psInfo.FileName = Com.AppPath & "bin\A2VBWZ.chm"
        Try
            System.Diagnostics.Process.Start(psInfo)
        Catch
        End Try
    End Sub

    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Pressing F1 works with any control focused, because KeyPreview is True. It runs hh.exe
        ' on one topic inside the help file, and start failures are ignored.
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            Dim psInfo As System.Diagnostics.ProcessStartInfo
            psInfo = New System.Diagnostics.ProcessStartInfo
            psInfo.CreateNoWindow = False
            psInfo.Arguments = Com.AppPath & "bin\A2VBWZ.chm::/My Documents/My Webs/Page2.htm"
            psInfo.FileName = "hh.exe"
            Try
                System.Diagnostics.Process.Start(psInfo)
            Catch
            End Try
        End If
    End Sub
End Class
