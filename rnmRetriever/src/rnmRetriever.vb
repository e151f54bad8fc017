Imports System.Net.Sockets
Imports System.IO
Imports System.Text
Imports System.Threading
Module rnmRetriever
    ''' <summary>
    ''' Guards ProceedFlag and ProceedCounter and serialises DBStore, which writes the shared
    ''' LogFmt, so only one message is stored at a time.
    ''' </summary>
    Dim Receivemtx As Mutex = New Mutex
    ''' <summary>
    ''' Overwritten by each accept; each handler thread gets its socket as the start argument, not
    ''' through this field.
    ''' </summary>
    Dim mySock As Socket
    Dim tcpL As System.Net.Sockets.TcpListener
    Dim tMain As System.Threading.Thread

    Public Sub main()
        ' The process list for this name includes this process, so UBound is 0 only when no other
        ' copy runs; otherwise the new copy ends at once.
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) <> 0 Then
            End
        End If

        RegAccess7.SetReg(RegKey, "LatestKickTime", Format(Now, ""))

        ' Sets Port, so it must run before the listener is created below.
        NetParamGet()
        ApPath = Application.StartupPath
        DBPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\RenameWatcher"
        DBFullPath = DBPath & "\rnmDatabase." & Ext
        DBName = "rnmDatabase"
        EndFlag = False
        ProceedFlag = False
        ProceedCounter = 0

        Dim ExePath = ApPath & "\rnmOldDataCleanUp.exe"
        ProcessFork(True, ExePath, "rnmOldDataCleanUp.exe")

        tcpL = New System.Net.Sockets.TcpListener(Port)
        tcpL.Start()

        ' The accept loop runs on a foreground thread; main ends it with Abort during shutdown.
        tMain = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf waitConnect))
        tMain.Start()

        Dim tClean As System.Threading.Thread
        tClean = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf OldDataCleanUpWatchThread))
        ' Background, like the handler threads, so it does not hold the process open.
        tClean.IsBackground = True
        tClean.Start()

        Dim processID As Integer
        Do
            If RegAccess7.GetReg(RegKey, Endrequest) = "1" Then
                ' From here new connections are accepted but not handled, and the watch thread
                ' stops restarting the helper.
                EndFlag = True
                ' Clears the request so it is not seen again, and asks the cleanup helper to stop
                ' through its own registry value.
                RegAccess7.SetReg(RegKey, Endrequest, "0")
                RegAccess7.SetReg(RegKey, RegCleanUpEndRequest, "1")

                Do
                    ' Checked each second: waits until no connection is being handled and the
                    ' helper no longer reports itself as working.
                    If EndFlag And Not ProceedFlag And Not RegAccess7.GetReg(RegKey, RegCleanUpworking) = "1" Then
                        ' If the helper is still running after that, it is killed and waited for.
                        If ProcessAliveCheck("rnmOldDataCleanUp.exe", "rnmOldDataCleanUp.exe".Length, processID) Then
                            Dim p As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessById(processID)
                            p.Kill()
                            p.WaitForExit()
                        End If

                        ' Resets the helper request before exit so a later start does not inherit
                        ' it.
                        RegAccess7.SetReg(RegKey, RegCleanUpEndRequest, "0")

                        tMain.Abort()
                        tcpL.Stop()
                        End
                    End If
                    Thread.Sleep(1000)
                Loop
            End If
            Thread.Sleep(3000)
        Loop
    End Sub

    Private Sub waitConnect()
        Do
            ' Blocks until a client connects; after EndFlag is set, accepted sockets get no
            ' handler thread.
            mySock = tcpL.AcceptSocket()
            If mySock.Connected Then
                If EndFlag = False Then
                    Dim MyTh2 As System.Threading.Thread
                    MyTh2 = New System.Threading.Thread( _
                        New System.Threading.ParameterizedThreadStart(AddressOf Receive))
                    MyTh2.IsBackground = True
                    MyTh2.Start(mySock)
                End If
            End If

        Loop
    End Sub

    ''' <summary>
    ''' Handles one connection: reads one message, stores it through DBStore and replies with the
    ''' result code, OK or NG, as UTF-8 text.
    ''' </summary>
    Private Sub Receive(ByVal Sock As Socket)
        Dim disconnected As Boolean = False
        ' The stream owns the socket, so closing the stream below also closes the connection.
        Dim ns As NetworkStream = New NetworkStream(Sock, True)
        Dim ms As MemoryStream = New MemoryStream
        Dim totalBytes As Int32 = 0
        Dim resBytes(4096) As Byte
        Dim resEncoding As Encoding

        resEncoding = Encoding.UTF8

        ' Returns before the counter is raised, so a late connection does not delay shutdown.
        If EndFlag = True Then
            Exit Sub
        End If

        ' Counted under the mutex; while the count is above zero main will not shut down.
        Receivemtx.WaitOne()
        ProceedFlag = True
        ProceedCounter = ProceedCounter + 1
        Receivemtx.ReleaseMutex()

        ' Any exception from reading, storing or replying is swallowed; the connection is then
        ' closed and the counter lowered as usual.
        Try
            ' Reading goes on while bytes are already waiting; if the wait for missing fields runs
            ' out, the partial message still goes to DBStore, which pads the missing fields.
            Do
                Dim resSize As Integer = ns.Read(resBytes, 0, resBytes.Length)
                ' Zero bytes means the client closed the connection; nothing is stored and no
                ' reply is sent.
                If resSize = 0 Then
                    disconnected = True
                    Exit Do
                End If
                ms.Write(resBytes, 0, resSize)
                ' 19項目そろうまでは、続きを最大1秒待つ
            Loop While ns.DataAvailable OrElse (Split(resEncoding.GetString(ms.ToArray), vbTab).Length < 19 AndAlso Sock.Poll(1000000, SelectMode.SelectRead))

            If disconnected = False Then
                Dim resMsg As String = resEncoding.GetString(ms.ToArray)
                Dim Rcode As String
                ' DBStore switches this to NG before touching the database and back to OK only
                ' after all writes succeed.
                Rcode = "OK"
                Receivemtx.WaitOne()
                DBStore(resMsg, Rcode)
                Receivemtx.ReleaseMutex()

                Application.DoEvents()
                Dim byteStr As Byte()
                byteStr = resEncoding.GetBytes(Rcode)
                ns.Write(byteStr, 0, byteStr.Length)
                ns.Flush()
            End If
        Catch exp As Exception
        End Try

        ms.Close()
        ns.Close()

        ' ProceedFlag clears only when the last active connection finishes; the <= test also
        ' covers the counter dropping below zero.
        Receivemtx.WaitOne()
        ProceedCounter = ProceedCounter - 1
        If ProceedCounter <= 0 Then
            ProceedFlag = False
        End If
        Receivemtx.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' Parses one message into LogFmt, inserts it into AccessInfo, then adds UserInfo and
    ''' MachineInfo rows for names not yet present. Rcode is left OK when parsing fails, becomes NG
    ''' on any database failure and is OK after all writes.
    ''' </summary>
    Private Sub DBStore(ByVal resMsg As String, ByRef Rcode As String)
        Dim cmd As OleDb.OleDbCommand
        Dim cn = New OleDb.OleDbConnection
        Dim rd As OleDb.OleDbDataReader
        Dim buf As String
        Dim ErrCode As Integer
        Dim RecCount As Integer
        Dim swk As String()
        Dim SearchCon As String
        Dim j As Integer

        swk = Split(resMsg, vbTab)
        ' Pads short messages to 19 entries: a 12-field message gets indices 12 to 18 set to empty
        ' strings, which then fail the number and date parses below.
        If swk.Length < 19 Then
            Dim FieldCount As Integer = swk.Length
            ReDim Preserve swk(18)
            For j = FieldCount To 18
                swk(j) = ""
            Next
        End If

        Try
            ' Single quotes are doubled because each text value is placed inside a quoted SQL
            ' literal.
            LogFmt.Kind = swk(0).Replace("'", "''")
            LogFmt.CreateDate = Date.Parse(swk(1))
            LogFmt.UpdateDate = Date.Parse(swk(2))
            LogFmt.DeleteDate = Date.Parse(swk(3))
            LogFmt.DriveName = swk(4).Replace("'", "''")
            LogFmt.VolLabel = swk(5).Replace("'", "''")
            LogFmt.FileSystem = swk(6).Replace("'", "''")
            LogFmt.SerialNo = swk(7).Replace("'", "''")
            LogFmt.FileName = swk(8)
            ' Length limits are counted in Shift_JIS bytes and applied before quote doubling: 255
            ' for file names, 64 for the user name, 32 for the machine name.
            If LenB(LogFmt.FileName) > 255 Then
                LogFmt.FileName = MidB(LogFmt.FileName, 1, 255)
            End If
            LogFmt.FileName = LogFmt.FileName.Replace("'", "''")
            LogFmt.FileSize = Integer.Parse(swk(9))
            LogFmt.UserName = swk(10)
            If LenB(LogFmt.UserName) > 64 Then
                LogFmt.UserName = MidB(LogFmt.UserName, 1, 64)
            End If
            LogFmt.UserName = LogFmt.UserName.Replace("'", "''")
            LogFmt.MachineName = swk(11)
            If LenB(LogFmt.MachineName) > 32 Then
                LogFmt.MachineName = MidB(LogFmt.MachineName, 1, 32)
            End If
            LogFmt.MachineName = LogFmt.MachineName.Replace("'", "''")
            LogFmt.IR = Integer.Parse(swk(12))
            LogFmt.DR = Date.Parse(swk(13))
            ' Only exactly Y sets the flag; any other text, including empty, gives False.
            If swk(14) = "Y" Then
                LogFmt.BR = True
            Else
                LogFmt.BR = False
            End If
            LogFmt.SR1 = swk(15).Replace("'", "''")
            LogFmt.SR2 = swk(16).Replace("'", "''")
            LogFmt.OparationDate = Date.Parse(swk(17))
            LogFmt.NewFileName = swk(18)
            If LenB(LogFmt.NewFileName) > 255 Then
                LogFmt.NewFileName = MidB(LogFmt.NewFileName, 1, 255)
            End If
            LogFmt.NewFileName = LogFmt.NewFileName.Replace("'", "''")

            ' ここからの失敗は NG を返し、ウォッチャーが記録を残して後で送り直す
            Rcode = "NG"
            ' Open failure exits with NG and no connection to close.
            If MultiDBFunction.DBOpen1(cn, DBName, DBPath, "601", ErrCode) = False Then
                Exit Sub
            End If

            buf = ""
            Dim ValueBuffer As String = ""

            ' ValueBuffer must start empty because the builders append to it.
            AccessInfoSQL(LogFmt, buf, ValueBuffer)
            If DBFunctionRnmR.RecordInsert(cn, cmd, rd, DBName, "AccessInfo", buf, ValueBuffer, "602") = False Then
                DBFunctionRnmR.DBClose(cn, "603")
                Exit Sub
            End If

            Dim WK As String
            WK = LogFmt.UserName

            ' A UserInfo row is added only when none has this exact name; an empty name adds
            ' nothing. The name already has doubled quotes, so it goes straight into the
            ' condition.
            If WK <> "" Then
                SearchCon = "UserName = '" & WK & "'"

                If DBFunctionRnmR.RecordCountGet(cn, cmd, rd, DBName, "UserInfo", SearchCon, RecCount, "604") = False Then
                    DBFunctionRnmR.DBClose(cn, "605")
                    Exit Sub
                End If

                If RecCount = 0 Then
                    buf = ""
                    ValueBuffer = ""
                    UserInfoSQL(LogFmt, buf, ValueBuffer)
                    If DBFunctionRnmR.RecordInsert(cn, cmd, rd, DBName, "UserInfo", buf, ValueBuffer, "606") = False Then
                        DBFunctionRnmR.DBClose(cn, "607")
                        Exit Sub
                    End If
                End If
            End If

            ' Same lookup and insert for the machine name in MachineInfo.
            WK = LogFmt.MachineName
            If WK <> "" Then
                SearchCon = "MachineName = '" & WK & "'"

                If DBFunctionRnmR.RecordCountGet(cn, cmd, rd, DBName, "MachineInfo", SearchCon, RecCount, "608") = False Then
                    DBFunctionRnmR.DBClose(cn, "609")
                    Exit Sub
                End If

                If RecCount = 0 Then
                    buf = ""
                    ValueBuffer = ""
                    MachineInfoSQL(LogFmt, buf, ValueBuffer)
                    If DBFunctionRnmR.RecordInsert(cn, cmd, rd, DBName, "MachineInfo", buf, ValueBuffer, "610") = False Then
                        DBFunctionRnmR.DBClose(cn, "611")
                        Exit Sub
                    End If
                End If
            End If

            MultiDBFunction.DBClose1(cn, "612", ErrCode)

            Rcode = "OK"
        Catch exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the UserInfo column and value lists; the user name fills both UserName and
    ''' UserRealName, SectionCode and IR get 0, BR FALSE and SR NULL. Value is appended to, not
    ''' replaced.
    ''' </summary>
    Private Sub UserInfoSQL(ByVal LogFmt As LogFmt_STR, ByRef Field As String, ByRef Value As String)

        Field = "UserName, SectionCode, UserRealName, IR, BR, SR"
        If LogFmt.UserName <> "" Then
            Value = Value & "'" & LogFmt.UserName & "', "
        Else
            Value = Value & "NULL, "
        End If

        Value = Value & "0, "

        If LogFmt.UserName <> "" Then
            Value = Value & "'" & LogFmt.UserName & "', "
        Else
            Value = Value & "NULL, "
        End If

        Value = Value & "0, FALSE, NULL"
    End Sub

    ''' <summary>
    ''' Same layout as UserInfoSQL, for MachineInfo with the machine name.
    ''' </summary>
    Private Sub MachineInfoSQL(ByVal LogFmt As LogFmt_STR, ByRef Field As String, ByRef Value As String)

        Field = "MachineName, SectionCode, MachineRealName, IR, BR, SR"
        If LogFmt.MachineName <> "" Then
            Value = Value & "'" & LogFmt.MachineName & "', "
        Else
            Value = Value & "NULL, "
        End If

        Value = Value & "0, "

        If LogFmt.MachineName <> "" Then
            Value = Value & "'" & LogFmt.MachineName & "', "
        Else
            Value = Value & "NULL, "
        End If

        Value = Value & "0, FALSE, NULL"
    End Sub

    ''' <summary>
    ''' Values are appended in the order of the 19 columns in Field: empty text becomes NULL, dates
    ''' are quoted text from Format, FileSize and IR are unquoted numbers, BR is TRUE or FALSE, and
    ''' only the last value has no trailing comma.
    ''' </summary>
    Private Sub AccessInfoSQL(ByVal LogFmt As LogFmt_STR, ByRef Field As String, ByRef Value As String)

        Field = "Kind, CreateDate, UpdateDate, DeleteDate, DriveName, VolLabel, FileSystem, "
        Field = Field & "SerialNo, FileName, FileSize, UserName, MachineName, IR, DR, BR, SR1, SR2, OparationDate,NewFileName"

        If LogFmt.Kind <> "" Then
            Value = Value & "'" & LogFmt.Kind & "', "
        Else
            Value = Value & "NULL, "
        End If
        Value = Value & "'" & Format(LogFmt.CreateDate, "") & "', "
        Value = Value & "'" & Format(LogFmt.UpdateDate, "") & "', "
        Value = Value & "'" & Format(LogFmt.DeleteDate, "") & "', "
        If LogFmt.DriveName <> "" Then
            Value = Value & "'" & LogFmt.DriveName & "', "
        Else
            Value = Value & "NULL, "
        End If
        If LogFmt.VolLabel <> "" Then
            Value = Value & "'" & LogFmt.VolLabel & "', "
        Else
            Value = Value & "NULL, "
        End If
        If LogFmt.FileSystem <> "" Then
            Value = Value & "'" & LogFmt.FileSystem & "', "
        Else
            Value = Value & "NULL, "
        End If
        If LogFmt.SerialNo <> "" Then
            Value = Value & "'" & LogFmt.SerialNo & "', "
        Else
            Value = Value & "NULL, "
        End If
        If LogFmt.FileName <> "" Then
            Value = Value & "'" & LogFmt.FileName & "', "
        Else
            Value = Value & "NULL, "
        End If
        Value = Value & LogFmt.FileSize.ToString & ", "
        If LogFmt.UserName <> "" Then
            Value = Value & "'" & LogFmt.UserName & "', "
        Else
            Value = Value & "NULL, "
        End If
        If LogFmt.MachineName <> "" Then
            Value = Value & "'" & LogFmt.MachineName & "', "
        Else
            Value = Value & "NULL, "
        End If
        Value = Value & LogFmt.IR.ToString & ", "
        Value = Value & "'" & Format(LogFmt.DR, "") & "', "
        If LogFmt.BR = True Then
            Value = Value & "TRUE, "
        Else
            Value = Value & "FALSE, "
        End If
        If LogFmt.SR1 <> "" Then
            Value = Value & "'" & LogFmt.SR1 & "', "
        Else
            Value = Value & "NULL, "
        End If
        If LogFmt.SR2 <> "" Then
            Value = Value & "'" & LogFmt.SR2 & "', "
        Else
            Value = Value & "NULL, "
        End If
        Value = Value & "'" & Format(LogFmt.OparationDate, "") & "', "
        If LogFmt.NewFileName <> "" Then
            Value = Value & "'" & LogFmt.NewFileName & "'"
        Else
            Value = Value & "NULL"
        End If

    End Sub

    ''' <summary>
    ''' Every 600000 ms, ten minutes, restarts the cleanup helper if it is not running, unless an
    ''' end has been requested.
    ''' </summary>
    Private Sub OldDataCleanUpWatchThread()
        Dim processID As Integer = 0

        Do
            If ProcessAliveCheck("rnmOldDataCleanUp.exe", "rnmOldDataCleanUp.exe".Length, processID) = False Then
                If EndFlag = False Then
                    Dim ExePath = ApPath & "\rnmOldDataCleanUp.exe"
                    ProcessFork(True, ExePath, "rnmOldDataCleanUp.exe")
                End If
            End If
            Thread.Sleep(600000)
        Loop
    End Sub

    ''' <summary>
    ''' Port defaults to 49700; the registry value replaces it only when numeric and within 1 to
    ''' 65535, so 70000 or an empty value leaves 49700.
    ''' </summary>
    Public Sub NetParamGet()
        Dim wk As Integer

        PortNo = "49700"
        RegWk = RegAccess7.GetReg(RegKey, RegPort)
        If RegWk <> "" AndAlso IsNumeric(RegWk) Then
            wk = Integer.Parse(RegWk)
            If wk >= 1 And wk <= 65535 Then
                PortNo = RegWk
            End If
        End If
        Port = Integer.Parse(PortNo)
    End Sub

    ''' <summary>
    ''' Finds the first running process whose name equals myName without its last four characters:
    ''' for rnmOldDataCleanUp.exe, length 21, it compares against rnmOldDataCleanUp. On a match
    ''' ProcessID is set and True returned; otherwise ProcessID is left unchanged.
    ''' </summary>
    Public Function ProcessAliveCheck(ByRef myName As String, ByVal ExeLength As Integer, ByRef ProcessID As Integer) As Boolean
        Dim p As System.Diagnostics.Process
        Dim ps As System.Diagnostics.Process() = System.Diagnostics.Process.GetProcesses()

        ProcessAliveCheck = False
        For Each p In ps
            Try
                If p.ProcessName = Mid(myName, 1, ExeLength - 4) Then
                    ProcessID = p.Id
                    ProcessAliveCheck = True
                    Exit For
                End If
            Catch exp As InvalidOperationException
                '一覧を取った後に終了したプロセスは対象外
            End Try
        Next
    End Function

    ''' <summary>
    ''' Fork True starts Dvn, False kills the running process named ExeName; nothing happens when it
    ''' is already in the wanted state. Afterwards it checks up to 10 times, 100 ms apart, returning
    ''' once the state matches.
    ''' </summary>
    Public Sub ProcessFork(ByVal Fork As Boolean, ByVal Dvn As String, ByVal ExeName As String)
        Dim ProcessID As Integer

        If ProcessAliveCheck(ExeName, ExeName.Length, ProcessID) = Fork Then
            Exit Sub
        End If

        Dim i As Integer
        If Fork Then
            Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(Dvn)
        Else
            ' If the process is gone or cannot be killed, control skips to the wait loop.
            On Error GoTo L0
            Dim p As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessById(ProcessID)
            p.Kill()
        End If
L0:
        For i = 1 To 10
            If ProcessAliveCheck(ExeName, ExeName.Length, ProcessID) = Fork Then
                Exit Sub
            End If
            Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>
    ''' Cuts a string by Shift_JIS byte positions with a 1-based Start; Length 0 or longer than the
    ''' rest takes everything from Start, and empty input returns empty.
    ''' </summary>
    Public Function MidB(ByVal str As String, ByVal Start As Integer, Optional ByVal Length As Integer = 0) As String
        If str = "" Then
            Return ""
        End If

        Dim B As Byte()
        ' Bytes from Start to the end: a 300-byte string with Start 1 gives 300, so Length 255
        ' copies the first 255 bytes.
        Dim RestLength As Integer = Encoding.GetEncoding("Shift_JIS").GetByteCount(str) - Start + 1
        If Length = 0 OrElse Length > RestLength Then
            Length = RestLength
        End If

        Dim ResultLength As Integer
        Dim SJIS As Encoding = Encoding.GetEncoding("Shift-JIS")
        B = New Byte(Length - 1) {}
        Array.Copy(SJIS.GetBytes(str), Start - 1, B, 0, Length)
        Dim st1 As String = SJIS.GetString(B)
        ResultLength = Encoding.GetEncoding("Shift_JIS").GetByteCount(st1) - Start + 1

        ' With Start 1, the last decoded character is dropped when it is NUL or when the decoded
        ' text re-encodes to Length plus one bytes.
        If Asc(Right(st1, 1)) = 0 Then
            Return st1.Substring(0, st1.Length - 1)
        End If
        If Length = ResultLength - 1 Then
            Return st1.Substring(0, st1.Length - 1)
        End If
        Return st1
    End Function

    ''' <summary>
    ''' Shift_JIS byte count: one byte per ASCII character, two for most full-width Japanese
    ''' characters.
    ''' </summary>
    Public Function LenB(ByVal strValue As String) As Integer
        Return Encoding.GetEncoding("Shift_JIS").GetByteCount(strValue)
    End Function

End Module
