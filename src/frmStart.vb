Option Strict Off
Option Explicit On
''' <summary>
''' Step 1 of the wizard: the Access file and the output folder. Next copies the work-database
''' template over Com.MDBFile, runs the analysis engine on it and opens Step 2 (frmMain).
''' </summary>
Public Class frmStart

    Private Com As common
    Private A2VClass As Access2VBnet.Access2VBnetMain

    ''' <summary>
    ''' Starts the program: the program root is the parent of the folder holding the exe (bin).
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Dim AppRoot As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetDirectoryName(Application.ExecutablePath))
        Dim frm As New frmStart
        frm.CommonObj = New common(AppRoot)
        frm.Access2VBnetObj = New Access2VBnet.Access2VBnetMainClass
        Application.Run(frm)
    End Sub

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

    Private Sub frmStart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnAutoExec.Visible = IsAutoExecBtn()
    End Sub

    Private Sub btnFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFile.Click
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then
            txtFile.Text = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub btnFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolder.Click
        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            txtFolder.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' A missing file or folder shows a message and focuses its box. An engine error shows a
    ''' message and stays on Step 1; otherwise a new Step 2 opens here each time.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Dim ret As Integer

        If Not System.IO.File.Exists(txtFile.Text) Then
            MsgBox("変換するAccessファイルがありません。", MsgBoxStyle.Exclamation, Me.Text)
            txtFile.Focus()
            Exit Sub
        End If
        If Not System.IO.Directory.Exists(txtFolder.Text) Then
            MsgBox("作成先のフォルダがありません。", MsgBoxStyle.Exclamation, Me.Text)
            txtFolder.Focus()
            Exit Sub
        End If

        Com.MDBTargetFile = txtFile.Text
        Com.OutputPath = txtFolder.Text
        System.IO.File.Copy(Com.MdbCopyPath & "ac.mdb", Com.MDBFile, True)

        ret = A2VClass.Access2VBnet(Trim(Com.MDBTargetFile), Trim(Com.MDBFile), a2VbStatic.a2New)
        If ret <> 0 Then
            MsgBox("解析プログラムでエラーが発生しました。", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If

        Dim frm As New frmMain
        frm.CommonObj = Com
        frm.Access2VBnetObj = A2VClass
        frm.prevForm = Me
        frm.Left = Me.Left
        frm.Top = Me.Top
        frm.Show()
        Me.Hide()
    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Com.FileDelete()
        Application.Exit()
    End Sub

    Private Sub btnAutoExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoExec.Click
        AutoExec(Com)
    End Sub

End Class
