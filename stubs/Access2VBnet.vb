' Stand-in for the licensed Access2VBnet analysis engine. The real engine reads an Access
' application's forms, controls and code through Microsoft Access, a host that is not here, and
' writes them into the work database. Its licence check stays in force: no key is valid, so
' Access2VBnet always refuses with a non-zero error and writes nothing.
Namespace Access2VBnet

    Public Interface Access2VBnetMain
        Function Access2VBnet(ByVal TargetFile As String, ByVal WorkFile As String, ByVal Mode As Integer) As Integer
        Sub SetKey(ByVal Key As String)
    End Interface

    Public Class Access2VBnetMainClass
        Implements Access2VBnetMain

        ''' <summary>Returned for every call: the engine has no valid licence.</summary>
        Public Const LicenceError As Integer = -1

        Private KeyString As String = ""

        Public Function Access2VBnet(ByVal TargetFile As String, ByVal WorkFile As String, ByVal Mode As Integer) As Integer Implements Access2VBnetMain.Access2VBnet
            Return LicenceError
        End Function

        Public Sub SetKey(ByVal Key As String) Implements Access2VBnetMain.SetKey
            KeyString = Key
        End Sub
    End Class

End Namespace

''' <summary>Modes of Access2VBnet: a2New analyses afresh, a2ChkAndChg checks and converts.</summary>
Public Enum a2VbStatic
    a2New = 1
    a2ChkAndChg = 2
End Enum
