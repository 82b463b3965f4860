''' <summary>The batch conversion from a list file (ZZPrint.AutoExec) and the INI that shows its button.</summary>
Public Class BatchTests

    ''' <summary>
    ''' Each call writes a new list file with a 32-hex-digit GUID name, so several lists can share
    ''' one folder without overwriting each other.
    ''' </summary>
    Private Function ListFile(ByVal folder As String, ByVal ParamArray lines() As String) As String
        Dim file As String = Path.Combine(folder, Guid.NewGuid().ToString("N") & ".lst")
        System.IO.File.WriteAllLines(file, lines)
        Return file
    End Function

    <Fact>
    Public Sub BatchButton_ShowsWhenTheIniSaysSo_AndACancelledListDialogConvertsNothing()
        ' IsAutoExecBtn reads its INI from the current folder, so the test moves into Root and
        ' restores the old folder in Finally, or later tests would read from Root.
        Dim saved As String = CurDir()
        ChDir(Root)
        Try
            Dim frm As New frmStart
            frm.CommonObj = NewCom()
            frm.Access2VBnetObj = New Access2VBnet.Access2VBnetMainClass
            frm.Show()
            Assert.True(frm.btnAutoExec.Visible)
            ' The click reaches AutoExec through frmStart; answering the list dialog with Nothing
            ' records only "cancelled", so no database is taken.
            Assert.Equal({"cancelled"}, Answering(Sub() frm.btnAutoExec.PerformClick(), FileDialogAnswer(Nothing)))
            Dim result As Boolean = True
            Assert.Equal({"cancelled"}, Answering(Sub() result = AutoExec(frm.CommonObj), FileDialogAnswer(Nothing)))
            ' Called directly, a cancelled dialog makes AutoExec return False.
            Assert.False(result)
            frm.Dispose()
        Finally
            ChDir(saved)
        End Try
    End Sub

    <Fact>
    Public Sub AutoExec_TakesEachDatabaseOfTheList_ToTheEngine_WhichRefusesEach()
        Dim Com As common = NewCom()
        Dim folder As String = ScratchFolder()
        AccessFile(folder)
        ' Stock.mdb must exist as well, because a list that names a missing database is refused
        ' before anything runs (see the next test).
        File.Copy(Path.Combine(folder, "Sales.mdb"), Path.Combine(folder, "Stock.mdb"))
        Directory.CreateDirectory(Path.Combine(folder, "out"))
        ' The list holds a comment line, which is skipped because pStrArg1LCmp gives False for
        ' "'", and an empty line. Each "M" name is relative, so it is joined to the "D" folder; "M
        ' Sales.mdb" becomes folder & "\Sales.mdb" in the message.
        Dim list As String = ListFile(folder, "' two databases", "D " & folder & "\", "P " & folder & "\out", "E /bin/true",
                                      "S 0 0 1", "R ignored", "M Sales.mdb", "", "M Stock.mdb")
        Dim saved As String = CurDir()
        Dim result As Boolean
        Dim seen As List(Of String) = Answering(Sub() result = AutoExec(Com), FileDialogAnswer(list))
        Assert.True(result)
        Assert.Equal({"opened", "[" & folder & "\]のファイルを対象とします.",
                      "エラーになりました。" & folder & "\Sales.mdb", "エラーになりました。" & folder & "\Stock.mdb"}, seen)
        ' The current folder must be the same after the run as before it.
        Assert.Equal(saved, CurDir())
        Assert.True(File.Exists(Com.MDBFile))
    End Sub

    <Fact>
    Public Sub AutoExec_RefusesAListNamingAnythingMissing_BeforeAnythingRuns()
        Dim Com As common = NewCom()
        Dim folder As String = ScratchFolder()
        AccessFile(folder)
        ' Each list names exactly one missing thing. A missing database is reported by its joined
        ' path, but a missing "P" folder or "E" program is reported with its whole list line.
        Dim lists As New Dictionary(Of String, String) From {
            {ListFile(folder, "D " & folder & "\", "M None.mdb"), "ファイルがありません" & folder & "\None.mdb"},
            {ListFile(folder, "P " & folder & "\none", "M " & folder & "\Sales.mdb"), "DIRがありません" & "P " & folder & "\none"},
            {ListFile(folder, "E /bin/none", "M " & folder & "\Sales.mdb"), "ファイルがありません" & "E /bin/none"}}
        For Each list As String In lists.Keys.ToList()
            Dim result As Boolean = True
            Dim seen As List(Of String) = Answering(Sub() result = AutoExec(Com), FileDialogAnswer(list))
            Assert.False(result)
            Assert.Equal({"opened", lists(list)}, seen)
        Next
        ' MDBTargetFile stays Nothing, which shows that none of the three lists got as far as a
        ' conversion.
        Assert.Null(Com.MDBTargetFile)
    End Sub

    <Fact>
    Public Sub IniFile_IsReadFromTheCurrentFolder_BySectionAndEntry()
        Dim folder As String = ScratchFolder()
        Directory.CreateDirectory(Path.Combine(folder, "INI"))
        ' The section names the value: "[Other]" also has AUTOEXEC_BTN, with 0, but only
        ' "[Access2VBnet]" is read. Spaces around the key and value are trimmed, so " AUTOEXEC_BTN
        ' = 1 " gives "1".
        File.WriteAllLines(Path.Combine(folder, "INI", "Access2VBnetV.ini"), {"[Other]", "AUTOEXEC_BTN=0", "[Access2VBnet]", " AUTOEXEC_BTN = 1 ", "Name=Two=Parts"})
        Dim saved As String = CurDir()
        ChDir(folder)
        Try
            Assert.Equal("1", iGetHdIniFile("AUTOEXEC_BTN"))
            ' The line is split at its first "=" only, so "Name=Two=Parts" gives "Two=Parts".
            Assert.Equal("Two=Parts", iGetHdIniFile("Name"))
            Assert.Equal("", iGetHdIniFile("Missing"))
            ' Inside the INI folder itself, the relative INI path finds no file, so the button
            ' stays hidden.
            ChDir(Path.Combine(folder, "INI"))
            Assert.False(IsAutoExecBtn())
        Finally
            ChDir(saved)
        End Try
    End Sub

    <Fact>
    Public Sub ListWords_SplitAsTheListReaderExpects()
        Assert.Equal("M", PSTRING.pStrICpy("M Sales.mdb", " "))
        Assert.Equal("Sales.mdb", PSTRING.pStrIrCpy("M Sales.mdb", " "))
        Assert.Equal("", PSTRING.pStrIrCpy("M", " "))
        Assert.Equal("M", PSTRING.pStrICpy("M", " "))
        Assert.False(PSTRING.pStrArg1LCmp("'", "' note"))
        Assert.True(PSTRING.pStrArg1LCmp("'", "M a"))
        Dim columns(12) As String
        ' Runs of spaces count as one delimiter, so "S  0 1   0" gives four parts in columns 1 to
        ' 4. Index 0 is left unused.
        PSTRING.pSplit("S  0 1   0", " ", columns)
        Assert.Equal({"S", "0", "1", "0"}, columns.Skip(1).Take(4))
        Assert.Equal("C:\Data", PSTRING.pStrKbCpy("C:\Data\a.mdb", "\"))
        Assert.Equal("", PSTRING.pStrKbCpy("a.mdb", "\"))
        ' The last "\" in "C:\" is at position 3, so Left(…, 2) gives "C:".
        Assert.Equal("C:", PSTRING.pStrDirName("C:\"))
        Assert.Equal("D:\x\y", PSTRING.pStrgSub("$(CD)\x\y", "$(CD)", "D:"))
        Assert.Equal("Sales", PSTRING.pStrFileBaseName("C:\Data\Sales.mdb"))
        Assert.Equal(3, PSTRING.pIndex("ab%0", "%"))
    End Sub

End Class
