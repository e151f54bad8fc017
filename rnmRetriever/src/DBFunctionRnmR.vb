''' <summary>
''' The database layer of the server side: each function returns True on success, and on a
''' failure shows a message naming the step number SNo and returns False. Where, Fields and
''' Values are the SQL text the callers build.
''' </summary>
Module DBFunctionRnmR
    Public cn1 As OleDbConnection
    Public cmd1 As OleDbCommand
    Public dr1 As OleDbDataReader
    Public dr2 As OleDbDataReader

    Private Function Failed(ByVal SNo As String, ByVal ex As Exception) As Boolean
        MsgBox("データベースの処理に失敗しました。(" & SNo & ")" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        Return False
    End Function

    ''' <summary>Opens the database file DBPath\rnmDatabase.rnm as CompactDB opens it.</summary>
    Friend Sub Connect(ByRef cn As OleDbConnection, ByVal DBPath As String)
        cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & DBPath & "\rnmDatabase.rnm")
        cn.Open()
    End Sub

    Public Function DBOpen(ByRef cn As OleDbConnection, ByVal DBName As String, ByVal DBPath As String, ByVal SNo As String) As Boolean
        Try
            Connect(cn, DBPath)
            Return True
        Catch ex As Exception
            Return Failed(SNo, ex)
        End Try
    End Function

    Public Function DBClose(ByRef cn As OleDbConnection, ByVal SNo As String) As Boolean
        Try
            cn.Close()
            Return True
        Catch ex As Exception
            Return Failed(SNo, ex)
        End Try
    End Function

    Public Function RecordCountGet(ByRef cn As OleDbConnection, ByRef cmd As OleDbCommand, ByRef dr As OleDbDataReader, ByVal DBName As String, ByVal Table As String, ByVal Where As String, ByRef Count As Integer, ByVal SNo As String) As Boolean
        Try
            cmd = New OleDbCommand("SELECT COUNT(*) FROM " & Table & " WHERE " & Where, cn)
            dr = cmd.ExecuteReader()
            dr.Read()
            Count = dr.GetInt32(0)
            dr.Close()
            Return True
        Catch ex As Exception
            Return Failed(SNo, ex)
        End Try
    End Function

    Public Function RecordDelete(ByRef cn As OleDbConnection, ByRef cmd As OleDbCommand, ByRef dr As OleDbDataReader, ByVal DBName As String, ByVal Table As String, ByVal Where As String, ByVal SNo As String) As Boolean
        Try
            cmd = New OleDbCommand("DELETE FROM " & Table & " WHERE " & Where, cn)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return Failed(SNo, ex)
        End Try
    End Function

    ''' <summary>
    ''' Moves dr to the next row of the query; StartRecPos 0 runs the query first. StartRecPos
    ''' counts the rows read.
    ''' </summary>
    Public Function RecordGet(ByRef cn As OleDbConnection, ByRef cmd As OleDbCommand, ByRef dr As OleDbDataReader, ByVal DBName As String, ByVal Table As String, ByVal Where As String, ByRef StartRecPos As Integer, ByVal SNo As String) As Boolean
        Try
            If StartRecPos = 0 Then
                cmd = New OleDbCommand("SELECT * FROM " & Table & " WHERE " & Where, cn)
                dr = cmd.ExecuteReader()
            End If
            If Not dr.Read() Then Throw New InvalidOperationException("No record " & (StartRecPos + 1).ToString())
            StartRecPos = StartRecPos + 1
            Return True
        Catch ex As Exception
            Return Failed(SNo, ex)
        End Try
    End Function

    Public Function RecordInsert(ByRef cn As OleDbConnection, ByRef cmd As OleDbCommand, ByRef dr As OleDbDataReader, ByVal DBName As String, ByVal Table As String, ByVal Fields As String, ByVal Values As String, ByVal SNo As String) As Boolean
        Try
            cmd = New OleDbCommand("INSERT INTO " & Table & " (" & Fields & ") VALUES (" & Values & ")", cn)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return Failed(SNo, ex)
        End Try
    End Function
End Module
