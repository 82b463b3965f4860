' Stand-in for System.Data.OleDb: Mono's OleDb is not implemented and there is no Jet engine here.
' It hands on to Mono.Data.Sqlite: the file in the Jet connection string's Data Source is opened
' as a SQLite file, so every ".mdb" here, the work database and the Access file alike, is SQLite.
' Parameters are positional, as OleDb's "?" markers are, and are bound in order.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public ConnectionString As String

        ''' <summary>The Data Source file of the Jet string, quotes off, in this system's separators.</summary>
        Friend Function DataSource() As String
            Dim Part As String
            For Each Part In ConnectionString.Split(";"c)
                If Part.Trim().StartsWith("Data Source=", StringComparison.OrdinalIgnoreCase) Then
                    Return Part.Substring(Part.IndexOf("="c) + 1).Trim().Trim(""""c).Replace("\"c, IO.Path.DirectorySeparatorChar)
                End If
            Next
            Return ""
        End Function

        Public Sub Close()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New Collections.Generic.List(Of Object)

        Public Sub AddWithValue(ByVal ParameterName As String, ByVal Value As Object)
            Values.Add(Value)
        End Sub
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public Connection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand

        ''' <summary>Runs the select command on the SQLite file and fills the named table.</summary>
        Public Function Fill(ByVal DataSet As DataSet, ByVal SrcTable As String) As Integer
            Dim FileName As String = SelectCommand.Connection.DataSource()
            If Not IO.File.Exists(FileName) Then Throw New IO.FileNotFoundException("Database not found", FileName)
            Using Connection As New SqliteConnection("Data Source=" & FileName)
                Connection.Open()
                Using Command As New SqliteCommand(SelectCommand.CommandText, Connection)
                    Dim Value As Object
                    For Each Value In SelectCommand.Parameters.Values
                        Command.Parameters.Add(New SqliteParameter With {.Value = Value})
                    Next
                    Using Adapter As New SqliteDataAdapter(Command)
                        Return Adapter.Fill(DataSet, SrcTable)
                    End Using
                End Using
            End Using
        End Function
    End Class

End Namespace
