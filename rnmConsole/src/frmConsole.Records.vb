' Re-reads access records from the AccessInfo table into the shared AccessInfoTbl array and shows
' them in the list box of the selected tab. The click handler resets the running count, asks
' whether to lift the row cap and builds a WHERE clause. It builds that clause from DateSQL, the
' tab's own filter and, for tabs 0 to 3, ExceptionSQL. Then it calls DataEdit once, or once per
' chosen user or machine, so rows pile up in the same array. DataDisp then sorts and lists them,
' and TermSave records the date range the tab was read with. StopSw, StopFlag, SelectSection and
' AccessInfoTblCount carry state between these calls.
Option Explicit On

Imports System.Data.OleDb

Partial Public Class frmConsole
    Inherits System.Windows.Forms.Form

    Private Sub btnReRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReRead.Click
        Dim SNo As String
        Dim SQL As String = ""

        ' StopSw decides whether DataEdit may cut the result at WarningCount; each tab that reads
        ' data sets it from OverWarning, so True means the user agreed to read past the cap.
        StopSw = False
        Select Case Tab.SelectedIndex
            Case 0
                StopSw = OverWarning()
                DateSQL(SQL)
                SNo = "010"
                ' Resetting the count makes DataEdit start a new array instead of appending to the
                ' previous read.
                AccessInfoTblCount = 0
                IMSort = Me.chkIMS.Checked
                IUSort = Me.chkIUS.Checked
                SelectSection = ""
                ExceptionSQL(SQL, CMBI.SelectedIndex, txtI.Text)
                DataEdit(SQL, SNo, IchiranDisp)
                DataDisp(Me.lbIchiran, 0)
                TermSave(Tab.SelectedIndex + 1)
            Case 1
                If UserAssignKind <> 0 Then
                    Dim si As Integer
                    Dim sj As Integer
                    Dim yes As Boolean
                    Dim SecCnt As Integer
                    StopSw = OverWarning()
                    IMSort = Me.chkUIMS.Checked
                    IUSort = Me.chkUIUS.Checked
                    AccessInfoTblCount = 0
                    SelectSection = ""
                    SecCnt = 1
                    ' Kind 3 walks every section; any other non-zero kind uses a single pass with
                    ' si = 1.
                    If UserAssignKind = 3 Then SecCnt = SectionInfoCnt
                    If SecCnt > 0 Then
                        For si = 1 To SecCnt
                            If UserInfoCnt > 0 Then
                                For sj = 1 To UserInfoCnt
                                    yes = False
                                    ' For kind 2 or 3 a user counts only if its SectionCode equals
                                    ' the current section's SectionID; kinds below 2 take every
                                    ' user.
                                    If UserAssignKind >= 2 Then
                                        If UserInfoTbl(sj).SectionCode = SectionInfoTbl(si).SectionID Then
                                            yes = True
                                        End If
                                    Else
                                        yes = True
                                    End If
                                    If yes = True Then
                                        SQLUser = UserInfoTbl(sj).UserName

                                        If SQLUser <> "" Then
                                            SNo = "020"
                                            ' DateSQL clears SQL first, so each user gets a fresh
                                            ' clause rather than one growing across the loop.
                                            DateSQL(SQL)
                                            ' Single quotes are doubled so a name such as O'Neil
                                            ' stays inside the SQL string literal.
                                            SQL = SQL & " AND " & "UserName = '" & SQLUser.Replace("'", "''") & "'" 'ﾕｰｻﾞ
                                            If UserAssignKind >= 2 Then
                                                ' SelectSection is stamped into each row's
                                                ' TargetSection by AccessInfoSet, tying the rows to
                                                ' the section they were read under.
                                                SelectSection = SectionInfoTbl(si).SectionName
                                            End If
                                            ExceptionSQL(SQL, CMBU.SelectedIndex, txtU.Text)
                                            ' AccessInfoTblCount is not reset inside the loop, so
                                            ' each DataEdit appends this user's rows after those
                                            ' already read.
                                            DataEdit(SQL, SNo, UserIchiranDisp)
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                    DataDisp(Me.lbUIchiran, 1)
                    TermSave(Tab.SelectedIndex + 1)
                Else
                    MsgBox("ユーザを指定して下さい。", , "rnmConsole")
                End If
            Case 2
                If MachineAssignKind <> 0 Then
                    Dim si As Integer
                    Dim sj As Integer
                    Dim yes As Boolean
                    Dim SecCnt As Integer

                    StopSw = OverWarning()

                    IMSort = Me.chkMIMS.Checked
                    IUSort = Me.chkMIUS.Checked
                    AccessInfoTblCount = 0
                    SelectSection = ""
                    SecCnt = 1
                    ' Same section and assignment rules as the user tab, applied to machines and
                    ' MSectionInfotbl.
                    If MachineAssignKind = 3 Then SecCnt = MSectionInfoCnt
                    If SecCnt > 0 Then
                        For si = 1 To SecCnt
                            If MachineInfoCnt > 0 Then
                                For sj = 1 To MachineInfoCnt
                                    yes = False
                                    If MachineAssignKind >= 2 Then
                                        If MachineInfoTbl(sj).SectionCode = MSectionInfotbl(si).SectionID Then
                                            yes = True
                                        End If
                                    Else
                                        yes = True
                                    End If
                                    If yes = True Then
                                        SQLMachine = MachineInfoTbl(sj).MachineName
                                        If SQLMachine <> "" Then
                                            SNo = "030"
                                            DateSQL(SQL)
                                            SQL = SQL & " AND " & "MachineName = '" & SQLMachine.Replace("'", "''") & "'" 'ﾏｼﾝ
                                            If MachineAssignKind >= 2 Then
                                                SelectSection = MSectionInfotbl(si).SectionName
                                            End If
                                            ExceptionSQL(SQL, CMBM.SelectedIndex, txtM.Text)
                                            DataEdit(SQL, SNo, MachineIchiranDisp)
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                    DataDisp(Me.lbMIchiran, 2)
                    TermSave(Tab.SelectedIndex + 1)
                Else
                    MsgBox("マシンを指定して下さい。", , "rnmConsole")
                End If
            Case 3
                If txtFName.Text <> "" Then
                    StopSw = OverWarning()
                    DateSQL(SQL)
                    ' The typed text is matched anywhere in either the old or the new file name,
                    ' with quotes doubled.
                    SQL = SQL & " AND (FileName like '%" & txtFName.Text.Replace("'", "''") & "%' OR NewFileName like '%" & txtFName.Text.Replace("'", "''") & "%')"
                    SQL = SQL & " AND (Kind = 'R')"
                    SNo = "60"
                    AccessInfoTblCount = 0
                    IMSort = Me.chkFMS.Checked
                    IUSort = Me.chkFUS.Checked
                    SelectSection = ""
                    ExceptionSQL(SQL, CMBF.SelectedIndex, txtF.Text)
                    DataEdit(SQL, SNo, Fdisp)
                    DataDisp(Me.lbFile, 6)
                    TermSave(Tab.SelectedIndex + 1)
                Else
                    MsgBox("ファイル名を指定して下さい。", , "rnmConsole")
                End If
            Case 4
                StopSw = OverWarning()
                DateSQL(SQL)
                ' This tab takes every kind except 'R' and applies no extension filter.
                SQL = SQL & "AND Kind <> 'R'"
                SNo = "070"
                AccessInfoTblCount = 0
                IMSort = Me.chkOMS.Checked
                IUSort = Me.chkOUS.Checked
                SelectSection = ""
                DataEdit(SQL, SNo, OtherDisp)
                DataDisp(Me.lbOther, 0)
                TermSave(Tab.SelectedIndex + 1)
        End Select
    End Sub

    Private Sub ExceptionSQL(ByRef SQL As String, ByVal CMB As Integer, ByVal txtExt As String)
        Dim SQL_File As String = ""
        Dim SQL_NewFile As String = ""

        ' An empty extension leaves the clause unchanged whatever the combo choice is.
        If txtExt = "" Then Exit Sub

        ' Choice 0 adds nothing, 1 to 3 exclude the extension from both, the old or the new name,
        ' 4 requires either name to match, and 5 or 6 require the old or the new name.
        Select Case CMB
            Case 0
            Case 1
                ESQL2(SQL_File, "FileName", txtExt)
                ESQL2(SQL_NewFile, "NewFileName", txtExt)
                If SQL_File <> "" Then
                    SQL = SQL & " AND NOT " & SQL_File
                End If
                If SQL_NewFile <> "" Then
                    SQL = SQL & " AND NOT " & SQL_NewFile
                End If
            Case 2
                ESQL2(SQL_File, "FileName", txtExt)
                If SQL_File <> "" Then
                    SQL = SQL & " AND NOT " & SQL_File
                End If
            Case 3
                ESQL2(SQL_NewFile, "NewFileName", txtExt)
                If SQL_NewFile <> "" Then
                    SQL = SQL & " AND NOT " & SQL_NewFile
                End If
            Case 4
                ESQL2(SQL_File, "FileName", txtExt)
                ESQL2(SQL_NewFile, "NewFileName", txtExt)
                ' With txtExt "txt" this yields " AND (FileName like '%.txt' OR NewFileName like
                ' '%.txt')".
                If SQL_File <> "" Or SQL_NewFile <> "" Then
                    SQL = SQL & " AND ("
                End If
                If SQL_File <> "" Then
                    SQL = SQL & SQL_File
                End If
                If SQL_File <> "" And SQL_NewFile <> "" Then
                    SQL = SQL & " OR "
                End If
                If SQL_NewFile <> "" Then
                    SQL = SQL & SQL_NewFile
                End If
                SQL = SQL & ")"
            Case 5
                ESQL2(SQL_File, "FileName", txtExt)
                If SQL_File <> "" Then
                    SQL = SQL & " AND " & SQL_File
                End If
            Case 6
                ESQL2(SQL_NewFile, "NewFileName", txtExt)
                If SQL_NewFile <> "" Then
                    SQL = SQL & " AND " & SQL_NewFile
                End If
        End Select
    End Sub

    Private Sub ESQL2(ByRef SQLW As String, ByVal Fld As String, ByVal txtExt As String)
        ' Appends "Fld like '%.ext'", so the fragment is never empty and matches names ending in a
        ' dot plus the extension.
        SQLW = SQLW & Fld & " like '%." & txtExt.Replace("'", "''") & "'"   '拡張子(ユーザ入力値)
    End Sub

    ''' <summary>
    ''' Compacts AccessInfoTbl in place, keeping the order of rows whose Kind is not "C". It trims
    ''' the array to the new count, or erases it when nothing is left.
    ''' </summary>
    Private Sub Cdelete()
        Dim i As Integer
        Dim Dcnt As Integer

        Dcnt = 0
        For i = 1 To AccessInfoTblCount
            If AccessInfoTbl(i).Kind <> "C" Then
                Dcnt += 1
                AccessInfoTbl(Dcnt) = AccessInfoTbl(i)
            End If
        Next
        AccessInfoTblCount = Dcnt
        If AccessInfoTblCount > 0 Then
            ReDim Preserve AccessInfoTbl(AccessInfoTblCount)
        Else
            Erase AccessInfoTbl
        End If
    End Sub

    ''' <summary>
    ''' Saves the current display index and from/to year and month under tab number i (SelectedIndex
    ''' + 1), and marks i as the tab last displayed.
    ''' </summary>
    Private Sub TermSave(ByVal i As Integer)
        DispDataS = i

        DispIndexFp(i) = DispIndex
        DispToYFp(i) = DispToY
        DispToMFp(i) = DispToM
        DispFromYFp(i) = DispFromY
        DispFromMFp(i) = DispFromM
    End Sub

    Private Function OverWarning() As Boolean
        Dim AllowOverFlow As Boolean

        AllowOverFlow = False

        ' Returns True only when the user answers Yes to continuing past the warning count.
        If MsgBox("データ数が警告表示数を上回る場合、システムがオーバーフローする危険性があります。" & vbCrLf & "その場合でも処理を継続しますか？", MsgBoxStyle.YesNo, "rnmConsole") = MsgBoxResult.Yes Then AllowOverFlow = True

        Return AllowOverFlow
    End Function


    ''' <summary>
    ''' Counts matching rows, grows AccessInfoTbl to hold them and fills the new slots from the
    ''' reader. ICnt receives the running total. Any failed open, count, read or close calls End and
    ''' quits the program.
    ''' </summary>
    Private Sub DataEdit(ByVal SQL As String, ByVal SNo As String, ByRef ICnt As Integer)
        Dim CountRec As Integer
        Dim StartRecPos As Integer
        Dim FirstTblPos As Integer
        Dim i As Integer

        CountRec = 0
        StopFlag = False
        ' Slot 0 of AccessInfoTbl is never filled; rows live at indexes 1 to AccessInfoTblCount.
        If DBFunctionRnmR.DBOpen(DBFunctionRnmR.cn1, ServerData.DBName, ServerData.DBPath, SNo) = False Then
            End
        End If
        If DBFunctionRnmR.RecordCountGet(DBFunctionRnmR.cn1, DBFunctionRnmR.cmd1, DBFunctionRnmR.dr1, ServerData.DBName, "AccessInfo", SQL, CountRec, SNo) = False Then
            End
        End If
        'ワーニングを越える場合…警告を出し処理を終了
        If StopSw = False And AccessInfoTblCount + CountRec > WarningCount Then
            CountRec = WarningCount - AccessInfoTblCount
            AccessInfoTblCount = WarningCount
            StopFlag = True
        Else
            AccessInfoTblCount = AccessInfoTblCount + CountRec
        End If
        If AccessInfoTblCount > 0 Then
            ' Equal counts mean nothing was held before, so a plain ReDim is enough; otherwise
            ' Preserve keeps the rows from earlier calls.
            If CountRec = AccessInfoTblCount Then
                ReDim AccessInfoTbl(AccessInfoTblCount)
            Else
                ReDim Preserve AccessInfoTbl(AccessInfoTblCount)
            End If
            StartRecPos = 0
            If CountRec > 0 Then
                For i = 1 To CountRec
                    ' New rows go after the old ones: with 900 held and 100 new, i = 1 writes slot
                    ' 901.
                    FirstTblPos = AccessInfoTblCount - CountRec + i
                    If FirstTblPos > AccessInfoTblCount Then
                        Exit For
                    End If
                    ' RecordGet runs once per slot, and AccessInfoSet copies whatever row dr1 is
                    ' positioned on.
                    If DBFunctionRnmR.RecordGet(DBFunctionRnmR.cn1, DBFunctionRnmR.cmd1, DBFunctionRnmR.dr1, ServerData.DBName, "AccessInfo", SQL, StartRecPos, SNo) = False Then
                        End
                    End If
                    AccessInfoSet(FirstTblPos)
                Next
            End If
        End If

        If DBFunctionRnmR.DBClose(DBFunctionRnmR.cn1, SNo) = False Then
            End
        End If

        ICnt = AccessInfoTblCount
    End Sub

    ''' <summary>
    ''' LBox is late bound, so any control with an Items collection works. SortSw picks the ordering
    ''' in TBLSort and the layout in DispEdit.
    ''' </summary>
    Private Sub DataDisp(ByRef LBox As Object, ByVal SortSw As Integer)
        Dim i As Integer
        Dim d1 As String = ""
        Dim d2 As String = ""
        Dim d3 As String = ""
        Dim d4 As String = ""

        LBox.Items.Clear()
        If AccessInfoTblCount > 0 Then
            If AccessInfoTblCount > 1 Then
                TBLSort(SortSw)
            End If
            For i = 1 To AccessInfoTblCount
                ' DispEdit yields four lines per row; the last two appear only when the detail box
                ' is checked.
                DispEdit(i, d1, d2, d3, d4, SortSw)
                LBox.Items.Add(d1)
                LBox.Items.Add(d2)
                If Me.chkDetail.Checked = True Then
                    LBox.Items.Add(d3)
                    LBox.Items.Add(d4)
                End If
            Next
        End If

        ' StopFlag comes from the last DataEdit call, which clears it on entry.
        If StopFlag = True Then
            MsgBox("データ数(表示されない重複データを含む)が" & vbCrLf & "警告表示数を上回りましたので処理をそこで中止しました。", , "rnmConsole")
        End If
    End Sub


    ''' <summary>
    ''' Counts matching rows into Rcnt. It returns True only when the count exceeds WarningCount and
    ''' the user chooses to continue, and False for any count within the limit.
    ''' </summary>
    Private Function CountCheck(ByVal SQL As String, ByRef Rcnt As Integer, ByVal Sno As String) As Boolean
        Dim StessFlag As Boolean

        StessFlag = False
        If DBFunctionRnmR.DBOpen(DBFunctionRnmR.cn1, ServerData.DBName, ServerData.DBPath, Sno) = False Then
            End
        End If
        If DBFunctionRnmR.RecordCountGet(DBFunctionRnmR.cn1, DBFunctionRnmR.cmd1, DBFunctionRnmR.dr1, ServerData.DBName, "AccessInfo", SQL, Rcnt, Sno) = False Then
            End
        End If
        If DBFunctionRnmR.DBClose(DBFunctionRnmR.cn1, Sno) = False Then
            End
        End If
        If Rcnt > WarningCount Then
            If MsgBox("データ数が警告表示数を上回りました。" & vbCrLf & _
                      "システムがオーバーフローする危険性があります。" & vbCrLf & _
                      "継続しますか？", _
                      MsgBoxStyle.YesNo, "rnmConsole") = MsgBoxResult.Yes Then

                StessFlag = True
            End If
        End If
        Return StessFlag
    End Function


    ''' <summary>
    ''' Builds a date range in the # date literal syntax used by Access through OleDb. The lower
    ''' bound comes from the label texts and is added only when lbFromY is visible. The upper bound
    ''' is exclusive, at day 1 of the month after DispToY/DispToM.
    ''' </summary>
    Private Sub DateSQL(ByRef DSS As String)
        DSS = ""
        If lbFromY.Visible = True Then
            DSS = "OparationDate >= #" & lbFromY.Text & "/" & lbFromM.Text & "/1# AND "
        End If
        DSS = DSS & "OparationDate < #"
        ' December rolls over to month 1 of the next year; DispToM 5 gives month 6 of the same
        ' year.
        If DispToM = 12 Then
            DSS = DSS & (DispToY + 1).ToString() & "/1/1#"
        Else
            DSS = DSS & DispToY.ToString() & "/" & (DispToM + 1).ToString() & "/1#"
        End If
    End Sub
    ''' <summary>
    ''' Copies the current dr1 row into slot i by column ordinals 0 to 19, which must match the
    ''' reader's column order. Text columns turn NULL into "". The date, integer and boolean columns
    ''' are read with no null check, so they must hold values.
    ''' </summary>
    Private Sub AccessInfoSet(ByVal i As Integer)
        Dim w As Integer

        w = i
        If DBFunctionRnmR.dr1.IsDBNull(0) = False Then
            AccessInfoTbl(w).Kind = DBFunctionRnmR.dr1.GetString(0)
        Else
            AccessInfoTbl(w).Kind = ""
        End If
        AccessInfoTbl(w).CreateDate = DBFunctionRnmR.dr1.GetDateTime(1)
        AccessInfoTbl(w).UpdateDate = DBFunctionRnmR.dr1.GetDateTime(2)
        AccessInfoTbl(w).DeleteDate = DBFunctionRnmR.dr1.GetDateTime(3)
        If DBFunctionRnmR.dr1.IsDBNull(4) = False Then
            AccessInfoTbl(w).DriveName = DBFunctionRnmR.dr1.GetString(4)
        Else
            AccessInfoTbl(w).DriveName = ""
        End If
        If DBFunctionRnmR.dr1.IsDBNull(5) = False Then
            AccessInfoTbl(w).VolLabel = DBFunctionRnmR.dr1.GetString(5)
        Else
            AccessInfoTbl(w).VolLabel = ""
        End If
        If DBFunctionRnmR.dr1.IsDBNull(6) = False Then
            AccessInfoTbl(w).FileSystem = DBFunctionRnmR.dr1.GetString(6)
        Else
            AccessInfoTbl(w).FileSystem = ""
        End If
        If DBFunctionRnmR.dr1.IsDBNull(7) = False Then
            AccessInfoTbl(w).SerialNo = DBFunctionRnmR.dr1.GetString(7)
        Else
            AccessInfoTbl(w).SerialNo = ""
        End If
        If DBFunctionRnmR.dr1.IsDBNull(8) = False Then
            AccessInfoTbl(w).FileName = DBFunctionRnmR.dr1.GetString(8)
        Else
            AccessInfoTbl(w).FileName = ""
        End If
        AccessInfoTbl(w).FileSize = DBFunctionRnmR.dr1.GetInt32(9)
        If DBFunctionRnmR.dr1.IsDBNull(10) = False Then
            AccessInfoTbl(w).UserName = DBFunctionRnmR.dr1.GetString(10)
        Else
            AccessInfoTbl(w).UserName = ""
        End If
        If DBFunctionRnmR.dr1.IsDBNull(11) = False Then
            AccessInfoTbl(w).MachineName = DBFunctionRnmR.dr1.GetString(11)
        Else
            AccessInfoTbl(w).MachineName = ""
        End If
        AccessInfoTbl(w).IR = DBFunctionRnmR.dr1.GetInt32(12)
        AccessInfoTbl(w).DR = DBFunctionRnmR.dr1.GetDateTime(13)
        AccessInfoTbl(w).BR = DBFunctionRnmR.dr1.GetBoolean(14)
        If DBFunctionRnmR.dr1.IsDBNull(15) = False Then
            AccessInfoTbl(w).SR1 = DBFunctionRnmR.dr1.GetString(15)
        Else
            AccessInfoTbl(w).SR1 = ""
        End If
        If DBFunctionRnmR.dr1.IsDBNull(16) = False Then
            AccessInfoTbl(w).SR2 = DBFunctionRnmR.dr1.GetString(16)
        Else
            AccessInfoTbl(w).SR2 = ""
        End If
        AccessInfoTbl(w).Rno = DBFunctionRnmR.dr1.GetInt32(17)
        AccessInfoTbl(w).OparationDate = DBFunctionRnmR.dr1.GetDateTime(18)
        ' TargetSection comes from the caller's SelectSection, not from the database row.
        AccessInfoTbl(w).TargetSection = SelectSection
        If DBFunctionRnmR.dr1.IsDBNull(19) = False Then
            AccessInfoTbl(w).NewFileName = DBFunctionRnmR.dr1.GetString(19)
        Else
            AccessInfoTbl(w).NewFileName = ""
        End If
    End Sub

End Class
