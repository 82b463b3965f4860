Partial Class frmEnd
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblOutput As System.Windows.Forms.Label
    Friend WithEvents btnEnd As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblOutput = New System.Windows.Forms.Label
        Me.btnEnd = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(640, 48)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Step３ 変換終了" & vbCrLf & "Visual Basic .NET プロジェクトへの変換が終了しました。作成先:"
        '
        'lblOutput
        '
        Me.lblOutput.Location = New System.Drawing.Point(24, 80)
        Me.lblOutput.Name = "lblOutput"
        Me.lblOutput.Size = New System.Drawing.Size(640, 48)
        Me.lblOutput.TabIndex = 1
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(584, 320)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(88, 24)
        Me.btnEnd.TabIndex = 2
        Me.btnEnd.Text = "終了(&E)"
        '
        'frmEnd
        '
        Me.ClientSize = New System.Drawing.Size(694, 367)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.lblOutput)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmEnd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Access変換ウィザード"
        Me.ResumeLayout(False)

    End Sub

End Class
