' Stand-in for System.Data.OleDb with the Jet 4.0 provider, which Mono does not implement
' ("OleDb is not implemented"). Only the members this program calls, handing the work to SQLite
' through Mono.Data.Sqlite. The SQL stays as the program writes it; the few Jet-only forms are
' turned into SQLite's before it runs.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String = ""
        Friend moSqlite As SqliteConnection

        Public ReadOnly Property State As ConnectionState
            Get
                If moSqlite Is Nothing Then Return ConnectionState.Closed
                Return moSqlite.State
            End Get
        End Property

        Public Sub Open()
            moSqlite = New SqliteConnection("Data Source=" & DataSourcePath(ConnectionString) & ";Version=3")
            moSqlite.Open()
        End Sub

        ''' <summary>
        ''' The file named by Data Source in a Jet connection string, its backslashes turned into
        ''' slashes for SQLite.
        ''' </summary>
        Friend Shared Function DataSourcePath(ByVal sConnectionString As String) As String
            Return Regex.Match(sConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Replace("\", "/")
        End Function
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Function AddWithValue(ByVal sParameterName As String, ByVal oValue As Object) As OleDbParameter
            Dim oParameter As New OleDbParameter With {.ParameterName = sParameterName, .Value = oValue}
            Add(oParameter)
            Return oParameter
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sCommandText As String, ByVal oConnection As OleDbConnection)
            CommandText = sCommandText
            Connection = oConnection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = SqliteCommandFor()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd As SqliteCommand = SqliteCommandFor()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Using cmd As SqliteCommand = SqliteCommandFor()
                Using rd As SqliteDataReader = cmd.ExecuteReader()
                    Return New OleDbDataReader(rd)
                End Using
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ''' <summary>
        ''' Jet's COUNTER, NOW() as a column default, @@Identity, "Delete * From" and the table
        ''' name before the column an UPDATE sets become SQLite's forms. A parameter left as
        ''' Nothing fails the command, as OLE DB does.
        ''' </summary>
        Private Function SqliteCommandFor() As SqliteCommand
            Dim sSQL As String = CommandText
            sSQL = Regex.Replace(sSQL, "\bCOUNTER\b", "INTEGER", RegexOptions.IgnoreCase)
            sSQL = Regex.Replace(sSQL, "\bDEFAULT\s+NOW\(\)", "DEFAULT (strftime('%Y-%m-%d %H:%M:%f','now','localtime'))", RegexOptions.IgnoreCase)
            sSQL = Regex.Replace(sSQL, "@@Identity", "last_insert_rowid()", RegexOptions.IgnoreCase)
            sSQL = Regex.Replace(sSQL, "\bDelete\s+\*\s+From\b", "DELETE FROM", RegexOptions.IgnoreCase)
            sSQL = Regex.Replace(sSQL, "\bSET\s+\[[^\]]*\]\.", "SET ", RegexOptions.IgnoreCase)

            Dim cmd As New SqliteCommand(sSQL, Connection.moSqlite)
            For Each oParameter As OleDbParameter In Parameters
                If oParameter.Value Is Nothing Then
                    Throw New InvalidOperationException("Parameter " & oParameter.ParameterName & " has no default value.")
                End If
                cmd.Parameters.AddWithValue(oParameter.ParameterName, oParameter.Value)
            Next
            Return cmd
        End Function
    End Class

    ''' <summary>
    ''' Holds every row of the result, so no statement stays open on the connection after the
    ''' query; Close lets the rows go.
    ''' </summary>
    Public Class OleDbDataReader
        Private mcolRows As New List(Of Object())
        Private mcolNames As New List(Of String)
        Private miRow As Integer = -1

        Friend Sub New(ByVal rd As SqliteDataReader)
            For i As Integer = 0 To rd.FieldCount - 1
                mcolNames.Add(rd.GetName(i).ToLower)
            Next
            Do While rd.Read
                Dim oValues(rd.FieldCount - 1) As Object
                rd.GetValues(oValues)
                mcolRows.Add(oValues)
            Loop
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return mcolRows.Count > 0
            End Get
        End Property

        Public Function Read() As Boolean
            miRow += 1
            Return miRow < mcolRows.Count
        End Function

        Public Sub Close()
            mcolRows.Clear()
        End Sub

        Default Public ReadOnly Property Item(ByVal sName As String) As Object
            Get
                Dim iColumn As Integer = mcolNames.IndexOf(sName.ToLower)
                If iColumn < 0 Then Throw New IndexOutOfRangeException(sName)
                Return mcolRows(miRow)(iColumn)
            End Get
        End Property
    End Class

End Namespace
