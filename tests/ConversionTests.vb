''' <summary>Step 2's Create through FormConvart.CreateMain to Step 3, on the sample work database.</summary>
Public Class ConversionTests

    ''' <summary>
    ''' Fixing the position lets the Step 3 check confirm that frmEnd opens where Step 2 stood. Both
    ''' radio buttons are set explicitly, so the report choice does not depend on the designer's
    ''' default.
    ''' </summary>
    Private Function Converted(ByVal Com As common, ByVal report As Boolean) As frmMain
        Dim frm As frmMain = ShownStep2(Com)
        frm.Left = 40
        frm.Top = 30
        frm.cmbStartForm.SelectedIndex = 0
        frm.radCP.Checked = report
        frm.radNoReport.Checked = Not report
        Return frm
    End Function

    <Fact>
    Public Sub Create_WritesAProjectThatCompiles_AndOpensStep3()
        Dim Com As common = NewCom()
        Dim frm As frmMain = Converted(Com, False)
        ' Messages collects the message boxes shown during the click; an empty result means Create
        ' raised no error dialog.
        Assert.Empty(Messages(Sub() frm.btnCreate.PerformClick()))
        Dim out As String = Com.OutputPath
        For Each name As String In {"AssemblyInfo.vb", "Customers.vb", "Customers.resx", "CustomersDataSet.xsd", "CustomersDataSet.vb",
                                    "Orders.vb", "Orders.resx", "Tools.vb", "CommonAccessClass.vb", "RecordSelector.vb", "RecordSelector.resx", "Sales.vbproj"}
            Assert.True(File.Exists(Path.Combine(out, name)), name)
        Next
        Dim customers As String = File.ReadAllText(Path.Combine(out, "Customers.vb"))
        Assert.Contains("    Friend WithEvents CustomersDataSet1 As Sales.CustomersDataSet", customers)
        Assert.Contains("Me.txtName.DataBindings.Add(New System.Windows.Forms.Binding(""Text"", Me.CustomersDataSet1, ""CustomersDataSet.CustName""))", customers)
        Assert.Contains("        cmbKindArray.Add(New ItemListData(""Trade"",New String() {""2"",""Trade""}))", customers)
        Assert.Contains("        Call CommonAccessClass.FrameControlSet(fraKind, Row)", customers)
        Assert.Contains("Handles cmdOpen.Click", customers)
        Assert.Contains("    Me.lblInfo.Text = ""Ready""", File.ReadAllText(Path.Combine(out, "Orders.vb")))
        Assert.Contains("Structure Customer", File.ReadAllText(Path.Combine(out, "Tools.vb")))
        Dim project As String = File.ReadAllText(Path.Combine(out, "Sales.vbproj"))
        Assert.Contains("RootNamespace = ""Sales""", project)
        Assert.Contains("RelPath = ""CustomersDataSet.xsd""", project)
        ' An empty StartupObject is expected in the written project.
        Assert.Contains("StartupObject = """"", project)
        Assert.Contains("<data name=""imgLogo.Image""", File.ReadAllText(Path.Combine(out, "Customers.resx")))
        Assert.Contains("Case ""Orders""", File.ReadAllText(Path.Combine(out, "CommonAccessClass.vb")))

        ' Single requires exactly one Step 3 form to be open after Create.
        Dim step3 As frmEnd = OpenForms(Of frmEnd)().Single()
        Assert.Equal(New Drawing.Point(40, 30), step3.Location)
        Assert.Equal(out, step3.lblOutput.Text)
        Assert.False(frm.Visible)

        ' The written project is compiled by a shell script. A non-zero exit code fails the test,
        ' with the script's output as the failure message.
        Dim compile As New ProcessStartInfo("bash", """" & Path.Combine(Root, "..", "shared", "compile-output.sh") & """ """ & out & """")
        compile.UseShellExecute = False
        compile.RedirectStandardOutput = True
        Using run As Process = Process.Start(compile)
            Dim output As String = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Assert.True(run.ExitCode = 0, output)
        End Using

        ' Step 3's End button calls Com.FileDelete, so the work database must be gone afterwards.
        step3.btnEnd.PerformClick()
        Application.DoEvents()
        Assert.False(File.Exists(Com.MDBFile))
        CloseAll()
    End Sub

    <Fact>
    Public Sub Create_WithoutSourceChange_BindsNothing_AndPlacesAControlWhoseContainerIsMissing()
        Dim Com As common = NewCom()
        Dim frm As frmMain = Converted(Com, False)
        frm.chkSourceChange.Checked = False
        RunSql(Com.MDBFile.Replace("\", "/"), "INSERT INTO ControlDepth VALUES ('Orders', 'fraGone', 'lblInfo')")
        Assert.Empty(Messages(Sub() frm.btnCreate.PerformClick()))
        ' With source change off, no control of Customers gets a data binding.
        Assert.DoesNotContain("DataBindings", File.ReadAllText(Path.Combine(Com.OutputPath, "Customers.vb")))
        ' lblInfo is still added straight to the form even though its container is missing.
        Assert.Contains("Me.Controls.Add(Me.lblInfo)", File.ReadAllText(Path.Combine(Com.OutputPath, "Orders.vb")))
        CloseAll()
    End Sub

    <Fact>
    Public Sub Create_WithAReport_StopsAtTheReportRuntimesLicence()
        Dim Com As common = NewCom()
        Dim frm As frmMain = Converted(Com, True)
        RunSql(Com.MDBFile.Replace("\", "/"), "INSERT INTO Report (Report_Name) VALUES ('Monthly')")
        Dim refused As Exception = Assert.Throws(Of InvalidOperationException)(Sub() frm.btnCreate.PerformClick())
        Assert.Contains("licence", refused.Message)
        Assert.Empty(OpenForms(Of frmEnd)())
        CloseAll()
    End Sub

End Class
