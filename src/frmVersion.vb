Option Strict Off
Option Explicit On 
Public Class frmVersion

	Public Sub New()
		MyBase.New()
		
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		
		'InitializeComponent() 呼び出しの後で初期化処理を追加
		
	End Sub

    Property CommonObj() As common
        Get
            Return Me.Com
        End Get
        Set(ByVal Value As common)
            Me.Com = Value
        End Set
    End Property


    Private Com As common

    Private Sub frmVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblVersion.Text = "Version " & Application.ProductVersion
    End Sub
    ''' <summary>
    ''' Pressing Esc also runs this handler, because btnEnd is the form's CancelButton.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
        ' A form shown modally is only hidden by Close, so Dispose is what releases it.
        Me.Dispose()

    End Sub

    Private Sub lblHello_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHello.Click

        Dim ws As New System.Diagnostics.ProcessStartInfo
        ws.CreateNoWindow = False
        ws.WindowStyle = ProcessWindowStyle.Minimized
        ws.FileName = "http://www.samplesoft.example/Ac/Index.htm"

        ' With a URL as FileName, the shell opens the page in the default browser.
        System.Diagnostics.Process.Start(ws)

    End Sub
End Class
