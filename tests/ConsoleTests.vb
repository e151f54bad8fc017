''' <summary>
''' rnmConsole's frmConsole as its main builds it, on a database the test fills: the test clicks
''' its controls, answers its message boxes with xdotool and reads its lists.
''' </summary>
Partial Public Class ConsoleTests
    Implements IDisposable

    ''' <summary>
    ''' Loaded once for all tests. Its module fields and its form are reached by reflection, so the
    ''' program runs in the test's own process.
    ''' </summary>
    Private Shared ReadOnly ConsoleProgram As Assembly = Assembly.LoadFrom(Path.Combine(BinPath, "rnmConsole.exe"))
    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "rnmConsoleTests")
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own form and a freshly
    ''' filled database.
    ''' </summary>
    Private Form As Form

    ''' <summary>
    ''' Seeds alice and pc1 in 営業, bob and pc2 in section 0, and five records whose dates sit around
    ''' the December 2026 period that the settings select.
    ''' </summary>
    Public Sub New()
        NewDatabase(Path.Combine(Folder, "rnmDatabase.rnm"))
        Fill("INSERT INTO SectionInfo VALUES (1, '営業')",
             "INSERT INTO UserInfo VALUES ('alice', 1, 'alice', 0, 0, NULL), ('bob', 0, 'bob', 0, 0, NULL)",
             "INSERT INTO MachineInfo VALUES ('pc1', 1, 'pc1', 0, 0, NULL), ('pc2', 0, 'pc2', 0, 0, NULL)")
        ' The last second of 2026 and the first moment of 2027 lie on either side of the December
        ' period's end. R records carry a new name, which the lists show as an arrow line.
        Record("R", "2026-12-31 23:59:59", "bob", "pc1", "/d/a.doc", "/d/a.txt")
        Record("C", "2026-12-20 10:00:00", "alice", "pc2", "/d/c.doc")
        Record("R", "2026-12-10 10:00:00", "alice", "pc1", "/d/b.txt", "/d/b.doc")
        Record("D", "2026-11-15 10:00:00", "bob", "pc2", "/d/old.txt")
        Record("R", "2027-01-01 00:00:00", "alice", "pc1", "/d/next.doc", "/d/next.txt")
        ' DispIndex 0 with 2026/12 as the end shows one month, so three of the five records are in
        ' the period.
        WriteSettings("Console", "DispIndex=0", "DispToY=2026", "DispToM=12")
    End Sub

    Private Shared Function Db(ByVal query As String) As String
        ' sqlite3 prints each row as its columns joined with |, one row per line, and the
        ' assertions compare against that text.
        Return Run("sqlite3", Path.Combine(Folder, "rnmDatabase.rnm") & " """ & query & """")
    End Function

    Private Shared Sub Fill(ByVal ParamArray statements() As String)
        ' All statements run in one sqlite3 call, separated by semicolons.
        Run("sqlite3", Path.Combine(Folder, "rnmDatabase.rnm") & " """ & String.Join("; ", statements) & """")
    End Sub

    Private Shared Sub Record(ByVal kind As String, ByVal moment As String, ByVal user As String, ByVal machine As String, ByVal fileName As String, Optional ByVal newFileName As String = Nothing)
        Fill("INSERT INTO AccessInfo (Kind, CreateDate, UpdateDate, DeleteDate, DriveName, FileName, FileSize, UserName, MachineName, IR, DR, BR, OparationDate, NewFileName) VALUES ('" &
             kind & "', '" & moment & "', '" & moment & "', '" & moment & "', '/', '" & fileName & "', 1, '" & user & "', '" & machine & "', 0, '" & moment & "', 0, '" & moment & "', " &
             If(newFileName Is Nothing, "NULL", "'" & newFileName & "'") & ")")
    End Sub

    ''' <summary>Sets a field of one of rnmConsole's modules.</summary>
    Private Shared Sub SetField(ByVal moduleName As String, ByVal name As String, ByVal value As Object)
        ' Module fields are shared, so the target object is Nothing.
        ConsoleProgram.GetType("rnmConsole." & moduleName).GetField(name).SetValue(Nothing, value)
    End Sub

    ''' <summary>Opens frmConsole with main's settings (DBPath here points at the test's database).</summary>
    Private Sub Open(Optional ByVal warningCount As Integer = 1000)
        ' These are the values main would load. They point the form at the test database and keep
        ' the warning count high unless a test lowers it.
        SetField("ServerData", "DBPath", Folder)
        SetField("ServerData", "DBName", "rnmDatabase")
        SetField("ServerData", "ApPath", BinPath)
        SetField("ConsoleData", "WarningCount", warningCount)
        SetField("ConsoleData", "ClientInstall", "")
        SetField("ConsoleData", "UserAssignKind", 0)
        SetField("ConsoleData", "MachineAssignKind", 0)
        ' DoEvents lets Load and the first layout run before the test reads any control.
        Form = CType(Activator.CreateInstance(ConsoleProgram.GetType("rnmConsole.frmConsole")), Form)
        Form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The test may already have closed the form itself, as the closing test does.
        If Form IsNot Nothing AndAlso Not Form.IsDisposed Then Form.Close()
    End Sub

    Private Function Ctl(Of T)(ByVal name As String, Optional ByVal owner As Form = Nothing) As T
        If owner Is Nothing Then owner = Form
        ' Controls are found by name as non-public instance properties of the owner, which
        ' defaults to the main form.
        Return CType(owner.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), T)
    End Function

    ''' <summary>Clicks a button of the form and answers the message boxes it opens, in order.</summary>
    Private Sub ClickAnswering(ByVal button As String, ByVal ParamArray answers() As String)
        ' PerformClick does not return while a modal box is open, so the answers come from a
        ' thread started before the click. It clicks each window with that button text, in order.
        Dim answering As New Threading.Thread(Sub()
                                                  For Each answer As String In answers
                                                      Click(FindWindow(answer))
                                                  Next
                                              End Sub)
        answering.Start()
        ' Late binding lets the same call click either a Button or a ToolStripMenuItem.
        Dim clicked As Object = Form.GetType().GetProperty(button, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
        clicked.PerformClick()
        ' A box that never appears makes the join time out after 30 seconds, and the test fails.
        Assert.True(answering.Join(30000))
    End Sub

    ''' <summary>Clicks a button or menu item of the form and, on the dialog it opens, runs act.</summary>
    Private Sub OnDialog(ByVal item As String, ByVal dialogName As String, ByVal act As Action(Of Form), ByVal ParamArray answers() As String)
        Dim acting As New Threading.Thread(
            Sub()
                Dim dialog As Form = Nothing
                WaitFor(Function()
                            ' The dialog is matched by its Name or by its type name, and it must
                            ' be visible, so act never runs before the dialog shows.
                            dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Name = dialogName OrElse f.GetType().Name = dialogName)
                            Return dialog IsNot Nothing AndAlso dialog.Visible
                        End Function)
                ' Invoke runs act on the UI thread that owns the dialog's controls; the answers
                ' are clicked after it returns.
                dialog.Invoke(Sub() act(dialog))
                For Each answer As String In answers
                    Click(FindWindow(answer))
                Next
            End Sub)
        acting.Start()
        Dim clicked As Object = Form.GetType().GetProperty(item, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
        clicked.PerformClick()
        Assert.True(acting.Join(30000))
    End Sub

    ''' <summary>Opens the user (machine) choice and sets it: kind 1 with the names to check, 2 or 3.</summary>
    Private Sub Choose(ByVal button As String, ByVal kind As Integer, ByVal ParamArray names() As String)
        OnDialog(button, "frmAssign",
                 Sub(dialog)
                     Dim list As CheckedListBox = CType(dialog.Controls("clbNames"), CheckedListBox)
                     For Each n As String In names
                         list.SetItemChecked(list.Items.IndexOf(n), True)
                     Next
                     ' rbKind1 to rbKind3 pick the kind of choice, and btnOK applies it.
                     CType(dialog.Controls("rbKind" & kind), RadioButton).Checked = True
                     CType(dialog.Controls("btnOK"), Button).PerformClick()
                 End Sub)
    End Sub

    Private Function Lines(ByVal list As String) As String()
        Return Ctl(Of ListBox)(list).Items.Cast(Of String).ToArray()
    End Function

    Private Sub SelectTab(ByVal index As Integer)
        Ctl(Of TabControl)("Tab").SelectedIndex = index
        ' DoEvents lets the tab-change handling run before the test goes on.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub ListTabShowsThePeriodsRecordsWithDetailSortAndFilter()
        Open()
        ' Three December records, two lines each, in date order: the 12/10 rename with its arrow
        ' line first, then the 12/20 creation, then bob's 12/31 rename.
        ClickAnswering("btnReRead", "Yes")
        Dim shown As String() = Lines("lbIchiran")
        Assert.Equal(6, shown.Length)
        Assert.StartsWith("2026/12/10 10:00:00  名前変更  ユーザ:alice  マシン:pc1", shown(0))
        Assert.Equal("    /d/b.txt  →  /d/b.doc", shown(1))
        Assert.Contains("作成", shown(2))
        Assert.Contains("ユーザ:bob", shown(4))

        ' Detail gives four lines per record, with the size on the third and the drive on the
        ' fourth. chkIUS puts alice's two records before bob's one.
        Ctl(Of CheckBox)("chkDetail").Checked = True
        Ctl(Of CheckBox)("chkIUS").Checked = True
        ClickAnswering("btnReRead", "Yes")
        shown = Lines("lbIchiran")
        Assert.Equal(12, shown.Length)
        Assert.Contains("ユーザ:alice", shown(0))
        Assert.Contains("ユーザ:alice", shown(4))
        Assert.Contains("ユーザ:bob", shown(8))
        Assert.Contains("サイズ:1", shown(2))
        Assert.Contains("ドライブ:/", shown(3))

        Ctl(Of CheckBox)("chkDetail").Checked = False
        ' Choice 5 with doc keeps the c.doc creation and the a.doc rename, but not the record
        ' renamed to b.doc.
        Ctl(Of ComboBox)("CMBI").SelectedIndex = 5
        Ctl(Of TextBox)("txtI").Text = "doc"
        ClickAnswering("btnReRead", "Yes")
        shown = Lines("lbIchiran")
        Assert.Equal(4, shown.Length)
        Assert.Contains("/d/c.doc", shown(1))
        Assert.Contains("/d/a.doc", shown(3))
    End Sub

    <Fact>
    Public Sub ExtensionFilterChoices()
        Open()
        Ctl(Of ComboBox)("CB1").SelectedIndex = 13
        Ctl(Of TextBox)("txtI").Text = "doc"
        ' Record counts over all periods (index 13) for choices 0 to 6 of the extension filter.
        ' Each record shows as two lines.
        Dim expected As Integer() = {4, 0, 2, 1, 3, 2, 1}
        For choice As Integer = 0 To 6
            Ctl(Of ComboBox)("CMBI").SelectedIndex = choice
            ClickAnswering("btnReRead", "Yes")
            Assert.Equal(expected(choice) * 2, Lines("lbIchiran").Length)
        Next
    End Sub

    <Fact>
    Public Sub ListStopsAtTheWarningCountAcrossUsers()
        Open(2)
        ' With a warning count of 2, answering No and then OK stops the list at two records, four
        ' lines. The user tab with every user chosen stops the same way.
        ClickAnswering("btnReRead", "No", "OK")
        Assert.Equal(4, Lines("lbIchiran").Length)

        SelectTab(1)
        Choose("ButtonUserAssign", 3)
        ClickAnswering("btnReRead", "No", "OK")
        Assert.Equal(4, Lines("lbUIchiran").Length)
    End Sub

    <Fact>
    Public Sub UserTabNeedsAChoiceThenShowsTheChosenRecordsWithTheirSection()
        Open()
        SelectTab(1)
        ' Without a choice, the user tab shows a message and leaves its list empty.
        ClickAnswering("btnReRead", "OK")
        Assert.Empty(Lines("lbUIchiran"))

        Choose("ButtonUserAssign", 1, "bob")
        Assert.Equal("bob", Ctl(Of Label)("lblUserAssign").Text)
        ' bob has one December record, two lines.
        ClickAnswering("btnReRead", "Yes")
        Assert.Equal(2, Lines("lbUIchiran").Length)
        Assert.Contains("ユーザ:bob", Lines("lbUIchiran")(0))

        ' Kind 2 starts on section 未所属, which is bob's section.
        Choose("ButtonUserAssign", 2)
        Assert.Equal("部署：未所属", Ctl(Of Label)("lblUserAssign").Text)
        ClickAnswering("btnReRead", "Yes")
        Assert.Contains("部署:未所属", Lines("lbUIchiran")(0))

        Choose("ButtonUserAssign", 3)
        ClickAnswering("btnReRead", "Yes")
        Dim shown As String() = Lines("lbUIchiran")
        ' Kind 3 shows all three December records, each with its user's section: alice in 営業, bob
        ' in 未所属.
        Assert.Equal(6, shown.Length)
        Assert.Contains("ユーザ:alice  マシン:pc1  部署:営業", shown(0))
        Assert.Contains("ユーザ:bob  マシン:pc1  部署:未所属", shown(4))

        ' The users checked are shown also when the database holds no sections.
        Fill("DELETE FROM SectionInfo")
        Choose("ButtonUserAssign", 1, "bob")
        ClickAnswering("btnReRead", "Yes")
        Assert.Equal(2, Lines("lbUIchiran").Length)
    End Sub

    <Fact>
    Public Sub MachineTabNeedsAChoiceThenShowsTheChosenMachines()
        Open()
        SelectTab(2)
        ClickAnswering("btnReRead", "OK")
        Assert.Empty(Lines("lbMIchiran"))
        ' pc2 has one December record, the c.doc creation.
        Choose("ButtonMachineAssign", 1, "pc2")
        ClickAnswering("btnReRead", "Yes")
        Dim shown As String() = Lines("lbMIchiran")
        Assert.Equal(2, shown.Length)
        Assert.Contains("マシン:pc2", shown(0))
    End Sub

    <Fact>
    Public Sub FileNameTabShowsTheRenamesThatHoldTheText()
        Open()
        SelectTab(3)
        ' An empty name brings a message. With the text set, the only arrow line holding it is the
        ' rename of b.txt to b.doc.
        ClickAnswering("btnReRead", "OK")
        Ctl(Of TextBox)("txtFName").Text = "b.doc"
        ClickAnswering("btnReRead", "Yes")
        Assert.Equal({"    /d/b.txt  →  /d/b.doc"}, Lines("lbFile").Where(Function(l) l.StartsWith("    ")).ToArray())
    End Sub

    <Fact>
    Public Sub OtherTabShowsEveryRecordButRenames()
        Open()
        ' Index 1 spans November and December 2026, so the November deletion comes first and the
        ' December creation second; both renames are left out.
        Ctl(Of ComboBox)("CB1").SelectedIndex = 1
        SelectTab(4)
        ClickAnswering("btnReRead", "Yes")
        Dim shown As String() = Lines("lbOther")
        Assert.Equal(4, shown.Length)
        Assert.Contains("削除", shown(0))
        Assert.Contains("作成", shown(2))
    End Sub

    <Fact>
    Public Sub PeriodStartForEachChoiceAcrossAYear()
        Open()
        ' btnMUp moves the end from 2026/12 to 2027/1, across the year.
        Ctl(Of Button)("btnMUp").PerformClick()
        Assert.Equal("2027", Ctl(Of Label)("lbToY").Text)
        Assert.Equal("1", Ctl(Of Label)("lbToM").Text)
        ' Index n starts n months before the end, so index 0 is the end month itself. Index 12
        ' breaks the pattern: it gives 2025/2, 23 months back.
        Dim expected As String() = {"2027/1", "2026/12", "2026/11", "2026/10", "2026/9", "2026/8", "2026/7", "2026/6", "2026/5", "2026/4", "2026/3", "2026/2", "2025/2"}
        For choice As Integer = 0 To 12
            Ctl(Of ComboBox)("CB1").SelectedIndex = choice
            Assert.Equal(expected(choice), Ctl(Of Label)("lbFromY").Text & "/" & Ctl(Of Label)("lbFromM").Text)
        Next
        Ctl(Of ComboBox)("CB1").SelectedIndex = 13
        ' Index 13 has no start, so its label is hidden.
        Assert.False(Ctl(Of Label)("lbFromY").Visible)
        Ctl(Of Button)("btnYDwn").PerformClick()
        Ctl(Of Button)("BtnMDwn").PerformClick()
        ' Year down gives 2026/1, then month down wraps to 2025/12.
        Assert.Equal("2025/12", Ctl(Of Label)("lbToY").Text & "/" & Ctl(Of Label)("lbToM").Text)
    End Sub

    <Fact>
    Public Sub DecemberEndsBeforeTheNewYearAndEachTabKeepsItsPeriod()
        Open()
        ClickAnswering("btnReRead", "Yes")
        ' The December period includes 2026-12-31 23:59:59 but not 2027-01-01 00:00:00.
        Assert.DoesNotContain(Lines("lbIchiran"), Function(l) l.Contains("next"))
        Assert.Contains(Lines("lbIchiran"), Function(l) l.Contains("/d/a.doc"))

        SelectTab(4)
        Ctl(Of ComboBox)("CB1").SelectedIndex = 1
        Ctl(Of Button)("btnYUp").PerformClick()
        ClickAnswering("btnReRead", "Yes")
        SelectTab(0)
        ' The Click handler is invoked by reflection, since setting SelectedIndex raises no Click.
        ' Tab 0 then shows its own 2026/12 and choice 0, not the values set on tab 4.
        Ctl(Of TabControl)("Tab").GetType().GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Ctl(Of TabControl)("Tab"), {EventArgs.Empty})
        Assert.Equal("2026/12", Ctl(Of Label)("lbToY").Text & "/" & Ctl(Of Label)("lbToM").Text)
        Assert.Equal(0, Ctl(Of ComboBox)("CB1").SelectedIndex)
        ' Button2 opens a box that is closed with OK.
        ClickAnswering("Button2", "OK")
    End Sub

    <Fact>
    Public Sub ClosingStoresThePlaceSizeAndPeriodForTheNextStart()
        Open()
        ' Choice 2 and one month down make the end 2026/11 and the start 2026/9, three months
        ' counting both ends.
        Ctl(Of ComboBox)("CB1").SelectedIndex = 2
        Ctl(Of Button)("BtnMDwn").PerformClick()
        Form.Width = 700
        ' Closing writes width, choice and end month to the settings, which the next Open reads
        ' back.
        Form.Close()
        Assert.Equal("700", Setting("Console", "Width"))
        Assert.Equal("2", Setting("Console", "DispIndex"))
        Assert.Equal("11", Setting("Console", "DispToM"))
        Open()
        Assert.Equal(700, Form.Width)
        Assert.Equal(2, Ctl(Of ComboBox)("CB1").SelectedIndex)
        Assert.Equal("2026/9", Ctl(Of Label)("lbFromY").Text & "/" & Ctl(Of Label)("lbFromM").Text)
    End Sub
End Class
