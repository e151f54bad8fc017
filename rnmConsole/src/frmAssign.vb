''' <summary>
''' Chooses what the user tab (ForUser) or the machine tab shows: kind 1 the users (machines)
''' checked, kind 2 one section, kind 3 all sections. It fills ConsoleData's tables from
''' UserInfo (MachineInfo) and SectionInfo as btnReRead's loops read them.
''' </summary>
Public Class frmAssign
    ''' <summary>
    ''' Picks the user tables or the machine tables for every read and write in this dialog.
    ''' </summary>
    Private ReadOnly ForUser As Boolean
    ''' <summary>
    ''' Entry i matches item i of clbNames, which btnOK_Click relies on when it tests the check
    ''' marks.
    ''' </summary>
    Private Names As New List(Of KeyValuePair(Of String, Integer))        '名前と部署コード
    ''' <summary>
    ''' Entry i matches item i of cmbSection, so SelectedIndex picks the section directly.
    ''' </summary>
    Private Sections As New List(Of KeyValuePair(Of Integer, String))     '部署IDと部署名
    Public Choice As String                                               '選択の表示

    Public Sub New(ByVal ForUser As Boolean)
        InitializeComponent()
        Me.ForUser = ForUser
        Me.Text = If(ForUser, "ユーザ指定", "マシン指定")
        rbKind1.Text = Me.Text
    End Sub

    Private Sub frmAssign_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Count As Integer
        Dim Pos As Integer
        Dim Table As String = If(ForUser, "UserInfo", "MachineInfo")
        Dim NameField As String = If(ForUser, "UserName", "MachineName")
        ' If the database cannot be opened, both lists stay empty.
        If DBFunctionRnmR.DBOpen(DBFunctionRnmR.cn1, DBName, DBPath, "090") = False Then Exit Sub
        If DBFunctionRnmR.RecordCountGet(DBFunctionRnmR.cn1, DBFunctionRnmR.cmd1, DBFunctionRnmR.dr1, DBName, Table, NameField & " IS NOT NULL", Count, "091") Then
            Pos = 0
            For i As Integer = 1 To Count
                ' The loop stops at the first failed read, so fewer than Count names may be
                ' loaded. Column 0 is the name and column 1 the section code.
                If DBFunctionRnmR.RecordGet(DBFunctionRnmR.cn1, DBFunctionRnmR.cmd1, DBFunctionRnmR.dr1, DBName, Table, NameField & " IS NOT NULL", Pos, "092") = False Then Exit For
                Names.Add(New KeyValuePair(Of String, Integer)(DBFunctionRnmR.dr1.GetString(0), DBFunctionRnmR.dr1.GetInt32(1)))
                clbNames.Items.Add(DBFunctionRnmR.dr1.GetString(0))
            Next
        End If
        If DBFunctionRnmR.RecordCountGet(DBFunctionRnmR.cn1, DBFunctionRnmR.cmd1, DBFunctionRnmR.dr1, DBName, "SectionInfo", "SectionID IS NOT NULL", Count, "093") Then
            Pos = 0
            For i As Integer = 1 To Count
                If DBFunctionRnmR.RecordGet(DBFunctionRnmR.cn1, DBFunctionRnmR.cmd1, DBFunctionRnmR.dr1, DBName, "SectionInfo", "SectionID IS NOT NULL", Pos, "094") = False Then Exit For
                ' For SectionInfo the columns are reversed: column 0 is the ID and column 1 the
                ' name.
                Sections.Add(New KeyValuePair(Of Integer, String)(DBFunctionRnmR.dr1.GetInt32(0), DBFunctionRnmR.dr1.GetString(1)))
                cmbSection.Items.Add(DBFunctionRnmR.dr1.GetString(1))
            Next
        End If
        DBFunctionRnmR.DBClose(DBFunctionRnmR.cn1, "095")
        ' The first section is preselected, so kind 2 has a choice by default.
        If cmbSection.Items.Count > 0 Then cmbSection.SelectedIndex = 0
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Any state other than kind 1 or kind 2 checked counts as kind 3.
        Dim Kind As Integer = If(rbKind1.Checked, 1, If(rbKind2.Checked, 2, 3))
        Dim Chosen As New List(Of KeyValuePair(Of String, Integer))
        For i As Integer = 0 To Names.Count - 1
            ' Kinds 2 and 3 keep every name. The later loops in btnReRead and ChosenNames filter
            ' the names by section code.
            If Kind <> 1 OrElse clbNames.GetItemChecked(i) Then Chosen.Add(Names(i))
        Next
        ' A copy of all sections, which kinds 1 and 3 store. Kind 2 replaces it with the single
        ' chosen section.
        Dim ChosenSections As New List(Of KeyValuePair(Of Integer, String))(Sections)
        If Kind = 2 Then
            ' With kind 2 and no section, the dialog stays open and nothing is saved.
            If cmbSection.SelectedIndex < 0 Then Exit Sub
            ChosenSections = New List(Of KeyValuePair(Of Integer, String)) From {Sections(cmbSection.SelectedIndex)}
        End If
        Select Case Kind
            Case 1
                Choice = String.Join(", ", Chosen.Select(Function(n) n.Key))
            Case 2
                Choice = "部署：" & ChosenSections(0).Value
            Case Else
                Choice = "全部署"
        End Select

        ' 表と件数は 1 から（0 は使わない）
        Dim SectionTbl(ChosenSections.Count) As SectionInfo_STR
        ' Example: 3 sections make bounds 0 to 3, and only slots 1 to 3 are filled.
        For i As Integer = 1 To ChosenSections.Count
            SectionTbl(i).SectionID = ChosenSections(i - 1).Key
            SectionTbl(i).SectionName = ChosenSections(i - 1).Value
        Next
        If ForUser Then
            UserAssignKind = Kind
            UserInfoCnt = Chosen.Count
            ' ReDim without Preserve drops the previous choice entirely.
            ReDim UserInfoTbl(UserInfoCnt)
            For i As Integer = 1 To UserInfoCnt
                UserInfoTbl(i).UserName = Chosen(i - 1).Key
                UserInfoTbl(i).SectionCode = Chosen(i - 1).Value
            Next
            SectionInfoTbl = SectionTbl
            SectionInfoCnt = ChosenSections.Count
        Else
            MachineAssignKind = Kind
            MachineInfoCnt = Chosen.Count
            ReDim MachineInfoTbl(MachineInfoCnt)
            For i As Integer = 1 To MachineInfoCnt
                MachineInfoTbl(i).MachineName = Chosen(i - 1).Key
                MachineInfoTbl(i).SectionCode = Chosen(i - 1).Value
            Next
            MSectionInfotbl = SectionTbl
            MSectionInfoCnt = ChosenSections.Count
        End If
        ' Setting DialogResult closes the modal dialog, and the caller then reads Choice.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
