''' <summary>rnmRetriever and rnmOldDataCleanUp run as their users run them, on the real database.</summary>
Public Class ServerTests
    ''' <summary>
    ''' A port of its own, apart from WatcherTests' 50125, written to the Server settings before
    ''' rnmRetriever starts.
    ''' </summary>
    Private Const Port As Integer = 50123

    ''' <summary>One record line in the order rnmRetriever.DBStore reads it.</summary>
    Public Shared Function RecordLine(ByVal kind As String, ByVal user As String, ByVal operation As Date, ByVal fileName As String, Optional ByVal newFileName As String = "") As String
        ' The same text of operation, in the current culture's default form, fills every date
        ' field.
        Dim d As String = operation.ToString()
        ' Nineteen tab-separated fields read by position: fileName is the 9th, user the 11th, the
        ' machine pc1 the 12th, newFileName the last.
        Return String.Join(vbTab, kind, d, d, d, "/", "", "ext4", "", fileName, "12", user, "pc1", "0", d, "N", "", "", d, newFileName)
    End Function

    ''' <summary>
    ''' Sends a line as the watcher does and returns the answer ("" moment the server closed);
    ''' with splitAt, the bytes from there go 0.3 s after the rest.
    ''' </summary>
    Public Shared Function Send(ByVal port As Integer, ByVal line As String, Optional ByVal splitAt As Integer = 0) As String
        ' Connects only once a probe succeeds, giving a freshly started rnmRetriever time to open
        ' its listener.
        WaitFor(Function() Listening(port))
        Using tcp As New TcpClient("127.0.0.1", port)
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(line)
            ' With splitAt 0 the first Write sends nothing and no pause follows, so the line goes
            ' in one piece.
            tcp.GetStream().Write(bytes, 0, splitAt)
            If splitAt > 0 Then Threading.Thread.Sleep(300)
            tcp.GetStream().Write(bytes, splitAt, bytes.Length - splitAt)
            ' Declared by upper bound, so 4097 bytes; a single Read returns what arrives first,
            ' and 0 bytes after the server closes gives an empty string.
            Dim answer(4096) As Byte
            Return Encoding.UTF8.GetString(answer, 0, tcp.GetStream().Read(answer, 0, answer.Length))
        End Using
    End Function

    ''' <summary>
    ''' A refused connection raises SocketException, meaning nothing listens on the port yet.
    ''' </summary>
    Private Shared Function Listening(ByVal port As Integer) As Boolean
        Try
            Using tcp As New TcpClient()
                tcp.Connect("127.0.0.1", port)
                Return True
            End Using
        Catch ex As SocketException
            Return False
        End Try
    End Function

    <Fact>
    Public Sub RetrieverStoresRecordsAndEachUserOnce()
        NewDatabase()
        WriteSettings("Server", "PortNo=" & Port)
        Dim p As Process = Start("rnmRetriever.exe")
        Try
            Dim moment As New Date(2026, 12, 31, 23, 59, 58)
            ' This record's dates are replaced by text that is not a date; its answer is not
            ' checked, and the query below shows nothing of it was stored.
            Send(Port, RecordLine("C", "bob", moment, "/data/x.txt").Replace(moment.ToString(), "not a date"))
            Assert.Equal("OK", Send(Port, RecordLine("R", "alice", moment, "/data/old.txt", "/data/new.txt")))
            ' The single quote checks that a file name containing one is stored as it is.
            Assert.Equal("OK", Send(Port, RecordLine("C", "alice", moment.AddDays(1), "/data/a'b.txt")))
            ' sqlite3 prints a row per line with | between columns; the empty NewFileName shows as
            ' two bars together, and dates come back as yyyy-MM-dd HH:mm:ss.
            Assert.Equal("R|/data/old.txt|/data/new.txt|alice|pc1|2026-12-31 23:59:58" & vbLf & "C|/data/a'b.txt||alice|pc1|2027-01-01 23:59:58",
                         Sql("SELECT Kind, FileName, NewFileName, UserName, MachineName, OparationDate FROM AccessInfo ORDER BY Rno"))
            ' Two stored records from alice on pc1 leave one UserInfo row and one MachineInfo row,
            ' each with section code 0.
            Assert.Equal("alice|0", Sql("SELECT UserName, SectionCode FROM UserInfo"))
            Assert.Equal("pc1|0", Sql("SELECT MachineName, SectionCode FROM MachineInfo"))

            ' A record that arrives in two parts is stored whole.
            Assert.Equal("OK", Send(Port, RecordLine("C", "alice", moment, "/data/split.txt"), 40))
            Assert.Equal("alice|pc1", Sql("SELECT UserName, MachineName FROM AccessInfo WHERE FileName = '/data/split.txt'"))
            ' Clients that connect at once each get their answer.
            Dim clients As TcpClient() = Enumerable.Range(0, 5).Select(Function(i) New TcpClient("127.0.0.1", Port) With {.ReceiveTimeout = 10000}).ToArray()
            ' All five connections are open before any record is written, so the retriever holds
            ' several clients at once.
            For i As Integer = 0 To 4
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(RecordLine("C", "alice", moment, "/data/at-once" & i))
                clients(i).GetStream().Write(bytes, 0, bytes.Length)
            Next
            For Each c As TcpClient In clients
                ' Seventeen bytes is room for OK; the 10 s ReceiveTimeout set above makes a
                ' missing answer fail instead of hanging.
                Dim answer(16) As Byte
                Assert.Equal("OK", Encoding.UTF8.GetString(answer, 0, c.GetStream().Read(answer, 0, answer.Length)))
                c.Close()
            Next
            Assert.Equal("5", Sql("SELECT COUNT(*) FROM AccessInfo WHERE FileName LIKE '/data/at-once%'"))
            ' A record the database cannot take is not answered OK, so the watcher keeps it.
            File.Move(Database, Database & ".away")
            Try
                ' With the database file moved away the store fails and the answer must be
                ' something other than OK.
                Assert.NotEqual("OK", Send(Port, RecordLine("C", "alice", moment, "/data/kept.txt")))
            Finally
                ' Put back in Finally even if the assertion fails, so the checks after it and
                ' later tests find the database.
                File.Move(Database & ".away", Database)
            End Try
            ' rnmRetriever has started rnmOldDataCleanUp by now; it is ended in the Finally below.
            Assert.NotEqual("", Run("pgrep", "-f rnmOldDataCleanUp"))

            ' Rewrites the whole Server file with EndRequest=1; the retriever must exit within 20
            ' s and write EndRequest back to 0.
            WriteSettings("Server", "PortNo=" & Port, "EndRequest=1")
            Assert.True(p.WaitForExit(20000))
            Assert.Equal("0", Setting("Server", "EndRequest"))
        Finally
            Finish(p)
            ' rnmOldDataCleanUp is not the process p, so it is found and ended by command line.
            EndStarted("rnmOldDataCleanUp")
        End Try
    End Sub

    Private Sub OldAndNewRecords()
        NewDatabase()
        ' One record 20 days old, then 300 records two months old, each with a 500-character file
        ' name from printf, so deleting them shrinks the file a great deal.
        Sql("INSERT INTO AccessInfo (Kind, FileName, OparationDate) VALUES ('C', 'new', '" & Now.AddDays(-20).ToString("yyyy-MM-dd HH:mm:ss") & "')")
        Sql("WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 300) INSERT INTO AccessInfo (Kind, FileName, OparationDate) SELECT 'R', printf('%.500c', 'x'), '" & Now.AddMonths(-2).ToString("yyyy-MM-dd HH:mm:ss") & "' FROM n")
    End Sub

    <Fact>
    Public Sub CleanUpDeletesOldRecordsInItsHourAndCompacts()
        OldAndNewRecords()
        Dim before As Long = New FileInfo(Database).Length
        ' RegTimerTime is the current hour, so the run falls in its hour; the two-month-old rows
        ' must go and the 20-day-old one stay.
        WriteSettings("Server", "RegTimerTime=" & Now.Hour, "RegTimerDay=0", "RegTimerMonth=1")
        Dim p As Process = Start("rnmOldDataCleanUp.exe")
        Try
            ' CleanUpworking returning to 0 marks the end of the run.
            WaitFor(Function() Setting("Server", "CleanUpworking") = "0")
            Assert.Equal("new", Sql("SELECT FileName FROM AccessInfo"))
            ' After compacting, the file must be below a quarter of its size before.
            Assert.True(New FileInfo(Database).Length < before / 4)
            Assert.False(File.Exists("/usr/share/RenameWatcher/Compact_rnmDatabase.rnm"))
        Finally
            Finish(p)
        End Try
    End Sub

    <Fact>
    Public Sub CleanUpKeepsRecordsOnAnotherDay()
        OldAndNewRecords()
        ' DayOfWeek runs 0 (Sunday) to 6; (d + 1) Mod 7 + 1 gives 1 to 7 and never d + 1, e.g.
        ' Saturday (6) gives 1 and Monday (1) gives 3.
        WriteSettings("Server", "RegTimerTime=" & Now.Hour, "RegTimerDay=" & ((Now.DayOfWeek + 1) Mod 7 + 1), "RegTimerMonth=1")
        Dim p As Process = Start("rnmOldDataCleanUp.exe")
        Try
            ' Five seconds to act; all 301 rows must remain and CleanUpworking must never have
            ' been written.
            Threading.Thread.Sleep(5000)
            Assert.Equal("301", Sql("SELECT COUNT(*) FROM AccessInfo"))
            Assert.Null(Setting("Server", "CleanUpworking"))
        Finally
            Finish(p)
        End Try
    End Sub

    <Fact>
    Public Sub CleanUpEndsOnRequestAndResetsIt()
        ' With only the end request set, the program must exit within 15 s and write the request
        ' back to 0.
        WriteSettings("Server", "CleanUpEndRequerst=1")
        Dim p As Process = Start("rnmOldDataCleanUp.exe")
        Try
            Assert.True(p.WaitForExit(15000))
            Assert.Equal("0", Setting("Server", "CleanUpEndRequerst"))
        Finally
            Finish(p)
        End Try
    End Sub
End Class
