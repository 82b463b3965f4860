Option Strict Off
Option Explicit On
''' <summary>
''' Shows the four assembly strings of Com for editing. OK keeps what was changed in Com; Cancel
''' leaves Com as it was.
''' </summary>
Public Class frmAssem

    Private Com As common

    Public Property CommonObj() As common
        Get
            Return Com
        End Get
        Set(ByVal Value As common)
            Com = Value
        End Set
    End Property

    Private Sub frmAssem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtCompany.Text = Com.AssemblyCompany
        txtCopyright.Text = Com.AssemblyCopyright
        txtDescription.Text = Com.AssemblyDescription
        txtTitle.Text = Com.AssemblyTitle
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Com.AssemblyCompany = txtCompany.Text
        Com.AssemblyCopyright = txtCopyright.Text
        Com.AssemblyDescription = txtDescription.Text
        Com.AssemblyTitle = txtTitle.Text
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
