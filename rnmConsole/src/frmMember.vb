''' <summary>
''' The registered users (ForUser) or machines with their section and real (management) name:
''' Mode 0 lists them, Mode 1 puts one into a section, Mode 2 sets its real name.
''' </summary>
Public Class frmMember
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ShowNames fills this with one line per record, in the same order as Names.
    ''' </summary>
    Friend WithEvents lbNames As New ListBox With {.Location = New Drawing.Point(12, 12), .Size = New Drawing.Size(400, 180)}
    Friend WithEvents cmbSection As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Drawing.Point(12, 200), .Size = New Drawing.Size(300, 20)}
    ''' <summary>
    ''' Placed where cmbSection is, and the constructor makes at most one of the two visible.
    ''' </summary>
    Friend WithEvents txtRealName As New TextBox With {.Location = New Drawing.Point(12, 200), .Size = New Drawing.Size(300, 20)}
    Friend WithEvents btnSet As New Button With {.Text = "設定", .Location = New Drawing.Point(337, 198)}
    ''' <summary>
    ''' Set only from ForUser and spliced into the SQL text as table and column names.
    ''' </summary>
    Private ReadOnly Table, NameField, RealNameField As String
    Private ReadOnly Mode As Integer
    ''' <summary>
    ''' Names keeps the bare name behind each list line at the same index, so btnSet_Click gets the
    ''' name without the section and real-name text that lbNames shows.
    ''' </summary>
    Private Names As New List(Of String)
    ''' <summary>
    ''' Filled together with cmbSection.Items by frmSection.ReadSections, so a combo index gives the
    ''' section ID to store.
    ''' </summary>
    Private SectionIDs As New List(Of Integer)

    Public Sub New(ByVal ForUser As Boolean, ByVal Mode As Integer)
        Me.Mode = Mode
        Table = If(ForUser, "UserInfo", "MachineInfo")
        NameField = If(ForUser, "UserName", "MachineName")
        RealNameField = If(ForUser, "UserRealName", "MachineRealName")
        ' Mode indexes this three-title array, so a Mode outside 0 to 2 throws here.
        Me.Text = {If(ForUser, "登録ユーザ一覧", "登録マシン一覧"), If(ForUser, "ユーザ登録", "マシン登録"), If(ForUser, "ユーザ本名登録", "マシン管理名称登録")}(Mode)
        ' Mode 0 has no edit row below the list, so the form is 30 pixels shorter.
        Me.ClientSize = New Drawing.Size(424, If(Mode = 0, 204, 234))
        Me.StartPosition = FormStartPosition.CenterParent
        cmbSection.Visible = (Mode = 1)
        txtRealName.Visible = (Mode = 2)
        btnSet.Visible = (Mode <> 0)
        Me.Controls.AddRange(New Control() {lbNames, cmbSection, txtRealName, btnSet})
    End Sub

    ''' <summary>
    ''' Opens the shared connection cn1 used by ShowNames and btnSet_Click. FormClosed closes it
    ''' again.
    ''' </summary>
    Private Sub frmMember_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If DBFunctionRnmR.DBOpen(DBFunctionRnmR.cn1, DBName, DBPath, "120") = False Then
            Close()
            Exit Sub
        End If
        frmSection.ReadSections(SectionIDs, cmbSection.Items)
        ShowNames()
    End Sub

    Private Sub frmMember_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        DBFunctionRnmR.DBClose(DBFunctionRnmR.cn1, "121")
    End Sub

    Private Sub ShowNames()
        lbNames.Items.Clear()
        Names.Clear()
        ' The LEFT JOIN keeps records with no matching section, and both nullable columns show as
        ' empty text. The name column is read without a null check.
        Using dr As OleDbDataReader = New OleDbCommand("SELECT " & NameField & ", SectionName, " & RealNameField & " FROM " & Table & _
            " LEFT JOIN SectionInfo ON SectionCode = SectionID ORDER BY " & NameField, DBFunctionRnmR.cn1).ExecuteReader()
            While dr.Read()
                Names.Add(dr.GetString(0))
                lbNames.Items.Add(dr.GetString(0) & "  部署:" & If(dr.IsDBNull(1), "", dr.GetString(1)) & "  名称:" & If(dr.IsDBNull(2), "", dr.GetString(2)))
            End While
        End Using
    End Sub

    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        If lbNames.SelectedIndex < 0 Then Exit Sub
        Dim cmd As OleDbCommand
        If Mode = 1 Then
            If cmbSection.SelectedIndex < 0 Then Exit Sub
            ' OLE DB binds ? placeholders by position, so the value parameter must be added before
            ' the name added below. The parameter names are labels only.
            cmd = New OleDbCommand("UPDATE " & Table & " SET SectionCode = ? WHERE " & NameField & " = ?", DBFunctionRnmR.cn1)
            cmd.Parameters.AddWithValue("SectionCode", SectionIDs(cmbSection.SelectedIndex))
        Else
            cmd = New OleDbCommand("UPDATE " & Table & " SET " & RealNameField & " = ? WHERE " & NameField & " = ?", DBFunctionRnmR.cn1)
            cmd.Parameters.AddWithValue(RealNameField, txtRealName.Text)
        End If
        cmd.Parameters.AddWithValue(NameField, Names(lbNames.SelectedIndex))
        cmd.ExecuteNonQuery()
        ' Reloading shows the change but clears the list selection.
        ShowNames()
    End Sub
End Class
