''' <summary>部署設定: adds, renames and deletes the sections in SectionInfo; section 0 stays.</summary>
Public Class frmSection
    Inherits System.Windows.Forms.Form

    Friend WithEvents lbSections As New ListBox With {.Location = New Drawing.Point(12, 12), .Size = New Drawing.Size(260, 160)}
    Friend WithEvents txtName As New TextBox With {.Location = New Drawing.Point(12, 180), .Size = New Drawing.Size(260, 20)}
    Friend WithEvents btnAdd As New Button With {.Text = "追加", .Location = New Drawing.Point(12, 210)}
    Friend WithEvents btnRename As New Button With {.Text = "変更", .Location = New Drawing.Point(93, 210)}
    Friend WithEvents btnDelete As New Button With {.Text = "削除", .Location = New Drawing.Point(174, 210)}
    Private IDs As New List(Of Integer)

    Public Sub New()
        Me.Text = "部署設定"
        Me.ClientSize = New Drawing.Size(284, 246)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.AddRange(New Control() {lbSections, txtName, btnAdd, btnRename, btnDelete})
    End Sub

    Private Sub frmSection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If DBFunctionRnmR.DBOpen(DBFunctionRnmR.cn1, DBName, DBPath, "110") = False Then
            Close()
            Exit Sub
        End If
        ShowSections()
    End Sub

    Private Sub frmSection_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        DBFunctionRnmR.DBClose(DBFunctionRnmR.cn1, "111")
    End Sub

    Private Sub ShowSections()
        ReadSections(IDs, lbSections.Items)
    End Sub

    ' 部署の一覧（ID 順）を IDs と Names に読み込む（接続 cn1 は開いていること）
    Friend Shared Sub ReadSections(ByVal IDs As List(Of Integer), ByVal Names As IList)
        IDs.Clear()
        Names.Clear()
        Using dr As OleDbDataReader = New OleDbCommand("SELECT SectionID, SectionName FROM SectionInfo ORDER BY SectionID", DBFunctionRnmR.cn1).ExecuteReader()
            While dr.Read()
                IDs.Add(dr.GetInt32(0))
                Names.Add(dr.GetString(1))
            End While
        End Using
    End Sub

    Private Sub lbSections_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSections.SelectedIndexChanged
        If lbSections.SelectedIndex >= 0 Then txtName.Text = CStr(lbSections.SelectedItem)
    End Sub

    ''' <summary>Runs new SQL whose ? take the values in order.</summary>
    Private Sub Execute(ByVal SQL As String, ByVal ParamArray Values() As Object)
        Dim cmd As New OleDbCommand(SQL, DBFunctionRnmR.cn1)
        For Each v As Object In Values
            cmd.Parameters.AddWithValue("?", v)
        Next
        cmd.ExecuteNonQuery()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If txtName.Text = "" Then Exit Sub
        Execute("INSERT INTO SectionInfo (SectionID, SectionName) VALUES (?, ?)", IDs.Max() + 1, txtName.Text)
        ShowSections()
    End Sub

    Private Sub btnRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRename.Click
        If lbSections.SelectedIndex < 0 Or txtName.Text = "" Then Exit Sub
        Execute("UPDATE SectionInfo SET SectionName = ? WHERE SectionID = ?", txtName.Text, IDs(lbSections.SelectedIndex))
        ShowSections()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If lbSections.SelectedIndex < 0 Then Exit Sub
        Dim ID As Integer = IDs(lbSections.SelectedIndex)
        If ID = 0 Then
            MsgBox("部署 0 は削除できません。新しいユーザとマシンの部署です。", , "rnmConsole")
            Exit Sub
        End If
        Execute("DELETE FROM SectionInfo WHERE SectionID = ?", ID)
        ' その部署のユーザとマシンは部署 0 に戻す
        Execute("UPDATE UserInfo SET SectionCode = 0 WHERE SectionCode = ?", ID)
        Execute("UPDATE MachineInfo SET SectionCode = 0 WHERE SectionCode = ?", ID)
        ShowSections()
    End Sub
End Class
