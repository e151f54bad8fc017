Partial Public Class frmConsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Orders AccessInfoTbl(1 … AccessInfoTblCount) by operation time; on the user and machine
    ''' tabs (SortSw 1 and 2) first by section, and first by user and/or machine when checked.
    ''' </summary>
    Private Sub TBLSort(ByVal SortSw As Integer)
        ' Skip(1) leaves out the unused slot 0, and Take ignores any slots past the count.
        Dim Rows As IEnumerable(Of AccessInfo_STR) = AccessInfoTbl.Skip(1).Take(AccessInfoTblCount)
        ' A key that does not apply is the constant "", which leaves the order to the next key.
        ' DataDisp passes 1 and 2 only for the user and machine tabs. Example: with IUSort off,
        ' rows of the same section fall straight through to OparationDate order.
        Dim Sorted = Rows.OrderBy(Function(r) If(SortSw = 1 Or SortSw = 2, r.TargetSection, "")) _
                         .ThenBy(Function(r) If(IUSort, r.UserName, "")) _
                         .ThenBy(Function(r) If(IMSort, r.MachineName, "")) _
                         .ThenBy(Function(r) r.OparationDate).ToArray()
        ' Writes the ordered rows back over slots 1 to AccessInfoTblCount.
        Array.Copy(Sorted, 0, AccessInfoTbl, 1, AccessInfoTblCount)
    End Sub

    ''' <summary>
    ''' The lines of record i: d1 when, kind, user, machine and section; d2 the file name (and the
    ''' new one of a rename); d3 and d4, shown with 詳細表示, dates, size, drive, volume label and
    ''' file system.
    ''' </summary>
    Private Sub DispEdit(ByVal i As Integer, ByRef d1 As String, ByRef d2 As String, ByRef d3 As String, ByRef d4 As String, ByVal SortSw As Integer)
        Dim Kind As String
        With AccessInfoTbl(i)
            Select Case .Kind
                Case "R"
                    Kind = "名前変更"
                Case "C"
                    Kind = "作成"
                Case "D"
                    Kind = "削除"
                Case "U"
                    Kind = "更新"
                Case Else
                    ' Codes other than R, C, D and U are shown as stored.
                    Kind = .Kind
            End Select
            d1 = Format(.OparationDate, "yyyy/MM/dd HH:mm:ss") & "  " & Kind & "  ユーザ:" & .UserName & "  マシン:" & .MachineName
            ' The section is present only for rows read under kind 2 or kind 3.
            If .TargetSection <> "" Then d1 = d1 & "  部署:" & .TargetSection
            d2 = "    " & .FileName
            If .Kind = "R" Then d2 = d2 & "  →  " & .NewFileName
            ' d3 and d4 are always built, and DataDisp decides whether to show them.
            d3 = "    作成:" & Format(.CreateDate, "yyyy/MM/dd HH:mm:ss") & "  更新:" & Format(.UpdateDate, "yyyy/MM/dd HH:mm:ss") & _
                 "  削除:" & Format(.DeleteDate, "yyyy/MM/dd HH:mm:ss") & "  サイズ:" & .FileSize.ToString
            d4 = "    ドライブ:" & .DriveName & "  ボリュームラベル:" & .VolLabel & "  ファイルシステム:" & .FileSystem
        End With
    End Sub

    Private Sub btnYUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYUp.Click
        ' A year step is 12 months, so the month stays the same.
        MovePeriod(12)
    End Sub

    Private Sub btnYDwn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYDwn.Click
        MovePeriod(-12)
    End Sub

    Private Sub btnMUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMUp.Click
        MovePeriod(1)
    End Sub

    Private Sub BtnMDwn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMDwn.Click
        MovePeriod(-1)
    End Sub

    ''' <summary>Moves the end of the period by months and recomputes its start.</summary>
    Private Sub MovePeriod(ByVal Months As Integer)
        ' Starting from day 1 lets AddMonths handle rollovers. Month 12 of year Y plus 1 gives
        ' month 1 of Y+1, and month 1 minus 1 gives month 12 of Y-1.
        Dim ToDate As Date = New Date(DispToY, DispToM, 1).AddMonths(Months)
        DispToY = ToDate.Year
        DispToM = ToDate.Month
        lbToY.Text = DispToY.ToString
        lbToM.Text = DispToM.ToString
        CB1Edit()
    End Sub

    Private Sub CB1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CB1.SelectedIndexChanged
        ' Kept so that TermSave stores it with the tab's period.
        DispIndex = CB1.SelectedIndex
        CB1Edit()
    End Sub

    ''' <summary>Brings back the period that the tab now selected was last shown with.</summary>
    Private Sub Tab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tab.Click
        ' Tab indexes 0 to 4 map to slots 1 to 5, as in TermSave.
        Dim i As Integer = Tab.SelectedIndex + 1
        If DispToYFp(i) = 0 Then Exit Sub
        DispToY = DispToYFp(i)
        DispToM = DispToMFp(i)
        lbToY.Text = DispToY.ToString
        lbToM.Text = DispToM.ToString
        ' When the index changes, this also raises CB1_SelectedIndexChanged. The next two lines
        ' cover the case where it does not change.
        CB1.SelectedIndex = DispIndexFp(i)
        DispIndex = DispIndexFp(i)
        CB1Edit()
    End Sub

    ''' <summary>データ数表示: how many records the period and the current tab's conditions find.</summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim SQL As String = ""
        Dim Rcnt As Integer
        Dim Total As Integer = 0
        ' Builds the same conditions that btnReRead uses for each tab, but only counts rows.
        Select Case Tab.SelectedIndex
            Case 0
                DateSQL(SQL)
                ExceptionSQL(SQL, CMBI.SelectedIndex, txtI.Text)
                ' Only the count is used. CountCheck's answer to its warning does not change
                ' anything here.
                CountCheck(SQL, Total, "080")
            Case 1, 2
                ' One count per name, summed. Example: three users with 10, 0 and 5 rows give 15.
                For Each Name As String In ChosenNames(Tab.SelectedIndex)
                    ' DateSQL clears SQL, so each name starts from a fresh date range.
                    DateSQL(SQL)
                    If Tab.SelectedIndex = 1 Then
                        SQL = SQL & " AND " & "UserName = '" & Name.Replace("'", "''") & "'"
                        ExceptionSQL(SQL, CMBU.SelectedIndex, txtU.Text)
                    Else
                        SQL = SQL & " AND " & "MachineName = '" & Name.Replace("'", "''") & "'"
                        ExceptionSQL(SQL, CMBM.SelectedIndex, txtM.Text)
                    End If
                    CountCheck(SQL, Rcnt, "081")
                    Total = Total + Rcnt
                Next
            Case 3
                DateSQL(SQL)
                SQL = SQL & " AND (FileName like '%" & txtFName.Text.Replace("'", "''") & "%' OR NewFileName like '%" & txtFName.Text.Replace("'", "''") & "%')"
                SQL = SQL & " AND (Kind = 'R')"
                ExceptionSQL(SQL, CMBF.SelectedIndex, txtF.Text)
                CountCheck(SQL, Total, "082")
            Case 4
                DateSQL(SQL)
                SQL = SQL & "AND Kind <> 'R'"
                CountCheck(SQL, Total, "083")
        End Select
        MsgBox("データ数：" & Total.ToString & "件", , "rnmConsole")
    End Sub

    ''' <summary>The users (tab 1) or machines (tab 2) that 表示 reads, as its loops choose them.</summary>
    Private Function ChosenNames(ByVal TabIndex As Integer) As List(Of String)
        Dim Names As New List(Of String)
        Dim Kind As Integer = If(TabIndex = 1, UserAssignKind, MachineAssignKind)
        Dim SecCnt As Integer = If(TabIndex = 1, SectionInfoCnt, MSectionInfoCnt)
        Dim Cnt As Integer = If(TabIndex = 1, UserInfoCnt, MachineInfoCnt)
        ' With no choice made, the list is empty and the total is 0.
        If Kind = 0 Or SecCnt = 0 Then Return Names
        ' Kind 3 walks every section. Kinds 1 and 2 make one pass with section slot 1, which for
        ' kind 2 is the chosen section.
        For si As Integer = 1 To If(Kind = 3, SecCnt, 1)
            For sj As Integer = 1 To Cnt
                If TabIndex = 1 Then
                    ' Kind 1 takes every stored name with no section test.
                    If Kind = 1 OrElse UserInfoTbl(sj).SectionCode = SectionInfoTbl(si).SectionID Then Names.Add(UserInfoTbl(sj).UserName)
                ElseIf Kind = 1 OrElse MachineInfoTbl(sj).SectionCode = MSectionInfotbl(si).SectionID Then
                    Names.Add(MachineInfoTbl(sj).MachineName)
                End If
            Next
        Next
        Return Names
    End Function

    Private Sub ButtonUserAssign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUserAssign.Click
        Using fm As New frmAssign(True)
            ' The label changes only on OK. Using disposes the dialog either way.
            If fm.ShowDialog(Me) = DialogResult.OK Then lblUserAssign.Text = fm.Choice
        End Using
    End Sub

    Private Sub ButtonMachineAssign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMachineAssign.Click
        Using fm As New frmAssign(False)
            If fm.ShowDialog(Me) = DialogResult.OK Then lblMachineAssign.Text = fm.Choice
        End Using
    End Sub
End Class
