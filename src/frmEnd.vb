Option Strict Off
Option Explicit On
''' <summary>
''' Step 3 of the wizard: says the conversion ended and where the project was written. Its button
''' deletes the work files and ends the program.
''' </summary>
Public Class frmEnd

    Private Com As common

    Public Property CommonObj() As common
        Get
            Return Com
        End Get
        Set(ByVal Value As common)
            Com = Value
        End Set
    End Property

    Private Sub frmEnd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblOutput.Text = Com.OutputPath
    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        'テンポラリファイル等が存在する場合は削除する
        Com.FileDelete()
        Application.Exit()
    End Sub

End Class
