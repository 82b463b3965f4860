Partial Class frmStart
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnFile As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnFolder As System.Windows.Forms.Button
    Friend WithEvents btnAutoExec As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.btnFile = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtFolder = New System.Windows.Forms.TextBox
        Me.btnFolder = New System.Windows.Forms.Button
        Me.btnAutoExec = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnEnd = New System.Windows.Forms.Button
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 24)
        Me.Label1.Text = "Step１ 対象ファイルの設定"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(176, 23)
        Me.Label2.Text = "Accessファイル(&F)"
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(200, 80)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(400, 23)
        Me.txtFile.TabIndex = 0
        '
        'btnFile
        '
        Me.btnFile.Location = New System.Drawing.Point(608, 80)
        Me.btnFile.Name = "btnFile"
        Me.btnFile.Size = New System.Drawing.Size(64, 23)
        Me.btnFile.TabIndex = 1
        Me.btnFile.Text = "参照..."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(176, 23)
        Me.Label3.Text = "作成先フォルダ(&O)"
        '
        'txtFolder
        '
        Me.txtFolder.Location = New System.Drawing.Point(200, 120)
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(400, 23)
        Me.txtFolder.TabIndex = 2
        '
        'btnFolder
        '
        Me.btnFolder.Location = New System.Drawing.Point(608, 120)
        Me.btnFolder.Name = "btnFolder"
        Me.btnFolder.Size = New System.Drawing.Size(64, 23)
        Me.btnFolder.TabIndex = 3
        Me.btnFolder.Text = "参照..."
        '
        'btnAutoExec
        '
        Me.btnAutoExec.Location = New System.Drawing.Point(24, 360)
        Me.btnAutoExec.Name = "btnAutoExec"
        Me.btnAutoExec.Size = New System.Drawing.Size(120, 23)
        Me.btnAutoExec.TabIndex = 6
        Me.btnAutoExec.Text = "一括変換(&B)"
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(536, 360)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.TabIndex = 4
        Me.btnNext.Text = "次へ(&N)>>"
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(616, 360)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.TabIndex = 5
        Me.btnEnd.Text = "終了(&E)"
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "MDBファイル|*.mdb|全てのファイル|*.*"
        '
        'frmStart
        '
        Me.AcceptButton = Me.btnNext
        Me.ClientSize = New System.Drawing.Size(694, 387)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.btnFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtFolder)
        Me.Controls.Add(Me.btnFolder)
        Me.Controls.Add(Me.btnAutoExec)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnEnd)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmStart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Access変換ウィザード"
        Me.ResumeLayout(False)

    End Sub

End Class
