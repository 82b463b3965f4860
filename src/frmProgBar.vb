Option Strict Off
Option Explicit On
''' <summary>
''' Progress window of a conversion. The converter writes ProgressBar1 (0 to 100) and lblMsg
''' itself, so the window only shows them.
''' </summary>
Public Class frmProgBar

    Private Com As common

    Public Property CommonObj() As common
        Get
            Return Com
        End Get
        Set(ByVal Value As common)
            Com = Value
        End Set
    End Property

End Class
