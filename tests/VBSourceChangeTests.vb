''' <summary>The rewrite rules VBSourceChange applies to a form's code, over the sample work database.</summary>
Public Class VBSourceChangeTests

    ''' <summary>
    ''' The Access module has a user type, a BeforeUpdate event, bang references to its own and
    ''' another form's controls, three DoCmd calls, Err and Debug.Print.
    ''' </summary>
    Private Const Source As String =
        "Option Explicit" & vbCrLf &
        "Private Type Person" & vbCrLf &
        "    PersonName As String" & vbCrLf &
        "End Type" & vbCrLf &
        "Private Sub txtName_BeforeUpdate(Cancel As Integer)" & vbCrLf &
        "    If Me!txtName = """" Then Cancel = True" & vbCrLf &
        "    Me!lblTitle = ""Name""" & vbCrLf &
        "    Forms!Orders!lblInfo = ""Changed""" & vbCrLf &
        "    DoCmd.OpenForm ""Orders"", , , ""ID=1""" & vbCrLf &
        "    DoCmd.Close acForm, ""Orders""" & vbCrLf &
        "    DoCmd.RunSQL ""DELETE FROM Customers""" & vbCrLf &
        "    If Err <> 0 Then Exit Sub" & vbCrLf &
        "    Debug.Print Me!txtName" & vbCrLf &
        "End Sub" & vbCrLf

    <Fact>
    Public Sub Translate_RewritesAccessCodeIntoVisualBasicNet()
        Dim Com As common = NewCom()
        SampleWork(Com)
        ' The procedure is registered as an event so that the translation gives it a Handles
        ' clause.
        RunSql(Com.MDBFile.Replace("\", "/"), "INSERT INTO EventProcedure VALUES ('Customers', 'txtName_BeforeUpdate', 'txtName', 'BeforeUpdate')")
        Dim change As New VBSourceChange(Com, "Customers", Source, "", "", "", "")
        change.Translate()
        ' The expectations are:
        Dim expected As String() = {
            "'Option Explicit",
            "Private Structure Person",
            "    Dim PersonName As String",
            "End Structure",
            "Private Sub txtName_BeforeUpdate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtName.Validating",
            "    If CurrentRow(""CustName"") = """" Then e.Cancel = True",
            "    Me.lblTitle.Text = ""Name""",
            "    CType(CommonAccessClass.GetForm(""Orders""), Orders).lblInfo.Text = ""Changed""",
            "    'DoCmd.OpenForm ""Orders"", , , ""ID=1""",
            "    CommonAccessClass.OpenForm(""Orders"","""",""ID=1"",CommonAccessClass.WindowType.acWindowNormal,"""")",
            "    'DoCmd.Close acForm, ""Orders""",
            "    CommonAccessClass.CloseForm(""Orders"")",
            "    'DoCmd.RunSQL ""DELETE FROM Customers""",
            "    CommonAccessClass.ExecuteSQL(""DELETE FROM Customers"")",
            "    If Err.Number <> 0 Then Exit Sub",
            "System.Diagnostics.Debug.WriteLine((CurrentRow(""CustName"")))",
            "End Sub"}
        ' Empty entries are removed, so blank lines do not affect the comparison.
        Assert.Equal(expected, change.UserSource.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries))
        ' No load-event code is produced for this source.
        Assert.Equal("", change.LoadEventProc2)
    End Sub

    <Fact>
    Public Sub SourceLine_RebuiltAfterANewText_KeepsNoEarlierComment()
        Dim line As New VBSourceDetail("x = 1 ' note")
        line.NewSource = "y = 2"
        line.CreateSourceString()
        ' Rebuilding after a new text gives exactly that text; the old line's trailing comment is
        ' not added back.
        Assert.Equal("y = 2", line.NewSource)
    End Sub

End Class
