' Reads the stored description of forms, reports, controls, properties, module sources and
' word-replacement lists from an OLE DB database, one query per call. Every method builds a new
' connection from the common object's connection string, fills a DataSet through an
' OleDbDataAdapter, closes the connection and returns one of these: the DataSet, a table, a single
' row, a scalar, or lists filled in place. Parameters are bound by position with ? placeholders,
' and null arguments are bound as empty strings. A missing result is signalled by a sentinel
' ("-1", "", -1 or Nothing) that differs from method to method, so callers must check the one each
' method uses. Most methods show fill errors in a message box instead of throwing; the two
' record-source methods use a second connection string and return the XML schema of the result.
Imports System.Data.OleDb
Public Class MDBAccess

    ''' <summary>
    ''' Supplies the connection strings. Every method reads GetConnectionString at call time, or
    ''' GetConnectionString2 in the two record-source methods, so this field must be set before any
    ''' query runs.
    ''' </summary>
    Private Com As common

    ''' <summary>
    ''' Access report control type codes as the work database stores them.
    ''' </summary>
    Public Enum ControlTypeCode
        Lavel = 100
        Rectangle = 101
        Line = 102
        OLEObject = 103
        TextBox = 109
    End Enum

    ''' <summary>
    ''' Keeps the given object as the only source of connection strings. No check is made, so
    ''' passing Nothing makes every later query throw a NullReferenceException when the connection
    ''' string is read.
    ''' </summary>
    Public Sub New(ByVal Comm As common)
        Me.Com = Comm
    End Sub

    ''' <summary>
    ''' Returns every row of the Form table in a DataSet table named FormList. There is no Try here,
    ''' so a failed query throws to the caller instead of showing a message box.
    ''' </summary>
    Public Function GetFormList() As DataSet

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From Form "
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        ' Fill opens the closed connection itself and returns it to the state it found it in, so
        ' no explicit Open is needed before this call.
        DBDataAdapter.Fill(DS, "FormList")
        DBConnecting.Close()

        Return DS

    End Function

    ''' <summary>
    ''' Follows the same pattern as GetFormList over the Report table, into a table named
    ''' ReportList, and errors propagate to the caller.
    ''' </summary>
    Public Function GetReportList() As DataSet

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From Report "
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        DBDataAdapter.Fill(DS, "ReportList")
        DBConnecting.Close()

        Return DS

    End Function


    ''' <summary>
    ''' Returns all MdbProperty rows whose Property_name equals pName, in table MdbInfo.
    ''' GetMdbInfoString runs the same query but returns only the first row's Value.
    ''' </summary>
    Public Function GetMdbInfo(ByVal pName As String) As DataSet

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From MdbProperty Where Property_name = ?"
        ' OLE DB binds parameters by position, not by name, so "?" is only a label. If turns
        ' Nothing into an empty string, so a null name is compared as an empty string rather than
        ' bound as a null.
        DBCommand.Parameters.AddWithValue("?", If(pName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        DBDataAdapter.Fill(DS, "MdbInfo")
        DBConnecting.Close()

        Return DS

    End Function

    Public Function GetMdbInfoString(ByVal pName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From MdbProperty Where Property_name = ?"
        DBCommand.Parameters.AddWithValue("?", If(pName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        DBDataAdapter.Fill(DS, "MdbInfo")
        DBConnecting.Close()
        ' With no matching property the result is an empty string. With several matches only the
        ' first row the database returns is used, since the query has no Order By.
        If DS.Tables("MdbInfo").Rows.Count = 0 Then
            Return ""
        Else
            ' Value comes back as Object and is converted implicitly to the String return type.
            Return DS.Tables("MdbInfo").Rows(0)("Value")
        End If


    End Function


    ''' <summary>
    ''' Returns all ReportControl rows for one report in table ReportControlList. On failure the
    ''' DataSet may come back without that table, so callers should check Tables.Count before
    ''' indexing by name.
    ''' </summary>
    Public Function GetReportControlList(ByVal ReportName As String) As DataSet

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From ReportControl Where Report_Name = ?  "
        DBCommand.Parameters.AddWithValue("?", If(ReportName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "ReportControlList")
        Catch ex As Exception
            ' The exception is shown in a modal message box and not rethrown. Execution continues,
            ' so the method returns whatever Fill produced, possibly nothing.
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()

        Return DS

    End Function


    ''' <summary>
    ''' Reads the Q_Control query for one form and one TranslateType, sorted by SortNO then Number,
    ''' so callers receive the controls in that order.
    ''' </summary>
    Public Function GetControlList(ByVal formName As String, ByVal Type As String) As DataSet

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From Q_Control Where Form_Name = ? and TranslateType = ? Order by SortNO,Number  "
        ' These two AddWithValue calls must stay in the same order as the placeholders, Form_Name
        ' first and TranslateType second. Swapping them would bind each value to the other column
        ' without any error.
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Parameters.AddWithValue("?", If(Type, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "ControlList")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()

        Return DS

    End Function

    ''' <summary>
    ''' Maps a control type and a translation type to a NewClassName. When several rows match, the
    ''' one with the lowest SortNO wins because of the Order By. Returns an empty string when
    ''' nothing matches or the query failed.
    ''' </summary>
    Public Function GetTranslateControle(ByVal ControlType As String, ByVal Type As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select NewClassName From TranslateControle Where ControlType = ? and TranslateType = ? Order by SortNO  "
        DBCommand.Parameters.AddWithValue("?", If(ControlType, ""))
        DBCommand.Parameters.AddWithValue("?", If(Type, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "TranslateControle")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()

        ' Tables.Count is tested first because a failed Fill may leave no table. OrElse stops
        ' before the name lookup, which would otherwise return Nothing and fail on Rows.
        If DS.Tables.Count = 0 OrElse DS.Tables("TranslateControle").Rows.Count = 0 Then Return ""
        Return DS.Tables("TranslateControle").Rows(0)("NewClassName")

    End Function

    ''' <summary>
    ''' Returns the first Control row for the given form and control name, or Nothing when there is
    ''' none, so callers must test for Nothing before reading columns.
    ''' </summary>
    Public Function GetControl(ByVal formName As String, ByVal ControlName As String) As DataRow

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From Control Where Form_Name = ? and Control_Name = ?"
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ControlName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "Control")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()

        If DS.Tables.Count = 0 OrElse DS.Tables("Control").Rows.Count = 0 Then Return Nothing
        Return DS.Tables("Control").Rows(0)

    End Function

    ''' <summary>
    ''' Returns the ControlType column of the matching control, or -1 when the control is absent or
    ''' the query failed. Column 0 is ControlType because it is the only column selected.
    ''' </summary>
    Public Function GetControlType(ByVal formName As String, ByVal ControlName As String) As Integer

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select ControlType From Control Where Form_Name = ? and Control_Name = ?"
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ControlName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "ControlType")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        If DS.Tables.Count = 0 OrElse DS.Tables("ControlType").Rows.Count = 0 Then Return -1
        Return DS.Tables("ControlType").Rows(0)(0)


    End Function

    ''' <summary>
    ''' Selects from Q_ControlProperty with three positional parameters, in the order form, control,
    ''' TranslateType. The result goes into table PropertyList.
    ''' </summary>
    Public Function GetControlPropertyList(ByVal formName As String, ByVal ControlName As String, ByVal Type As String) As DataSet

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From Q_ControlProperty Where Form_Name = ? and Control_Name = ? and TranslateType = ? "
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ControlName, ""))
        DBCommand.Parameters.AddWithValue("?", If(Type, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "PropertyList")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()

        Return DS

    End Function

    ''' <summary>
    ''' Works like GetControlPropertyList but over ReportControlProperty, with no TranslateType
    ''' filter and two parameters, report then control.
    ''' </summary>
    Public Function GetReportControlPropertyList(ByVal ReportName As String, ByVal ControlName As String) As DataSet

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From ReportControlProperty Where Report_Name = ? and Control_Name = ?  "
        DBCommand.Parameters.AddWithValue("?", If(ReportName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ControlName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "PropertyList")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()

        Return DS

    End Function

    ''' <summary>
    ''' Returns the Q_FormProperty rows for one form and TranslateType whose vSection is fixed at
    ''' -1, so properties of other sections are never included. GetFormProperty reads a single
    ''' property of any given section.
    ''' </summary>
    Public Function GetFormPropertyList(ByVal formName As String, ByVal Type As String) As DataSet

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        ' vSection is a literal in the SQL rather than a parameter, so only the form name and
        ' TranslateType are bound, in that order.
        DBCommand.CommandText = "Select * From Q_FormProperty Where Form_Name = ? and vSection = -1 and TranslateType = ? "
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Parameters.AddWithValue("?", If(Type, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "PropertyList")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()

        Return DS

    End Function

    ''' <summary>
    ''' Returns the Value of one control property, or the string "-1" when the property row is
    ''' missing or the query failed. GetControlNameAndDataSource relies on that "-1" to detect an
    ''' absent ControlSource.
    ''' </summary>
    Public Function GetControlProperty(ByVal formName As String, ByVal ControlName As String, ByVal PropertyName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Value From ControlProperty Where Form_Name = ? and Control_Name = ? and Property_name = ? "
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ControlName, ""))
        DBCommand.Parameters.AddWithValue("?", If(PropertyName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "Property")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        ' Tables(0) is the Property table, the only table this DataSet can hold.
        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then Return "-1"
        Return DS.Tables(0).Rows(0)("Value")

    End Function

    ''' <summary>
    ''' Performs the same lookup as GetControlProperty against ReportControlProperty. A missing row
    ''' yields "-1", whereas GetReportControlProperty2 yields "".
    ''' </summary>
    Public Function GetReportControlProperty(ByVal ReportName As String, ByVal ControlName As String, ByVal PropertyName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Value From ReportControlProperty Where Report_Name = ? and Control_Name = ? and Property_name = ? "
        DBCommand.Parameters.AddWithValue("?", If(ReportName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ControlName, ""))
        DBCommand.Parameters.AddWithValue("?", If(PropertyName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "Property")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then Return "-1"
        Return DS.Tables(0).Rows(0)("Value")

    End Function


    ''' <summary>
    ''' Runs the same query as GetReportControlProperty; the only difference is that a missing row
    ''' gives an empty string instead of "-1".
    ''' </summary>
    Public Function GetReportControlProperty2(ByVal ReportName As String, ByVal ControlName As String, ByVal PropertyName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Value From ReportControlProperty Where Report_Name = ? and Control_Name = ? and Property_name = ? "
        DBCommand.Parameters.AddWithValue("?", If(ReportName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ControlName, ""))
        DBCommand.Parameters.AddWithValue("?", If(PropertyName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "Property")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then Return ""
        Return DS.Tables(0).Rows(0)("Value")

    End Function

    ''' <summary>
    ''' Has the same query and the same "-1" result as GetControlProperty, so the two return
    ''' identical values for identical arguments.
    ''' </summary>
    Public Function GetControlProperty2(ByVal formName As String, ByVal ControlName As String, ByVal PropertyName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Value From ControlProperty Where Form_Name = ? and Control_Name = ? and Property_name = ? "
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ControlName, ""))
        DBCommand.Parameters.AddWithValue("?", If(PropertyName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "Property")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then Return "-1"
        Return DS.Tables(0).Rows(0)("Value")

    End Function

    ''' <summary>
    ''' Runs the same query as GetControlProperty but returns an empty string for a missing row, so
    ''' a caller cannot tell an absent property from one stored as an empty value.
    ''' </summary>
    Public Function GetControlProperty3(ByVal formName As String, ByVal ControlName As String, ByVal PropertyName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Value From ControlProperty Where Form_Name = ? and Control_Name = ? and Property_name = ? "
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ControlName, ""))
        DBCommand.Parameters.AddWithValue("?", If(PropertyName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "Property")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then Return ""
        Return DS.Tables(0).Rows(0)("Value")

    End Function


    ''' <summary>
    ''' Looks up one property of one form section. vSection arrives as a string and is bound as a
    ''' text parameter in the second position, between form name and property name. Returns "-1"
    ''' when the property is absent.
    ''' </summary>
    Public Function GetFormProperty(ByVal formName As String, ByVal vSection As String, ByVal PropertyName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Value From FormProperty Where Form_Name = ? and vSection = ? and Property_name = ? "
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Parameters.AddWithValue("?", If(vSection, ""))
        DBCommand.Parameters.AddWithValue("?", If(PropertyName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "Property")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then Return "-1"
        Return DS.Tables(0).Rows(0)("Value")

    End Function

    ''' <summary>
    ''' Does for reports what GetFormProperty does for forms, over ReportProperty, with the same
    ''' parameter order and "-1" for a missing row.
    ''' </summary>
    Public Function GetReportProperty(ByVal ReportName As String, ByVal vSection As String, ByVal PropertyName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Value From ReportProperty Where Report_Name = ? and vSection = ? and Property_name = ? "
        DBCommand.Parameters.AddWithValue("?", If(ReportName, ""))
        DBCommand.Parameters.AddWithValue("?", If(vSection, ""))
        DBCommand.Parameters.AddWithValue("?", If(PropertyName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "Property")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then Return "-1"
        Return DS.Tables(0).Rows(0)("Value")

    End Function


    ''' <summary>
    ''' Given a child control, returns the Control_Name of the first ControlDepth row that lists it
    ''' as Child_Control_name, that is, the control it sits under. An empty string means there is no
    ''' such row. GetControlChild does the reverse lookup.
    ''' </summary>
    Public Function GetControlDepth(ByVal formName As String, ByVal ControlName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Control_Name From ControlDepth Where Form_Name = ? and Child_Control_name = ? "
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ControlName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "ControlDepth")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then Return ""
        Return DS.Tables(0).Rows(0)("Control_Name")

    End Function

    ''' <summary>
    ''' Fills two parallel lists for one form: ControlArray gets each control name and
    ''' DataSourceArray gets that control's ControlSource at the same index. Both lists are cleared
    ''' first, so their previous contents are lost, and the caller must pass existing instances.
    ''' </summary>
    Public Sub GetControlNameAndDataSource(ByVal formName As String, ByRef ControlArray As ArrayList, ByRef DataSourceArray As ArrayList)

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet
        Dim i As Integer
        Dim ControlSourceString As String

        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Control_Name From Control Where Form_Name = ? "
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "Control")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        ControlArray.Clear()
        DataSourceArray.Clear()
        ' Each iteration runs a separate GetControlProperty query, so a form with N controls costs
        ' N+1 database round trips.
        For i = 0 To DS.Tables(0).Rows.Count - 1
            ControlArray.Add(DS.Tables(0).Rows(i)("Control_Name"))
            ControlSourceString = GetControlProperty(formName, DS.Tables(0).Rows(i)("Control_Name"), "ControlSource")
            ' A missing ControlSource comes back as "-1" and is stored as "", which keeps both
            ' lists the same length. For example, control A with ControlSource "Price" and control
            ' B with none give ["A","B"] and ["Price",""]. A value actually stored as "-1" is also
            ' turned into "".
            If ControlSourceString = "-1" Then ControlSourceString = ""
            DataSourceArray.Add(ControlSourceString)
        Next

    End Sub

    ''' <summary>
    ''' Returns the names of the controls listed under ControlName in Q_ControlDepth with
    ''' TranslateType 0. They are ordered by PageIndex ascending, then SortNo descending, and an
    ''' empty list means the control has no children.
    ''' </summary>
    Public Function GetControlChild(ByVal formName As String, ByVal ControlName As String) As ArrayList

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet
        Dim i As Integer
        Dim AD As New ArrayList


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Child_Control_name From Q_ControlDepth Where Form_Name = ? and Control_Name = ? and TranslateType = 0 order by PageIndex ,SortNo Desc"
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ControlName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "ControlDepth")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        For i = 0 To DS.Tables(0).Rows.Count - 1
            AD.Add(DS.Tables(0).Rows(i)("Child_Control_name"))
        Next
        Return AD

    End Function

    ''' <summary>
    ''' Returns the XML schema of the data a record source yields, read through the second
    ''' connection string. Any fill error returns an empty string and shows no message box.
    ''' </summary>
    Public Function GetRecordSouceXML(ByVal RecordSouce As String, ByVal dsName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet
        Dim SqlCommandText As String


        ' A source runs as written only when it is longer than 7 characters and its first 7
        ' characters, lowercased, are "select "; anything else is treated as a table or query
        ' name. For example, "SELECT Id FROM Orders" runs as given, while "Orders" becomes "select
        ' * from [Orders] ". A Nothing RecordSouce throws on Length.
        If RecordSouce.Length > 7 Then
            If RecordSouce.Substring(0, 7).ToLower = "select " Then
                SqlCommandText = RecordSouce
            Else
                SqlCommandText = "select * from [" + RecordSouce + "] "
            End If
        Else
            SqlCommandText = "select * from [" + RecordSouce + "] "
        End If

        DBConnecting.ConnectionString = Com.GetConnectionString2

        DBCommand.CommandText = SqlCommandText
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            ' dsName becomes the DataTable name and therefore the element name in the schema
            ' returned below.
            DBDataAdapter.Fill(DS, dsName)
        Catch ex As Exception
            DBConnecting.Close()
            Return ""
        End Try

        DBConnecting.Close()
        ' GetXmlSchema returns only the structure of the filled table, not its rows.
        Return DS.GetXmlSchema

    End Function


    ''' <summary>
    ''' Works like GetRecordSouceXML but also reports, through TableName, the table name used:
    ''' dsName for a select statement, otherwise the record source name itself. For example,
    ''' "Orders" sets TableName to "Orders", while "select * from Orders where Id&gt;1" sets it to
    ''' dsName.
    ''' </summary>
    Public Function GetRecordSouceXMLReport(ByVal RecordSouce As String, ByVal dsName As String, ByRef TableName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet
        Dim SqlCommandText As String


        If RecordSouce.Length > 7 Then
            If RecordSouce.Substring(0, 7).ToLower = "select " Then
                SqlCommandText = RecordSouce
                ' TableName is assigned before Fill runs, so the caller receives it even when Fill
                ' fails and the result is an empty string.
                TableName = dsName
            Else
                SqlCommandText = "select * from [" + RecordSouce + "] "
                TableName = RecordSouce
            End If
        Else
            SqlCommandText = "select * from [" + RecordSouce + "] "
            TableName = RecordSouce
        End If

        DBConnecting.ConnectionString = Com.GetConnectionString2

        DBCommand.CommandText = SqlCommandText
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, TableName)
        Catch ex As Exception
            DBConnecting.Close()
            Return ""
        End Try

        DBConnecting.Close()
        Return DS.GetXmlSchema

    End Function

    ''' <summary>
    ''' Returns the stored Source text of a form, or an empty string when the form has no row or the
    ''' query failed.
    ''' </summary>
    Public Function GetFormSource(ByVal formName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Source From FormSource Where Form_Name = ? "
        DBCommand.Parameters.AddWithValue("?", If(formName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "Source")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then Return ""
        Return DS.Tables(0).Rows(0)("Source")

    End Function

    ''' <summary>
    ''' Loads the ExcangeSoruse table into three parallel lists, clearing each one first. Index i in
    ''' oldWord, newWord and SourceType always refers to the same row.
    ''' </summary>
    Public Sub GetExchangeList(ByRef oldWord As ArrayList, ByRef newWord As ArrayList, ByRef SourceType As ArrayList)

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet
        Dim i As Integer
        Dim dr As DataRow


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From ExcangeSoruse "
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "ExchangeList")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()

        oldWord.Clear()
        newWord.Clear()
        SourceType.Clear()
        For i = 0 To DS.Tables("ExchangeList").Rows.Count - 1
            dr = DS.Tables("ExchangeList").Rows(i)
            ' An OldWord of exactly "Err" gets a trailing space, and so does its NewWord; for
            ' example, ("Err", "Y") is returned as ("Err ", "Y "). The change is made only to the
            ' in-memory row and is never written back.
            If dr("OldWord") = "Err" Then
                dr("OldWord") = dr("OldWord") & " "
                dr("NewWord") = dr("NewWord") & " "
            End If
            ' A null NewWord is replaced by an empty string, so newWord never receives DBNull.
            If IsDBNull(dr("NewWord")) Then dr("NewWord") = ""
            oldWord.Add(dr("OldWord"))
            newWord.Add(dr("NewWord"))
            SourceType.Add(dr("SourceType"))
        Next
    End Sub

    ''' <summary>
    ''' Clears commentOut and fills it with the CommentSource value of every SourceCommentOut row,
    ''' in the order the database returns them.
    ''' </summary>
    Public Sub GetCommentOut(ByRef commentOut As ArrayList)

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet
        Dim i As Integer
        Dim dr As DataRow

        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From SourceCommentOut "
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "commentOut")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()

        commentOut.Clear()
        For i = 0 To DS.Tables("commentOut").Rows.Count - 1
            dr = DS.Tables("commentOut").Rows(i)
            commentOut.Add(dr("CommentSource"))
        Next
    End Sub
    ''' <summary>
    ''' Returns the Q_EventProcedure rows for one form and procedure as a DataTable. If Fill failed
    ''' before creating the table, the name lookup returns Nothing, so callers should check for it.
    ''' </summary>
    Public Function GetEventProc(ByVal FormName As String, ByVal ProcName As String) As DataTable

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From Q_EventProcedure where Form_Name = ? and Procedure_Name = ?"
        DBCommand.Parameters.AddWithValue("?", If(FormName, ""))
        DBCommand.Parameters.AddWithValue("?", If(ProcName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand


        Try
            DBDataAdapter.Fill(DS, "EventProcedure")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()

        Return DS.Tables("EventProcedure")

    End Function

    ''' <summary>
    ''' Returns the report's ReportGroup rows sorted by GroupNum, or Nothing under the same failure
    ''' condition as GetEventProc.
    ''' </summary>
    Public Function GetReportGroup(ByVal ReportName As String) As DataTable

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From ReportGroup where Report_Name = ? Order by GroupNum "
        DBCommand.Parameters.AddWithValue("?", If(ReportName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "ReportGroup")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()

        Return DS.Tables("ReportGroup")

    End Function

    ''' <summary>
    ''' Returns every ModuleSource row in table ModuleList. Like GetFormList it has no Try, so
    ''' errors reach the caller.
    ''' </summary>
    Public Function GetModuleList() As DataSet

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select * From ModuleSource "
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        DBDataAdapter.Fill(DS, "ModuleList")
        DBConnecting.Close()

        Return DS

    End Function
    ''' <summary>
    ''' Returns the Source text of one module, or an empty string when the module is missing or the
    ''' query failed. If several rows share the Module_Name, only the first is used.
    ''' </summary>
    Public Function GetModuleSource(ByVal ModuleName As String) As String

        Dim DBConnecting As New OleDbConnection
        Dim DBCommand As New OleDbCommand
        Dim DBDataAdapter As New OleDbDataAdapter
        Dim DS As New DataSet


        DBConnecting.ConnectionString = Com.GetConnectionString

        DBCommand.CommandText = "Select Source From ModuleSource Where Module_Name = ? "
        DBCommand.Parameters.AddWithValue("?", If(ModuleName, ""))
        DBCommand.Connection = DBConnecting
        DBDataAdapter.SelectCommand = DBCommand

        Try
            DBDataAdapter.Fill(DS, "Source")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        DBConnecting.Close()
        If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then Return ""
        Return DS.Tables(0).Rows(0)("Source")

    End Function
End Class
