''' <summary>
''' The database rules the server side rests on, through rnmRetriever's own DBFunctionRnmR and
''' MultiDBFunction over the Jet stand-in, with dates written as the programs write them.
''' </summary>
Public Class JetTests
    ''' <summary>
    ''' Shared, so rnmRetriever.exe is loaded once and every test calls into the same loaded modules
    ''' by reflection.
    ''' </summary>
    Private Shared ReadOnly Retriever As Assembly = Assembly.LoadFrom(Path.Combine(BinPath, "rnmRetriever.exe"))
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "rnmJetTests")
    Private ReadOnly Cn As Object

    ''' <summary>
    ''' Finds a public shared method on rnmRetriever.&lt;moduleName&gt; and invokes it with no
    ''' instance; reflection writes ByRef parameters back into args, which is how the connection,
    ''' counts and readers are read from the array afterwards.
    ''' </summary>
    Private Shared Function CallDb(ByVal moduleName As String, ByVal name As String, ByVal args() As Object) As Boolean
        Return CBool(Retriever.GetType("rnmRetriever." & moduleName).GetMethod(name).Invoke(Nothing, args))
    End Function

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts on a freshly made database
    ''' file in Folder; DBOpen writes the connection into args(0), kept in Cn.
    ''' </summary>
    Public Sub New()
        NewDatabase(Path.Combine(Folder, "rnmDatabase.rnm"))
        Dim args() As Object = {Nothing, "rnmDatabase", Folder, "1"}
        Assert.True(CallDb("DBFunctionRnmR", "DBOpen", args))
        Cn = args(0)
    End Sub

    Private Sub Insert(ByVal kind As String, ByVal operation As Date)
        ' The date goes in as quoted text from Format, so the database must read it back as a date
        ' for the # comparisons in the tests to hold.
        Assert.True(CallDb("DBFunctionRnmR", "RecordInsert", {Cn, Nothing, Nothing, "rnmDatabase", "AccessInfo", "Kind, OparationDate", "'" & kind & "', '" & Format(operation, "") & "'", "2"}))
    End Sub

    ''' <summary>The kinds and operation dates of the rows that where finds, walked with RecordGet.</summary>
    Private Function Walk(ByVal where As String) As String
        ' RecordCountGet writes the number of rows where finds into index 6.
        Dim count() As Object = {Cn, Nothing, Nothing, "rnmDatabase", "AccessInfo", where, 0, "3"}
        Assert.True(CallDb("DBFunctionRnmR", "RecordCountGet", count))
        Dim rows As New List(Of String)
        Dim args() As Object = {Cn, Nothing, Nothing, "rnmDatabase", "AccessInfo", where, 0, "4"}
        ' RecordGet is called count times on the same array; each call leaves the next row's
        ' reader in args(2) and moves the position in args(6), which must equal count after the
        ' last row.
        For i As Integer = 1 To CInt(count(6))
            Assert.True(CallDb("DBFunctionRnmR", "RecordGet", args))
            Dim dr As Object = args(2)
            ' Column 0 holds Kind and column 18 the operation date, formatted fixed so the
            ' expected strings do not depend on culture.
            rows.Add(CStr(dr.GetString(0)) & " " & CDate(dr.GetDateTime(18)).ToString("yyyy-MM-dd HH:mm:ss"))
        Next
        Assert.Equal(CInt(count(6)), CInt(args(6)))
        Return String.Join(",", rows)
    End Function

    <Fact>
    Public Sub DateLiteralsCompareAsDatesAcrossMonthsAndYears()
        Insert("A", New Date(2026, 11, 30, 23, 59, 59))
        Insert("B", New Date(2026, 12, 31, 8, 0, 0))
        Insert("C", New Date(2027, 1, 1, 0, 0, 0))
        Insert("D", New Date(2027, 2, 1, 12, 0, 0))
        ' Dec 1 up to Jan 1 exclusive: A (Nov 30 23:59:59) is before, C at exactly Jan 1 00:00
        ' fails the <, so only B remains.
        Assert.Equal("B 2026-12-31 08:00:00", Walk("OparationDate >= #2026/12/1# AND OparationDate < #2027/1/1#"))
        ' The lower bound is written through Format, as the inserts were, and >= must still take C
        ' at exactly midnight.
        Assert.Equal("C 2027-01-01 00:00:00", Walk("OparationDate >= #" & Format(New Date(2027, 1, 1), "") & "# AND OparationDate < #2027/2/1#"))
        ' LIKE '%' matches every row; they come back in the order inserted.
        Assert.Equal("A 2026-11-30 23:59:59,B 2026-12-31 08:00:00,C 2027-01-01 00:00:00,D 2027-02-01 12:00:00", Walk("Kind LIKE '%'"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesOnlyTheRowsWhereFinds()
        Insert("A", New Date(2025, 12, 31, 23, 59, 59))
        Insert("B", New Date(2026, 1, 1, 0, 0, 0))
        ' Deletes rows before 2026-01-01 00:00: A, one second earlier, goes; B, on the boundary,
        ' stays.
        Assert.True(CallDb("DBFunctionRnmR", "RecordDelete", {Cn, Nothing, Nothing, "rnmDatabase", "AccessInfo", "OparationDate < #" & Format(New Date(2026, 1, 1), "") & "#", "5"}))
        Assert.Equal("B 2026-01-01 00:00:00", Walk("Kind <> 'X'"))
    End Sub

    <Fact>
    Public Sub OpeningAMissingDatabaseFails()
        ' No database file exists there; index 4 receives a code that must be nonzero on failure.
        Dim args() As Object = {Nothing, "rnmDatabase", Path.Combine(Folder, "missing"), "6", 0}
        Assert.False(CallDb("MultiDBFunction", "DBOpen1", args))
        Assert.NotEqual(0, args(4))
    End Sub
End Class
