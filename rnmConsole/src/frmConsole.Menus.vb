Partial Public Class frmConsole
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' PrintLines is taken at BeginPrint. PrintLine carries the position from one PrintPage call to
    ''' the next.
    ''' </summary>
    Private PrintLines As String()
    Private PrintLine As Integer

    ''' <summary>The list of the tab now selected.</summary>
    Private Function CurrentList() As ListBox
        ' The array order must match the tab order 0 to 4.
        Return New ListBox() {lbIchiran, lbUIchiran, lbMIchiran, lbFile, lbOther}(Tab.SelectedIndex)
    End Function

    Private Sub MenuItemBusyo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemBusyo.Click
        Using fm As New frmSection
            fm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub MenuMember_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuUserList.Click, MenuItemMember.Click, MenuUserRealName.Click, MenuMachineList.Click, マシン登録ToolStripMenuItem.Click, MenuMachineRealName.Click
        ' The array order sets frmMember's arguments: the first three items are users (i < 3), and
        ' i Mod 3 gives 0, 1 or 2. Example: MenuMachineRealName at index 5 gives False and 2.
        Dim Menu() As ToolStripMenuItem = {MenuUserList, MenuItemMember, MenuUserRealName, MenuMachineList, マシン登録ToolStripMenuItem, MenuMachineRealName}
        Dim i As Integer = Array.IndexOf(Menu, sender)
        Using fm As New frmMember(i < 3, i Mod 3)
            fm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub MenuItemWNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemWNo.Click
        Using fm As New frmInput("警告表示数変更", {"警告表示数（件）"}, {WarningCount.ToString})
            If fm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim Count As Integer
            ' Text that is not a number, or a number below 1, leaves both the setting and the
            ' stored value unchanged.
            If Not Integer.TryParse(fm.Value(0), Count) OrElse Count < 1 Then
                MsgBox("警告表示数は1以上の数値で指定して下さい。", , "rnmConsole")
                Exit Sub
            End If
            WarningCount = Count
            ' Stored through SetReg, so it goes to Console.sreg in the Software\RenameWatcher
            ' folder under CommonApplicationData, not to the registry.
            SetReg("Software\RenameWatcher\Console", "WarningCount", Count.ToString)
        End Using
    End Sub

    Private Sub MenuItemDeleteCondition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDeleteCondition.Click
        ' 未設定なら rnmOldDataCleanUp の既定値（3時、月曜日、12ヶ月）
        Dim Values() As String = {GetReg(RegKey, RegTimerTime), GetReg(RegKey, RegTimerDay), GetReg(RegKey, RegTimerMonth)}
        ' The order hour, day, months matches Values and the three labels.
        Dim Defaults() As String = {"3", "2", "12"}
        For i As Integer = 0 To 2
            ' An empty value, meaning unset or no file, is shown as the default.
            If Values(i) = "" Then Values(i) = Defaults(i)
        Next
        Using fm As New frmInput("データ自動削除稼動条件設定", {"実行時刻（0～23時）", "実行曜日（0:毎日 1:日曜日～7:土曜日）", "削除するデータ（何ヶ月より前）"}, Values)
            If fm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim Hour, Day, Months As Integer
            ' All three fields are checked before any is saved, so one bad field saves none of
            ' them.
            If Not Integer.TryParse(fm.Value(0), Hour) OrElse Hour < 0 OrElse Hour > 23 OrElse _
               Not Integer.TryParse(fm.Value(1), Day) OrElse Day < 0 OrElse Day > 7 OrElse _
               Not Integer.TryParse(fm.Value(2), Months) OrElse Months < 1 Then
                MsgBox("時刻は0～23、曜日は0～7、月数は1以上で指定して下さい。", , "rnmConsole")
                Exit Sub
            End If
            ' Three separate writes whose results are not checked.
            SetReg(RegKey, RegTimerTime, Hour.ToString)
            SetReg(RegKey, RegTimerDay, Day.ToString)
            SetReg(RegKey, RegTimerMonth, Months.ToString)
        End Using
    End Sub

    Private Sub MenuItemDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemDelete.Click
        Dim SQL As String = ""
        Dim Count As Integer
        ' The period alone selects the rows. No tab or extension filter is applied.
        DateSQL(SQL)
        If DBFunctionRnmR.DBOpen(DBFunctionRnmR.cn1, DBName, DBPath, "100") = False Then Exit Sub
        If DBFunctionRnmR.RecordCountGet(DBFunctionRnmR.cn1, DBFunctionRnmR.cmd1, DBFunctionRnmR.dr1, DBName, "AccessInfo", SQL, Count, "101") Then
            If MsgBox("表示期間のデータ " & Count.ToString & " 件を削除します。よろしいですか？", MsgBoxStyle.YesNo, "rnmConsole") = MsgBoxResult.Yes Then
                ' Rows are deleted only after the user confirms the count.
                DBFunctionRnmR.RecordDelete(DBFunctionRnmR.cn1, DBFunctionRnmR.cmd1, DBFunctionRnmR.dr1, DBName, "AccessInfo", SQL, "102")
            End If
        End If
        ' The connection is closed on every path after it opens.
        DBFunctionRnmR.DBClose(DBFunctionRnmR.cn1, "103")
    End Sub

    Private Sub CSV出力VToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSV出力VToolStripMenuItem.Click
        SFD.Filter = "テキストファイル(*.txt)|*.txt"
        If SFD.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        ' Writes the lines exactly as listed, including detail lines when they are shown.
        IO.File.WriteAllLines(SFD.FileName, CurrentList.Items.Cast(Of String)())
    End Sub

    Private Sub プリンタの設定RToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles プリンタの設定RToolStripMenuItem.Click
        ' The settings are kept on PrintDocument1, so both preview and print use them.
        PageSetupDialog1.Document = PrintDocument1
        PageSetupDialog1.ShowDialog(Me)
    End Sub

    Private Sub プレビューZToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles プレビューZToolStripMenuItem.Click
        Using Preview As New PrintPreviewDialog
            Preview.Document = PrintDocument1
            Preview.ShowDialog(Me)
        End Using
    End Sub

    Private Sub 印刷PToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 印刷PToolStripMenuItem.Click
        PrintDialog1.Document = PrintDocument1
        If PrintDialog1.ShowDialog(Me) = DialogResult.OK Then PrintDocument1.Print()
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        PrintLines = CurrentList.Items.Cast(Of String)().ToArray()
        PrintLine = 0
    End Sub

    ''' <summary>Prints the lines of the current tab's list, as many as fit on each page.</summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' ページはポイントで組む（MarginBounds は 1/100 インチ）
        e.Graphics.PageUnit = Drawing.GraphicsUnit.Point
        ' Converts hundredths of an inch to points. Example: a margin of 100 gives 72 points.
        Dim y As Single = e.MarginBounds.Top * 72 / 100
        ' Measured with e.Graphics after the unit change, so the height is in points too.
        Dim Height As Single = lbIchiran.Font.GetHeight(e.Graphics)
        ' Stops when the next line would pass the bottom margin.
        Do While PrintLine < PrintLines.Length AndAlso y + Height <= e.MarginBounds.Bottom * 72 / 100
            e.Graphics.DrawString(PrintLines(PrintLine), lbIchiran.Font, Drawing.Brushes.Black, e.MarginBounds.Left * 72 / 100, y)
            y = y + Height
            PrintLine = PrintLine + 1
        Loop
        ' True makes the framework call PrintPage again, and that call resumes at PrintLine.
        e.HasMorePages = PrintLine < PrintLines.Length
    End Sub

    Private Sub DriveSensorManagementのヘルプToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DriveSensorManagementのヘルプToolStripMenuItem.Click
        ' Shows the text of rnmConsole.txt in ApPath. A missing file raises an exception.
        MsgBox(IO.File.ReadAllText(ApPath & "\rnmConsole.txt"), , "Rename Watcher　のヘルプ")
    End Sub

    Private Sub バージョン情報AToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles バージョン情報AToolStripMenuItem.Click
        MsgBox(Application.ProductName & "  Version " & Application.ProductVersion, , "バージョン情報")
    End Sub
End Class
