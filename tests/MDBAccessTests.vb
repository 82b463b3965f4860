''' <summary>The work-database queries the converter rests on, over the shipped rules and views.</summary>
Public Class MDBAccessTests

    ''' <summary>
    ''' Each call gets a fresh settings object and a work database copied from the template, then
    ''' seeded with engineRows; an empty string adds no rows.
    ''' </summary>
    Private Function Access(ByVal engineRows As String) As MDBAccess
        Dim Com As common = NewCom()
        FillWorkDatabase(Com, engineRows)
        Return New MDBAccess(Com)
    End Function

    <Fact>
    Public Sub GetControlList_OrdersBySortNoThenNumber_AndSkipsUntranslatedTypes()
        Dim db As MDBAccess = Access("INSERT INTO Control (Form_Name, Control_Name, ControlType, Number) VALUES " &
            "('F', 'txtB', 109, 1), ('F', 'lblA', 100, 5), ('F', 'lblC', 100, 2), ('F', 'fraD', 107, 9), ('F', 'linE', 102, 3), ('G', 'lblG', 100, 0)")
        Dim rows As DataRowCollection = db.GetControlList("F", "0").Tables("ControlList").Rows
        ' fraD leads although its Number is 9, so SortNo decides first. lblC (2) comes before lblA
        ' (5) on Number. The type-102 line and form G's label are dropped.
        Assert.Equal({"fraD", "lblC", "lblA", "txtB"}, rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Control_Name"))))
        ' NewClassName comes from the translation rules joined in, here type 107 mapped to a
        ' GroupBox.
        Assert.Equal("System.Windows.Forms.GroupBox", rows(0)("NewClassName"))
    End Sub

    <Fact>
    Public Sub GetControlProperty_GivesMinusOneForAMissingProperty()
        Dim db As MDBAccess = Access("INSERT INTO ControlProperty VALUES ('F', 'txtB', 'ControlSource', 'CustName')")
        Assert.Equal("CustName", db.GetControlProperty("F", "txtB", "ControlSource"))
        ' The string "-1", not Nothing, marks a missing property name as well as a missing
        ' control.
        Assert.Equal("-1", db.GetControlProperty("F", "txtB", "FontName"))
        Assert.Equal("-1", db.GetControlProperty("F", "txtX", "ControlSource"))
    End Sub

    <Fact>
    Public Sub GetExchangeList_PadsTheErrRule_AndTurnsANullReplacementIntoEmpty()
        Dim oldWords As New ArrayList, newWords As New ArrayList, types As New ArrayList
        ' With no engine rows, the three lists hold only the template's shipped rules, filled in
        ' step so that one index pairs old word, new word and type.
        Access("").GetExchangeList(oldWords, newWords, types)
        ' The Err rule is found with a trailing space, and its replacement carries one too.
        Dim err As Integer = oldWords.IndexOf("Err ")
        Assert.True(err >= 0)
        Assert.Equal("Err.Number ", newWords(err))
        Assert.Equal("2", types(err))
        ' A null replacement in the rules comes back as the empty string.
        Assert.Equal("", newWords(oldWords.IndexOf("vbNullString")))
    End Sub

    <Fact>
    Public Sub GetEventProc_JoinsTheProcedureToItsEventHeader()
        Dim db As MDBAccess = Access("INSERT INTO EventProcedure VALUES ('F', 'cmdGo_Click', 'cmdGo', 'OnClick'), ('F', 'Form_Load', 'Form', 'OnLoad')")
        Dim found As DataTable = db.GetEventProc("F", "cmdGo_Click")
        Assert.Equal(1, found.Rows.Count)
        Assert.Equal("cmdGo", found.Rows(0)("Control_Name"))
        ' The header text comes from the rules with its @@ControlName@@ placeholder still
        ' unfilled.
        Assert.EndsWith("Handles @@ControlName@@.Click", CStr(found.Rows(0)("NewString")))
        ' A procedure with no EventProcedure row gives an empty table, not Nothing.
        Assert.Equal(0, db.GetEventProc("F", "Helper").Rows.Count)
    End Sub

    <Fact>
    Public Sub GetTranslateControleAndGetControl_AnswerAMissingRow()
        Dim db As MDBAccess = Access("INSERT INTO Control (Form_Name, Control_Name, ControlType) VALUES ('F', 'fraD', 107)")
        Assert.Equal("System.Windows.Forms.RadioButton", db.GetTranslateControle("105", "0"))
        ' An unknown control type gives the empty string.
        Assert.Equal("", db.GetTranslateControle("999", "0"))
        ' The work database returns ControlType as a Long.
        Assert.Equal(107L, db.GetControl("F", "fraD")("ControlType"))
        ' A missing control gives Nothing instead of a row.
        Assert.Null(db.GetControl("F", "fraX"))
    End Sub

    <Fact>
    Public Sub GetRecordSouceXML_ReadsATableWhoseNameHasSpaces()
        Dim Com As common = NewCom()
        Com.MDBTargetFile = Path.Combine(ScratchFolder(), "Sales.mdb")
        ' The table is created straight in the target file, and its name contains a space.
        RunSql(Com.MDBTargetFile, "CREATE TABLE [Order Details] (ID INTEGER, Qty INTEGER)")
        Assert.Contains("Qty", New MDBAccess(Com).GetRecordSouceXML("Order Details", "OrdersDataSet"))
    End Sub

    <Fact>
    Public Sub GetControlChild_OrdersByPageThenSortNoDescending()
        Dim db As MDBAccess = Access("INSERT INTO Control (Form_Name, Control_Name, ControlType, PageIndex) VALUES " &
            "('F', 'tab', 123, 0), ('F', 'chkP1', 106, 1), ('F', 'lblP0', 100, 0), ('F', 'txtP0', 109, 0), ('F', 'linP0', 102, 0);" &
            "INSERT INTO ControlDepth VALUES ('F', 'tab', 'chkP1'), ('F', 'tab', 'lblP0'), ('F', 'tab', 'txtP0'), ('F', 'tab', 'linP0')")
        ' The page-0 children come before chkP1 on page 1, and within page 0 txtP0 comes before
        ' lblP0. The line control is left out.
        Assert.Equal({"txtP0", "lblP0", "chkP1"}, db.GetControlChild("F", "tab").Cast(Of String)())
        ' A control with no children gives an empty collection.
        Assert.Empty(db.GetControlChild("F", "lblP0"))
    End Sub

End Class
