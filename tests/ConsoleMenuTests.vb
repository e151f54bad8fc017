''' <summary>rnmConsole's File, Utility and Help menus, through frmConsole as its main builds it.</summary>
Partial Public Class ConsoleTests

    <Fact>
    Public Sub SectionsAreAddedRenamedAndDeletedAndOffered()
        Open()
        ' The seeded sections are 0 未所属 and 1 営業, so after the two adds the list reads 未所属, 営業,
        ' 開発, 総務. Index 3 then renames 総務 and index 2 deletes 開発, which the final query confirms:
        ' ID 2 is missing and ID 3 holds the new name.
        OnDialog("MenuItemBusyo", "frmSection",
                 Sub(d)
                     Dim name As TextBox = Ctl(Of TextBox)("txtName", d)
                     name.Text = "開発"
                     Ctl(Of Button)("btnAdd", d).PerformClick()
                     name.Text = "総務"
                     Ctl(Of Button)("btnAdd", d).PerformClick()
                     Ctl(Of ListBox)("lbSections", d).SelectedIndex = 3
                     ' The apostrophe checks that the name gets through the program's quoted SQL,
                     ' both when it is stored and when frmAssign offers it.
                     name.Text = "人事'課"
                     Ctl(Of Button)("btnRename", d).PerformClick()
                     Ctl(Of ListBox)("lbSections", d).SelectedIndex = 2
                     Ctl(Of Button)("btnDelete", d).PerformClick()
                     Ctl(Of ListBox)("lbSections", d).SelectedIndex = 0
                     ' Deleting 未所属 opens a message box, and PerformClick does not return while it
                     ' is open, so another thread, started first, answers OK. The final query
                     ' still holding row 0 shows that this entry is kept.
                     Dim answering As New Threading.Thread(Sub() Click(FindWindow("OK")))
                     answering.Start()
                     Ctl(Of Button)("btnDelete", d).PerformClick()
                     d.Close()
                 End Sub)
        ' sqlite3 returns each row as ID|name, one row per line, in ID order.
        Assert.Equal("0|未所属" & vbLf & "1|営業" & vbLf & "3|人事'課", Db("SELECT SectionID, SectionName FROM SectionInfo ORDER BY SectionID"))

        SelectTab(1)
        Dim offered As String() = Nothing
        OnDialog("ButtonUserAssign", "frmAssign",
                 Sub(d)
                     ' The section combo offers the remaining names in ID order, with the rename
                     ' applied.
                     offered = CType(d.Controls("cmbSection"), ComboBox).Items.Cast(Of String).ToArray()
                     d.Close()
                 End Sub)
        Assert.Equal({"未所属", "営業", "人事'課"}, offered)
    End Sub

    ''' <summary>Selects a user (machine) in frmMember and sets its section or its name.</summary>
    Private Sub SetMember(ByVal menu As String, ByVal index As Integer, ByVal value As Object)
        ' An Integer value picks the section combo's index; anything else is typed as the display
        ' name. btnSet then stores it for the list entry at the given index.
        OnDialog(menu, "frmMember",
                 Sub(d)
                     Ctl(Of ListBox)("lbNames", d).SelectedIndex = index
                     If TypeOf value Is Integer Then
                         Ctl(Of ComboBox)("cmbSection", d).SelectedIndex = CInt(value)
                     Else
                         Ctl(Of TextBox)("txtRealName", d).Text = CStr(value)
                     End If
                     Ctl(Of Button)("btnSet", d).PerformClick()
                     d.Close()
                 End Sub)
    End Sub

    Private Function Listed(ByVal menu As String) As String()
        Dim shown As String() = Nothing
        OnDialog(menu, "frmMember",
                 Sub(d)
                     ' Each entry reads name, section and display name, as the test below asserts.
                     shown = Ctl(Of ListBox)("lbNames", d).Items.Cast(Of String).ToArray()
                     d.Close()
                 End Sub)
        Return shown
    End Function

    <Fact>
    Public Sub UsersAndMachinesGetASectionAndANameThatTheListsAndTheUserTabShow()
        Open()
        ' Index 1 is bob in the user lists and pc2 in the machine lists, both seeded in section 0.
        ' Combo index 1 is 営業, so all four entries end up in 営業, and only the second of each list
        ' gets a new name.
        SetMember("MenuItemMember", 1, 1)
        SetMember("MenuUserRealName", 1, "Bob O'Neil")
        SetMember("マシン登録ToolStripMenuItem", 1, 1)
        SetMember("MenuMachineRealName", 1, "経理'PC")
        Assert.Equal({"alice  部署:営業  名称:alice", "bob  部署:営業  名称:Bob O'Neil"}, Listed("MenuUserList"))
        Assert.Equal({"pc1  部署:営業  名称:pc1", "pc2  部署:営業  名称:経理'PC"}, Listed("MenuMachineList"))

        SelectTab(1)
        ' Kind 2 with combo index 1 picks section 営業. Since bob was moved there, the user tab now
        ' shows bob's pc1 record with 部署:営業.
        OnDialog("ButtonUserAssign", "frmAssign",
                 Sub(d)
                     CType(d.Controls("rbKind2"), RadioButton).Checked = True
                     CType(d.Controls("cmbSection"), ComboBox).SelectedIndex = 1
                     CType(d.Controls("btnOK"), Button).PerformClick()
                 End Sub)
        ClickAnswering("btnReRead", "Yes")
        Assert.Contains(Lines("lbUIchiran"), Function(l) l.Contains("ユーザ:bob  マシン:pc1  部署:営業"))
    End Sub

    <Fact>
    Public Sub ManualDeleteRemovesThePeriodsRecordsOnlyAfterYes()
        Open()
        ' No leaves all five records. Yes removes the three in the shown month, December 2026,
        ' leaving the November and January records.
        ClickAnswering("MenuItemDelete", "No")
        Assert.Equal("5", Db("SELECT COUNT(*) FROM AccessInfo"))
        ClickAnswering("MenuItemDelete", "Yes")
        Assert.Equal("D|2026-11-15 10:00:00" & vbLf & "R|2027-01-01 00:00:00", Db("SELECT Kind, OparationDate FROM AccessInfo ORDER BY OparationDate"))
    End Sub

    ''' <summary>Opens a frmInput menu, types the values and sets them, answering the messages.</summary>
    Private Sub Enter(ByVal menu As String, ByVal values() As String, ByVal ParamArray answers() As String)
        ' Value i goes into txtValue0, txtValue1 and so on; each answer is a message box button,
        ' clicked after btnOK.
        OnDialog(menu, "frmInput",
                 Sub(d)
                     For i As Integer = 0 To values.Length - 1
                         d.Controls("txtValue" & i).Text = values(i)
                     Next
                     CType(d.Controls("btnOK"), Button).PerformClick()
                 End Sub, answers)
    End Sub

    <Fact>
    Public Sub DeleteConditionsAreStoredForTheCleanUpWithinTheirRanges()
        WriteSettings("Server", "PortNo=49700")
        Open()
        ' Valid values are stored as RegTimerTime, RegTimerDay and RegTimerMonth in the Server
        ' section.
        Enter("MenuItemDeleteCondition", {"4", "3", "6"})
        Assert.Equal({"4", "3", "6"}, {Setting("Server", "RegTimerTime"), Setting("Server", "RegTimerDay"), Setting("Server", "RegTimerMonth")})
        ' Each of the next three calls puts one value out of range (24, then 8, then 0). Each gets
        ' a message closed with OK, and the stored 4, 3, 6 stay unchanged.
        Enter("MenuItemDeleteCondition", {"24", "3", "6"}, "OK")
        Enter("MenuItemDeleteCondition", {"4", "8", "6"}, "OK")
        Enter("MenuItemDeleteCondition", {"4", "3", "0"}, "OK")
        Assert.Equal({"4", "3", "6"}, {Setting("Server", "RegTimerTime"), Setting("Server", "RegTimerDay"), Setting("Server", "RegTimerMonth")})
    End Sub

    <Fact>
    Public Sub WarningCountIsAWholeNumberAboveZeroAndCapsTheNextList()
        Open()
        ' Zero and a non-number each bring a message; 3 is stored.
        Enter("MenuItemWNo", {"0"}, "OK")
        Enter("MenuItemWNo", {"abc"}, "OK")
        Enter("MenuItemWNo", {"3"})
        Assert.Equal("3", Setting("Console", "WarningCount"))
        ' Index 13 sets no period start, so all five records qualify. After answering No and then
        ' OK, the warning count of 3 stops the list at three records of two lines each.
        Ctl(Of ComboBox)("CB1").SelectedIndex = 13
        ClickAnswering("btnReRead", "No", "OK")
        Assert.Equal(6, Lines("lbIchiran").Length)
    End Sub

    <Fact>
    Public Sub TextOutputHoldsTheListShown()
        Open()
        ClickAnswering("btnReRead", "Yes")
        Dim file As String = Path.Combine(Folder, "list.txt")
        ' The file is deleted first so the comparison reads only what this run writes.
        IO.File.Delete(file)
        ' The Save As dialog is modal, so a thread types the path with xdotool while the menu
        ' click waits.
        Dim saving As New Threading.Thread(Sub()
                                               Xdo("windowfocus " & FindWindow("Save As"))
                                               Xdo("type " & file)
                                               Xdo("key Return")
                                           End Sub)
        saving.Start()
        Ctl(Of ToolStripMenuItem)("CSV出力VToolStripMenuItem").PerformClick()
        Assert.True(saving.Join(30000))
        Assert.Equal(Lines("lbIchiran"), IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub PrintingPutsTheListsLinesOnThePrintersPages()
        ' Forty extra December records plus the three seeded ones make 43 records, enough lines to
        ' fill a second page.
        Fill("WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 40) INSERT INTO AccessInfo (Kind, CreateDate, UpdateDate, DeleteDate, FileName, FileSize, UserName, MachineName, IR, DR, BR, OparationDate) SELECT 'C', '2026-12-05 00:00:00', '2026-12-05 00:00:00', '2026-12-05 00:00:00', '/d/many' || i, 0, 'carol', 'pc3', 0, '2026-12-05 00:00:00', 0, '2026-12-05 00:00:00' FROM n")
        Open()
        ClickAnswering("btnReRead", "Yes")
        ' The pages go to the PDF printer that build.sh sets up, into ~/PDF.
        Dim printed As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' One second of slack lets a PDF written within the same second as the click still count
        ' as new.
        Dim before As Date = Now.AddSeconds(-1)
        ClickAnswering("印刷PToolStripMenuItem", "OK")
        Dim pdf As String = Nothing
        ' Polls until a PDF newer than before exists and pdfinfo reads its page count, so a
        ' half-written file is never checked.
        WaitFor(Function()
                    pdf = If(Directory.Exists(printed), Directory.GetFiles(printed, "*.pdf").FirstOrDefault(Function(f) IO.File.GetLastWriteTime(f) > before), Nothing)
                    Return pdf IsNot Nothing AndAlso Run("pdfinfo", pdf).Contains("Pages:")
                End Function, 60)
        Assert.Matches("Pages: +2\b", Run("pdfinfo", pdf))
        ' pdftotext writes each run of spaces as one.
        Dim printedLines As String() = Run("pdftotext", pdf & " -").Split(ChrW(10)).Select(Function(l) RegularExpressions.Regex.Replace(l.Trim(), "\s+", " ")).ToArray()
        For Each line As String In Lines("lbIchiran")
            ' Both sides are collapsed to single spaces so list lines match the extracted text.
            Assert.Contains(RegularExpressions.Regex.Replace(line.Trim(), "\s+", " "), printedLines)
        Next
    End Sub

    <Fact>
    Public Sub HelpAndVersionOpen()
        Open()
        ' Each menu opens a box that is closed with OK.
        ClickAnswering("DriveSensorManagementのヘルプToolStripMenuItem", "OK")
        ClickAnswering("バージョン情報AToolStripMenuItem", "OK")
    End Sub
End Class
