Imports Mono.Data.Sqlite

''' <summary>
''' What the tests share: the program's own settings object, a scratch folder, a small Access file
''' (a SQLite file with one table) and a work database filled as the analysis engine fills it.
''' Modal message boxes are read and closed from a WinForms timer.
''' </summary>
Friend Module TestEnv

    ''' <summary>The program root: the parent of bin, where Obledor.exe and the tests run.</summary>
    Friend ReadOnly Property Root As String
        Get
            Return Path.GetDirectoryName(Path.GetDirectoryName(GetType(common).Assembly.Location))
        End Get
    End Property

    Friend Function NewCom() As common
        Return New common(Root)
    End Function

    ''' <summary>A new empty folder under the system's temp folder.</summary>
    Friend Function ScratchFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "obledor-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Friend Sub RunSql(ByVal file As String, ByVal sql As String)
        Using conn As New SqliteConnection("Data Source=" & file)
            conn.Open()
            Using cmd As New SqliteCommand(sql, conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>An Access file as it is here: a SQLite file with a Customers table.</summary>
    Friend Function AccessFile(ByVal folder As String) As String
        Dim file As String = Path.Combine(folder, "Sales.mdb")
        RunSql(file, "CREATE TABLE Customers (ID INTEGER PRIMARY KEY, CustName TEXT, Vip INTEGER, Kind INTEGER);" &
               "INSERT INTO Customers VALUES (1, 'Alpha', 1, 1); INSERT INTO Customers VALUES (2, 'Beta', 0, 2);")
        Return file
    End Function

    ''' <summary>Copies the work-database template over Com.MDBFile and adds the engine's rows.</summary>
    Friend Sub FillWorkDatabase(ByVal Com As common, ByVal sql As String)
        File.Copy(Com.MdbCopyPath & "ac.mdb", Com.MDBFile, True)
        If sql <> "" Then RunSql(Com.MDBFile.Replace("\", "/"), sql)
    End Sub

    ''' <summary>
    ''' A scratch folder with the Access file Sales.mdb, a logo.png and an empty out folder; the
    ''' work database is the template filled with tests/data/sample.sql. Com points at them.
    ''' </summary>
    Friend Function SampleWork(ByVal Com As common) As String
        Dim folder As String = ScratchFolder()
        Com.MDBTargetFile = AccessFile(folder)
        Com.OutputPath = Path.Combine(folder, "out")
        Directory.CreateDirectory(Com.OutputPath)
        Using logo As New Drawing.Bitmap(8, 8)
            logo.Save(Path.Combine(folder, "logo.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        FillWorkDatabase(Com, File.ReadAllText(Path.Combine(Root, "tests", "data", "sample.sql")).Replace("@@DATA@@", folder))
        Return folder
    End Function

    ''' <summary>
    ''' Step 2 as Step 1 opens it on the sample work (SampleWork), with an engine that answers and
    ''' Step 1 hidden behind it.
    ''' </summary>
    Friend Function ShownStep2(ByVal Com As common) As frmMain
        SampleWork(Com)
        Dim frm As New frmMain
        frm.CommonObj = Com
        frm.Access2VBnetObj = New EngineThatAnswers
        frm.prevForm = New frmStart
        frm.Show()
        Return frm
    End Function

    ''' <summary>
    ''' Runs action while a timer reads and closes every message box that opens; returns their texts.
    ''' </summary>
    Friend Function Messages(ByVal action As Action) As List(Of String)
        Return Answering(action, Function(f As Form) Nothing)
    End Function

    ''' <summary>
    ''' Runs action while a timer closes every message box and every form for which answer gives
    ''' a text; returns the message texts and answers in the order they came.
    ''' </summary>
    Friend Function Answering(ByVal action As Action, ByVal answer As Func(Of Form, String)) As List(Of String)
        Dim seen As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    Dim text As String = answer(f)
                    If f.GetType().Name = "MessageBoxForm" Then
                        text = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                    End If
                    If text IsNot Nothing Then
                        seen.Add(text)
                        If f.Visible Then f.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' Answers Mono's file dialog: types FileName into its name box and presses Open, or presses
    ''' Cancel when FileName is Nothing. Other forms are left alone.
    ''' </summary>
    Friend Function FileDialogAnswer(ByVal FileName As String) As Func(Of Form, String)
        Return Function(f As Form)
                   If f.GetType().Name <> "DialogForm" OrElse Not f.Visible Then Return Nothing
                   Dim dialog As Object = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                   Dim field As Func(Of String, Object) = Function(name) GetType(FileDialog).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog)
                   If FileName Is Nothing Then
                       CType(field("cancelButton"), Button).PerformClick()
                       Return "cancelled"
                   End If
                   CType(field("fileNameComboBox"), ComboBox).Text = FileName
                   CType(field("openSaveButton"), Button).PerformClick()
                   Return "opened"
               End Function
    End Function

    ''' <summary>Closes the forms a test left open.</summary>
    Friend Sub CloseAll()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub

    ''' <summary>The open forms of one type.</summary>
    Friend Function OpenForms(Of T As Form)() As List(Of T)
        Return Application.OpenForms.OfType(Of T)().ToList()
    End Function

End Module

''' <summary>An analysis engine that has done its work: tests begin behind the licence check.</summary>
Friend Class EngineThatAnswers
    Implements Access2VBnet.Access2VBnetMain

    Friend Calls As New List(Of Integer)

    Public Function Access2VBnet(ByVal TargetFile As String, ByVal WorkFile As String, ByVal Mode As Integer) As Integer Implements Access2VBnet.Access2VBnetMain.Access2VBnet
        Calls.Add(Mode)
        Return 0
    End Function

    Public Sub SetKey(ByVal Key As String) Implements Access2VBnet.Access2VBnetMain.SetKey
    End Sub
End Class
