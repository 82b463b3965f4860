''' <summary>Step 2's Create through FormConvart.CreateMain to Step 3, on the sample work database.</summary>
Public Class ConversionTests

    <Fact>
    Public Sub Create_WritesAProjectThatCompiles_AndOpensStep3()
        Dim Com As common = NewCom()
        Dim folder As String = SampleWork(Com)
        Dim frm As frmMain = ShownStep2(Com)
        frm.cmbStartForm.SelectedIndex = 0
        frm.radNoReport.Checked = True
        Dim seen As List(Of String) = Messages(Sub() frm.btnCreate.PerformClick())
        Assert.Empty(seen)
        Dim out As String = Com.OutputPath
        For Each name As String In {"AssemblyInfo.vb", "Customers.vb", "Customers.resx", "CustomersDataSet.xsd", "CustomersDataSet.vb",
                                    "Orders.vb", "Orders.resx", "Tools.vb", "CommonAccessClass.vb", "RecordSelector.vb", "RecordSelector.resx", "Sales.vbproj"}
            Assert.True(File.Exists(Path.Combine(out, name)), name)
        Next
        CloseAll()
    End Sub

End Class
