' Stand-in for the Jet (Access) database that the programs use through System.Data.OleDb and
' compact through JRO.JetEngine (COM), neither of which Mono has. It defines only the members
' the programs call and hands the work to SQLite (Mono.Data.Sqlite). The Jet SQL that the
' programs build runs unchanged: #date# literals, and quoted dates written into Date columns,
' are kept as sortable text (yyyy-MM-dd HH:mm:ss) that compares as dates and that GetDateTime
' reads back.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String
        Friend Sqlite As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        ''' <summary>Opens the file named by Data Source; as with Jet, a missing file fails.</summary>
        Public Sub Open()
            Dim file As String = Jet.DataSource(ConnectionString)
            If Not Global.System.IO.File.Exists(file) Then
                Throw New Global.System.IO.FileNotFoundException("Could not find file '" & file & "'.", file)
            End If
            Sqlite = New SqliteConnection("Data Source=" & file)
            Sqlite.Open()
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Close()
            Sqlite = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        ''' <summary>The command as SQLite runs it; the parameters (? in the text) go in their order.</summary>
        Private Function ToSqlite() As SqliteCommand
            Dim command As New SqliteCommand(Jet.Translate(CommandText, Connection.Sqlite), Connection.Sqlite)
            For Each value As Object In Parameters
                command.Parameters.Add(New SqliteParameter With {.Value = If(TypeOf value Is Date, CDate(value).ToString(Jet.DateFormat, CultureInfo.InvariantCulture), value)})
            Next
            Return command
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite().ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = ToSqlite()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>The values of a command's parameters, in the order of the ? they stand for.</summary>
    Public Class OleDbParameterCollection
        Inherits Collections.Generic.List(Of Object)

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Add(value)
        End Sub
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly Reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.Reader = reader
        End Sub

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Function IsDBNull(ByVal i As Integer) As Boolean
            Return Reader.IsDBNull(i)
        End Function

        Public Function GetString(ByVal i As Integer) As String
            Return Reader.GetString(i)
        End Function

        Public Function GetInt32(ByVal i As Integer) As Integer
            Return Convert.ToInt32(Reader.GetValue(i))
        End Function

        Public Function GetBoolean(ByVal i As Integer) As Boolean
            Return Convert.ToBoolean(Reader.GetValue(i))
        End Function

        Public Function GetDateTime(ByVal i As Integer) As Date
            Return Date.ParseExact(Reader.GetString(i), Jet.DateFormat, CultureInfo.InvariantCulture)
        End Function

        Public Sub Close()
            Reader.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    ''' <summary>What Jet does differently from SQLite, for the SQL the programs build.</summary>
    Friend Module Jet
        Public Const DateFormat As String = "yyyy-MM-dd HH:mm:ss"

        Public Function DataSource(ByVal connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim pair() As String = part.Split(New Char() {"="c}, 2)
                If pair.Length = 2 AndAlso pair(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return pair(1).Trim().Replace("\", "/")
                End If
            Next
            Return ""
        End Function

        Private Function Quoted(ByVal d As Date) As String
            Return "'" & d.ToString(DateFormat, CultureInfo.InvariantCulture) & "'"
        End Function

        ''' <summary>
        ''' Jet SQL as SQLite runs it: #date# literals outside quoted text become quoted sortable
        ''' dates, and in an INSERT a quoted value for a Date column is converted the same way.
        ''' </summary>
        Public Function Translate(ByVal sql As String, ByVal connection As SqliteConnection) As String
            Dim parts As MatchCollection = Regex.Matches(sql, "'(?:[^']|'')*'|#[^#']*#|[^'#]+|#")
            Dim result As New Text.StringBuilder
            For Each m As Match In parts
                If m.Value.Length > 1 AndAlso m.Value.StartsWith("#") AndAlso m.Value.EndsWith("#") Then
                    result.Append(Quoted(Date.Parse(m.Value.Trim("#"c))))
                Else
                    result.Append(m.Value)
                End If
            Next
            sql = result.ToString()
            Dim insert As Match = Regex.Match(sql, "^\s*INSERT\s+INTO\s+(\w+)\s*\(([^)]*)\)\s*VALUES\s*\((.*)\)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not insert.Success Then Return sql
            Dim dateColumns As New Collections.Generic.HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Using info As New SqliteCommand("PRAGMA table_info(" & insert.Groups(1).Value & ")", connection)
                Using columns As SqliteDataReader = info.ExecuteReader()
                    While columns.Read()
                        If columns.GetString(2).ToUpperInvariant().Contains("DATE") Then dateColumns.Add(columns.GetString(1))
                    End While
                End Using
            End Using
            Dim names() As String = insert.Groups(2).Value.Split(","c)
            Dim values As MatchCollection = Regex.Matches(insert.Groups(3).Value, "(?:'(?:[^']|'')*'|[^,'])+")
            Dim converted(values.Count - 1) As String
            For i As Integer = 0 To values.Count - 1
                Dim value As String = values(i).Value.Trim()
                Dim d As Date
                If i < names.Length AndAlso dateColumns.Contains(names(i).Trim()) AndAlso value.StartsWith("'") _
                    AndAlso Date.TryParse(value.Trim("'"c), d) Then value = Quoted(d)
                converted(i) = value
            Next
            Return "INSERT INTO " & insert.Groups(1).Value & " (" & insert.Groups(2).Value & ") VALUES (" & String.Join(", ", converted) & ")"
        End Function
    End Module
End Namespace

Namespace JRO
    Public Class JetEngine
        ''' <summary>Writes a compacted copy of the source database to the destination file.</summary>
        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal DestConnection As String)
            Using source As New System.Data.OleDb.OleDbConnection(SourceConnection)
                source.Open()
                Dim destination As String = System.Data.OleDb.Jet.DataSource(DestConnection)
                Using vacuum As New SqliteCommand("VACUUM INTO '" & destination.Replace("'", "''") & "'", source.Sqlite)
                    vacuum.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class
End Namespace
