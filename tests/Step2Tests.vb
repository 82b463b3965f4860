''' <summary>Step 2 (frmMain) on a work database filled as the engine fills it.</summary>
Public Class Step2Tests

    <Fact>
    Public Sub Load_ListsEveryForm_AndProposesTheProjectName()
        Dim Com As common = NewCom()
        Dim frm As frmMain = ShownStep2(Com)
        ' The start-form list is filled from the forms in the sample work database, in this order.
        Assert.Equal({"Customers", "Orders"}, frm.cmbStartForm.Items.Cast(Of Object)().Select(Function(i) CStr(i)))
        ' The project name is proposed from the Access file Sales.mdb, and loading also reads the
        ' company into Com.
        Assert.Equal("Sales", frm.txtProject.Text)
        Assert.Equal("Sample Co", Com.AssemblyCompany)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub Create_RefusesAMissingOrBadNameAndAMissingStartForm_AndChangesNothing()
        Dim Com As common = NewCom()
        Dim frm As frmMain = ShownStep2(Com)
        Dim seen As New List(Of String)
        ' There are four attempts: a blank name, a leading digit, a hyphen, and a valid name with
        ' no start form chosen.
        For Each name As String In {" ", "1Sales", "My-App", "Sales"}
            frm.txtProject.Text = name
            seen.AddRange(Messages(Sub() frm.btnCreate.PerformClick()))
        Next
        ' Each attempt yields exactly one message.
        Assert.Equal(4, seen.Count)
        Assert.Equal("プロジェクト名を設定してください。", seen(0))
        Assert.StartsWith("Visual Basic .NETプロジェクト名は、先頭が数字", seen(1))
        ' A leading digit and a hyphen get the same message.
        Assert.Equal(seen(1), seen(2))
        Assert.Equal("スタートフォーム名を設定してください。", seen(3))
        ' No refused attempt stores the project name.
        Assert.Null(Com.ProjectName)
        ' The engine is never called, and the form stays enabled.
        Assert.Empty(CType(frm.Access2VBnetObj, EngineThatAnswers).Calls)
        Assert.True(frm.Enabled)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub AssemblyRadios_EnableTheDialog_WhichKeepsWhatOKConfirms()
        Dim Com As common = NewCom()
        Dim frm As frmMain = ShownStep2(Com)
        ' The assembly dialog button stays disabled until radAss2 is checked.
        Assert.False(frm.btnAssemView.Enabled)
        frm.radAss2.Checked = True
        Assert.True(frm.btnAssemView.Enabled)
        ' The answer records the dialog's four fields, changes the title and presses OK.
        Dim shown As List(Of String) = Answering(Sub() frm.btnAssemView.PerformClick(),
            Function(f As Form)
                Dim dlg As frmAssem = TryCast(f, frmAssem)
                If dlg Is Nothing OrElse Not dlg.Visible Then Return Nothing
                Dim text As String = String.Join("|", dlg.txtCompany.Text, dlg.txtCopyright.Text, dlg.txtDescription.Text, dlg.txtTitle.Text)
                dlg.txtTitle.Text = "Sales desk 2"
                dlg.btnOK.PerformClick()
                Return text
            End Function)
        Assert.Equal({"Sample Co|(c) Sample Co|Sales desk|Sales"}, shown)
        ' OK copies the edited title into Com.
        Assert.Equal("Sales desk 2", Com.AssemblyTitle)
        frm.radAss1.Checked = True
        Assert.False(frm.btnAssemView.Enabled)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub Create_KeepsTheAssemblyStringsOnlyWithRadAss2()
        ' The test runs once with the strings kept and once without.
        For Each keep As Boolean In {True, False}
            Dim Com As common = NewCom()
            Dim frm As frmMain = ShownStep2(Com)
            frm.radAss2.Checked = keep
            frm.radAss1.Checked = Not keep
            ' A start form and no report are chosen, so Create should show no message at all.
            frm.cmbStartForm.SelectedIndex = 0
            frm.radNoReport.Checked = True
            Assert.Empty(Messages(Sub() frm.btnCreate.PerformClick()))
            Dim info As String = File.ReadAllText(Path.Combine(Com.OutputPath, "AssemblyInfo.vb"))
            ' With radAss2 the company is written to AssemblyInfo.vb; with radAss1 the attribute
            ' is left empty.
            Assert.Equal(keep, info.Contains("<Assembly: AssemblyCompany(""Sample Co"")>"))
            Assert.Equal(Not keep, info.Contains("<Assembly: AssemblyCompany("""")>"))
            ' Every form is closed so that the next pass starts with a fresh Step 2.
            CloseAll()
        Next
    End Sub

    <Fact>
    Public Sub Back_ShowsStep1Again()
        Dim Com As common = NewCom()
        Dim frm As frmMain = ShownStep2(Com)
        frm.btnPrev.PerformClick()
        ' Back disposes Step 2 and makes the hidden Step 1 visible again.
        Assert.True(frm.IsDisposed)
        Assert.True(frm.prevForm.Visible)
        frm.prevForm.Dispose()
    End Sub

    <Fact>
    Public Sub VersionItemAndContextMenu_OpenTheVersionDialog()
        Dim Com As common = NewCom()
        Dim frm As frmMain = ShownStep2(Com)
        Dim version As Func(Of Form, String) =
            Function(f As Form) If(TypeOf f Is frmVersion AndAlso f.Visible, CType(f, frmVersion).lblVersion.Text, Nothing)
        ' The menu item and the context-menu item are each pressed, so two dialog answers are
        ' expected.
        Dim shown As List(Of String) = Answering(Sub()
                                                     frm.munVer.PerformClick()
                                                     frm.MenuItem1.PerformClick()
                                                 End Sub, version)
        Assert.Equal(2, shown.Count)
        Assert.All(shown, Sub(text) Assert.Equal("Version 1.0.0", text))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub End_DeletesTheWorkFiles_AndClosesTheWizard()
        Dim Com As common = NewCom()
        ' An extra file in the temp folder shows whether End removes more than the work database.
        File.WriteAllText(Com.TempPath & "logo.bmp", "")
        Dim frm As frmMain = ShownStep2(Com)
        frm.btnEnd.PerformClick()
        ' DoEvents runs queued window messages before the checks.
        Application.DoEvents()
        Assert.False(File.Exists(Com.MDBFile))
        Assert.False(File.Exists(Com.TempPath & "logo.bmp"))
        Assert.Empty(OpenForms(Of frmMain)())
    End Sub

End Class
