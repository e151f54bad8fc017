Option Explicit On

Imports System.Data
Imports System.Data.OleDb
Imports JRO
Imports System.IO

Module rnmOldDataCleanUp

    Public Sub main()

        ' GetProcessesByName includes this process, so a UBound other than 0 means another
        ' copy is already running and this one exits.
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) <> 0 Then
            End
        End If

        '共通データ初期設定
        ApPath = Application.StartupPath

        ' The database lives under the all-users application data folder, so every account on
        ' the machine uses the same file.
        DBPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\RenameWatcher"
        DBFullPath = DBPath & "\rnmDatabase.rnm"
        DBName = "rnmDatabase"

        Dim WhereStr As String
        Dim I, Count As Integer
        Dim mainDayFg As Boolean = False
        ''
        ' Main Loop
        '
        Do While True

            '終了フレップセット中か？
            ' The stop request is reset to "0" before exiting, so the next start is not
            ' stopped at once.
            If GetReg(RegKey, RegCleanUpEndRequest) = "1" Then
                SetReg(RegKey, RegCleanUpEndRequest, "0")
                End
            End If

            'ｸﾘｰﾝｱｯﾌﾟ開始時刻
            RegWk = GetReg(RegKey, RegTimerTime)
            If RegWk <> "" Then
                ' Hour of day, 0 to 23, compared with Now.Hour; the default is 3.
                TimerTime = Integer.Parse(RegWk)
            Else
                TimerTime = 3
            End If

            'ｸﾘｰﾝｱｯﾌﾟ開始 曜日 （0:毎日）
            RegWk = GetReg(RegKey, RegTimerDay)
            If RegWk <> "" Then
                ' 0 means every day; otherwise 1 to 7 match DayOfWeek + 1, so 1 is Sunday and
                ' the default 2 is Monday.
                TimerDay = Integer.Parse(RegWk)
            Else
                TimerDay = 2
            End If

            '指定月より古いデータは削除
            RegWk = GetReg(RegKey, RegTimerMonth)
            If RegWk <> "" Then
                TimerMonth = Integer.Parse(RegWk)
            Else
                ' With the default 12, records whose OparationDate is more than a year before
                ' now are deleted.
                TimerMonth = 12
            End If

            ' The cutoff is recomputed on every pass, so it moves forward with the clock.
            Dim DeleteDate As Date = Now.AddMonths(-(TimerMonth))
            WhereStr = "OparationDate < #" & JetDate(DeleteDate) & "#"

            '曜日指定あり且つ今日（日時）でないなら、次のループへ
            If (TimerDay = 0 Or TimerDay = Now.DayOfWeek + 1) Then

                '時刻指定と等しい時間なら削除処理を行なう
                If Now.Hour = TimerTime Then

                    ' The loop wakes every 5 minutes, so the chosen hour is seen about 12
                    ' times. This flag allows one run per matching hour, and it is cleared
                    ' once the hour or day no longer matches.
                    If mainDayFg = False Then

                        If DBPath <> "" Then
                            '終了フラグセット中か？
                            If GetReg(RegKey, RegCleanUpEndRequest) = "1" Then
                                SetReg(RegKey, RegCleanUpEndRequest, "0")
                                End
                            End If

                            ' Set to "1" for the duration of the delete and compaction, and
                            ' set back to "0" after CompactDB.
                            SetReg(RegKey, RegCleanUpworking, "1")

                            If DBOpen(cn1, DBName, DBPath, "1") = False Then
                                End
                            End If

                            ' Count is refreshed here; the delete runs only when at least one
                            ' row matches.
                            If RecordCountGet(cn1, cmd1, dr1, DBPath, "AccessInfo", WhereStr, Count, "2") = False Then
                                End
                            End If

                            If Count > 0 Then
                                If RecordDelete(cn1, cmd1, dr1, DBPath, "AccessInfo", WhereStr, "3") = False Then
                                    End
                                End If

                                ' Count now holds the rows still matching after the first
                                ' delete, and each pass of the loop below repeats the same
                                ' delete.
                                If RecordCountGet(cn1, cmd1, dr1, DBPath, "AccessInfo", WhereStr, Count, "4") = False Then
                                    End
                                End If

                                '全て削除後、ヒットデータがあった場合は駆動条件が異なる為以下処理を行う
                                If Count > 0 Then
                                    For I = 1 To Count
                                        If RecordDelete(cn1, cmd1, dr1, DBPath, "AccessInfo", WhereStr, "5") = False Then
                                            End
                                        End If
                                    Next I
                                End If
                            End If

                            ' The connection is closed before compaction, because Jet can only
                            ' compact a database that has no open connections.
                            If DBClose(cn1, "6") = False Then
                                End
                            End If

                            CompactDB("6")

                            SetReg(RegKey, RegCleanUpworking, "0")

                        Else
                            'ログパスが空の場合は処理を行わない
                        End If
                        ' Set even when DBPath is empty, so the rest of this hour is skipped
                        ' either way.
                        mainDayFg = True
                    End If
                Else
                    mainDayFg = False
                End If
            Else
                mainDayFg = False
            End If

            ' The polling interval is 5 minutes.
            Threading.Thread.Sleep(1000 * 60 * 5)
        Loop

    End Sub

    ''
    ' レコードの読み込み
    '
    '
    ' 引数
    '   LogFmt  ：出力先ログ情報
    '   Sw      : DR1/DR2の指定
    ''
    Private Sub RecordDataGet(ByRef LogFmt As LogFmt_STR, ByVal Sw As Integer)
        ' Sw 1 reads dr1 and Sw 2 reads dr2.
        Dim drWk As OleDbDataReader = Nothing
        Select Case Sw
            Case 1
                drWk = dr1
            Case 2
                drWk = dr2
        End Select

        If drWk.IsDBNull(0) = False Then
            LogFmt.Kind = drWk.GetString(0)             '種別（Create,Move)
        Else
            LogFmt.Kind = ""
        End If

        ' Ordinals 1-3, 9, 12-14 and 17 are read without a null check, and a DBNull in any of
        ' them throws.
        LogFmt.CreateDate = drWk.GetDateTime(1)           '作成日時
        LogFmt.UpdateDate = drWk.GetDateTime(2)           '更新日時
        LogFmt.DeleteDate = drWk.GetDateTime(3)           '削除日時

        If drWk.IsDBNull(4) = False Then
            LogFmt.DriveName = drWk.GetString(4)                 'ﾄﾞﾗｲﾌﾞ名
        Else
            LogFmt.DriveName = ""
        End If

        If drWk.IsDBNull(5) = False Then
            LogFmt.VolLabel = drWk.GetString(5)                  'バリュームラベル
        Else
            LogFmt.VolLabel = ""
        End If
        If drWk.IsDBNull(6) = False Then
            LogFmt.FileSystem = drWk.GetString(6) 'ファイルシステム
        Else
            LogFmt.FileSystem = ""
        End If

        If drWk.IsDBNull(7) = False Then
            LogFmt.SerialNo = drWk.GetString(7)          'ﾊﾟｰｼｬﾙ
        Else
            LogFmt.SerialNo = ""
        End If

        If drWk.IsDBNull(8) = False Then
            LogFmt.FileName = drWk.GetString(8)               'ファイル名
        Else
            LogFmt.FileName = ""
        End If

        LogFmt.FileSize = drWk.GetInt32(9)                'サイズ

        If drWk.IsDBNull(10) = False Then
            LogFmt.UserName = drWk.GetString(10)   '操作対象ユーザー
        Else
            LogFmt.UserName = ""
        End If

        If drWk.IsDBNull(11) = False Then
            LogFmt.MachineName = drWk.GetString(11) '操作端末
        Else
            LogFmt.MachineName = ""
        End If

        LogFmt.IR = drWk.GetInt32(12)                     '取り込み結果
        LogFmt.DR = drWk.GetDateTime(13)                  '削除日時
        LogFmt.BR = drWk.GetBoolean(14)                   ' B列

        If drWk.IsDBNull(15) = False Then
            LogFmt.SR1 = drWk.GetString(15)                    '空き1
        Else
            LogFmt.SR1 = ""
        End If

        If drWk.IsDBNull(16) = False Then
            LogFmt.SR2 = drWk.GetString(16)                    '空き2
        Else
            LogFmt.SR2 = ""
        End If

        LogFmt.Rno = drWk.GetInt32(17)                    'レコードナンバー

    End Sub

    Private Sub SQLDel1(ByVal LogData As LogFmt_STR, ByRef Wh As String)
        ' Wh is assigned, not appended, so any earlier text in it is discarded.
        Wh = "Kind = 'C' AND "
        Call SQLDel(LogData, Wh)
        Return
    End Sub

    Private Sub SQLDel2(ByVal LogData As LogFmt_STR, ByRef Wh As String)
        Wh = "Kind = 'M' AND "
        Call SQLDel(LogData, Wh)
        Return
    End Sub

    '' *** 削除時オリジナルログとｺﾋﾟｰﾌｧｲﾙ取り込みログダブリ判定ロジック ***
    Private Sub SQLDel(ByVal LogData As LogFmt_STR, ByRef Wh As String)

        ' Empty FileName, DriveName, VolLabel and FileSystem add no condition and match any
        ' value, while UserName and MachineName are always compared.
        If LogData.FileName <> "" Then
            ' Single quotes are doubled so that names with apostrophes stay inside the SQL
            ' string literal.
            Wh = Wh & "FileName = '" & LogData.FileName.Replace("'", "''") & "' AND "
        End If

        ' Dates are matched within a one-second window. For example, 10:15:30.400 gives >=
        ' 10:15:30 and < 10:15:31. The dates are written year first, whatever the culture.
        Wh = Wh & "CreateDate >= #" & JetDate(LogData.CreateDate) & "# AND "
        Wh = Wh & "CreateDate < #" & JetDate(LogData.CreateDate.AddSeconds(1)) & "# AND "

        Wh = Wh & "UpdateDate >= #" & JetDate(LogData.UpdateDate) & "# AND "
        Wh = Wh & "UpdateDate < #" & JetDate(LogData.UpdateDate.AddSeconds(1)) & "# AND "

        If LogData.DriveName <> "" Then
            Wh = Wh & "DriveName = '" & LogData.DriveName.Replace("'", "''") & "' AND "
        End If
        If LogData.VolLabel <> "" Then
            Wh = Wh & "VolLabel = '" & LogData.VolLabel.Replace("'", "''") & "' AND "
        End If
        If LogData.FileSystem <> "" Then
            Wh = Wh & "FileSystem = '" & LogData.FileSystem.Replace("'", "''") & "' AND "
        End If
        Wh = Wh & "FileSize = " & LogData.FileSize.ToString & " AND "
        Wh = Wh & "UserName = '" & LogData.UserName.Replace("'", "''") & "' AND "
        Wh = Wh & "MachineName = '" & LogData.MachineName.Replace("'", "''") & "'"

    End Sub

    ''' <summary>A date as Jet reads it inside #…#: year first, the same in every culture.</summary>
    Private Function JetDate(ByVal d As Date) As String
        Return d.ToString("yyyy/MM/dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Function CompactDB(ByVal Sno As String) As Boolean
        Dim jetEng As New JRO.JetEngine
        Dim destDB, souceDB As String
        ' The result is True in every case, including when a step below throws.
        CompactDB = True

        Try
            Dim trueDb As String = DBPath & "\rnmDatabase.rnm"
            Dim tempDb As String = DBPath & "\Compact_rnmDatabase.rnm"

            souceDB = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & trueDb
            destDB = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password='DB_PASSWORD_PLACEHOLDER';Data Source=" & tempDb

            ' The leftover temporary file is removed first, because CompactDatabase needs a
            ' destination that does not exist yet.
            File.Delete(tempDb)
            jetEng.CompactDatabase(souceDB, destDB)
            ' The compacted copy replaces the live file, and the temporary file is then
            ' removed.
            File.Copy(tempDb, trueDb, True)
            File.Delete(tempDb)
        Catch
        End Try
    End Function
End Module
