''' <summary>Step 1 (frmStart): the file and folder checks and the hand-over to the engine.</summary>
Public Class Step1Tests

    ''' <summary>
    ''' The real engine class is used. The form is shown before the text boxes are filled.
    ''' </summary>
    Private Function ShownStep1(ByVal file As String, ByVal folder As String) As frmStart
        Dim frm As New frmStart
        frm.CommonObj = NewCom()
        frm.Access2VBnetObj = New Access2VBnet.Access2VBnetMainClass
        frm.Show()
        frm.txtFile.Text = file
        frm.txtFolder.Text = folder
        Return frm
    End Function

    <Fact>
    Public Sub Next_ReachesTheEngine_WhichRefusesWithoutLicence_AndStep2DoesNotOpen()
        Dim folder As String = ScratchFolder()
        Dim frm As frmStart = ShownStep1(AccessFile(folder), folder)
        ' The work database is deleted first, so the assertion below shows that Next creates it
        ' again.
        File.Delete(frm.CommonObj.MDBFile)
        Dim step2Before As Integer = OpenForms(Of frmMain)().Count
        Dim seen As List(Of String) = Messages(Sub() frm.btnNext.PerformClick())
        ' Without a licence the real engine refuses, and the engine-error text is the only message
        ' shown.
        Assert.Equal({"解析プログラムでエラーが発生しました。"}, seen)
        Assert.True(File.Exists(frm.CommonObj.MDBFile))
        ' MDBTargetFile is set to the chosen file even though the run failed.
        Assert.Equal(Path.Combine(folder, "Sales.mdb"), frm.CommonObj.MDBTargetFile)
        Assert.Equal(step2Before, OpenForms(Of frmMain)().Count)
        Assert.True(frm.Visible)
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub Next_WithMissingFileOrFolder_ShowsItsMessage_AndGoesNoFurther()
        Dim folder As String = ScratchFolder()
        Dim frm As frmStart = ShownStep1(Path.Combine(folder, "None.mdb"), folder)
        ' The missing-file check runs first. Once the file exists, the missing folder gets its own
        ' message.
        Assert.Equal({"変換するAccessファイルがありません。"}, Messages(Sub() frm.btnNext.PerformClick()))
        frm.txtFile.Text = AccessFile(folder)
        frm.txtFolder.Text = Path.Combine(folder, "None")
        Assert.Equal({"作成先のフォルダがありません。"}, Messages(Sub() frm.btnNext.PerformClick()))
        ' Neither failed check sets MDBTargetFile.
        Assert.Null(frm.CommonObj.MDBTargetFile)
        frm.Dispose()
    End Sub

End Class
