''' <summary>
''' The watcher's hidden form: watches the chosen drives, keeps each file operation in the
''' buffers main sized, and on its timer writes them to the work file as record lines and
''' starts rnmAgentThread.AgentThread to send them.
''' </summary>
Public Class frmWatcher

    Dim Watchers As New List(Of IO.FileSystemWatcher)
    Dim BufferLock As New Object
    Dim Agent As Threading.Thread
    Dim TickCount As Integer

    Private Sub frmWatcher_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ClientData.RenameWatch = RegAccess7.GetReg(RegKey, RegRenameWatch) <> "0"
        ClientData.DeleteWatch = RegAccess7.GetReg(RegKey, RegDeletewatch) <> "0"
        ClientData.ChangeWatch = RegAccess7.GetReg(RegKey, RegChangeWatch) <> "0"
        If RegAccess7.GetReg(RegKey, RegZeroFileSend) = "0" Then ClientData.ZeroFileSend = False
        ClientData.HDDTreat = RegAccess7.GetReg(RegKey, RegHDDTreat)
        If ClientData.HDDTreat = "" Then ClientData.HDDTreat = "1"
        ClientData.NetDTreat = RegAccess7.GetReg(RegKey, RegNetDTreat)
        ClientData.RamDTreat = RegAccess7.GetReg(RegKey, RegRamDTreat)
        ClientData.FDDTreat = RegAccess7.GetReg(RegKey, RegFDDTreat)

        For Each drive As IO.DriveInfo In IO.DriveInfo.GetDrives()
            Select Case drive.DriveType
                Case IO.DriveType.Fixed
                    If ClientData.HDDTreat = "1" Then Watch(drive.RootDirectory.FullName)
                Case IO.DriveType.Network
                    If ClientData.NetDTreat = "1" Then Watch(drive.RootDirectory.FullName)
                Case IO.DriveType.Ram
                    If ClientData.RamDTreat = "1" Then Watch(drive.RootDirectory.FullName)
                Case IO.DriveType.Removable
                    If ClientData.FDDTreat = "1" Then Watch(drive.RootDirectory.FullName)
            End Select
        Next
        If ClientData.FDDTreat = "1" Then
            ClientData.FDDCount = CInt(Val(RegAccess7.GetReg(RegKey, RegFDDCount)))
            ReDim ClientData.FDDDriveName(ClientData.FDDCount)
            For i As Integer = 1 To ClientData.FDDCount
                ClientData.FDDDriveName(i) = RegAccess7.GetReg(RegKey, RegFDDDriveName & i.ToString())
                If ClientData.FDDDriveName(i) <> "" AndAlso IO.Directory.Exists(ClientData.FDDDriveName(i)) Then Watch(ClientData.FDDDriveName(i))
            Next
        End If

        Timer1.Interval = ClientData.TimerIntvl
        Timer1.Start()
    End Sub

    Private Sub frmWatcher_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Hide()
    End Sub

    Private Sub Watch(ByVal root As String)
        Dim w As New IO.FileSystemWatcher(root)
        w.IncludeSubdirectories = True
        AddHandler w.Created, AddressOf FileEvent
        AddHandler w.Deleted, AddressOf FileEvent
        AddHandler w.Changed, AddressOf FileEvent
        AddHandler w.Renamed, AddressOf FileRenamed
        w.EnableRaisingEvents = True
        Watchers.Add(w)
    End Sub

    Private Sub FileEvent(ByVal sender As Object, ByVal e As IO.FileSystemEventArgs)
        If e.ChangeType = IO.WatcherChangeTypes.Deleted And Not ClientData.DeleteWatch Then Exit Sub
        If e.ChangeType = IO.WatcherChangeTypes.Changed And Not ClientData.ChangeWatch Then Exit Sub
        If e.ChangeType <> IO.WatcherChangeTypes.Deleted Then
            ' フォルダは対象外
            If Not IO.File.Exists(e.FullPath) Then Exit Sub
            If Not ClientData.ZeroFileSend AndAlso New IO.FileInfo(e.FullPath).Length = 0 Then Exit Sub
        End If
        SyncLock BufferLock
            If SendSaveCnt < SendSaveSize Then
                SendSaveCnt = SendSaveCnt + 1
                SaveE(SendSaveCnt) = e
                SaveETime(SendSaveCnt) = Now
            End If
        End SyncLock
    End Sub

    Private Sub FileRenamed(ByVal sender As Object, ByVal e As IO.RenamedEventArgs)
        If Not ClientData.RenameWatch Then Exit Sub
        If Not ClientData.ZeroFileSend AndAlso IO.File.Exists(e.FullPath) AndAlso New IO.FileInfo(e.FullPath).Length = 0 Then Exit Sub
        SyncLock BufferLock
            If RSendSaveCnt < RSendSaveSize Then
                RSendSaveCnt = RSendSaveCnt + 1
                RSaveE(RSendSaveCnt) = e
                RSaveETime(RSendSaveCnt) = Now
            End If
        End SyncLock
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If RegAccess7.GetReg(RegKey, RegEndRequest) = "1" Then
            Timer1.Stop()
            ProcessFork(False, ClientData.StabPath, "rnmStab.exe")
            ' rnmStab は終了要求を1秒ごとに読むので、見届けてから戻す
            Threading.Thread.Sleep(MaxSSS * 2)
            RegAccess7.SetReg(RegKey, RegEndRequest, "0")
            End
        End If

        ' 送信エラー後、再送までの待ち時間が過ぎたらエラーを解除する
        If RegAccess7.GetReg(RegKey, RegErrEnd) <> "" Then
            Dim ErrTime As Date
            If Not Date.TryParse(RegAccess7.GetReg(RegKey, RegErrTime), ErrTime) OrElse _
               Now >= ErrTime.AddSeconds(ClientData.EndIntvl * ClientData.KickLoop) Then
                RegAccess7.DeleteReg(RegKey, RegErrEnd)
            End If
        End If

        ' 送信中はワークファイルに触れない
        If Agent IsNot Nothing AndAlso Agent.IsAlive Then Exit Sub
        WriteRecords()
        TickCount = TickCount + 1
        If TickCount >= ClientData.Intvl Then
            TickCount = 0
            Agent = New Threading.Thread(AddressOf rnmAgentThread.AgentThread)
            Agent.IsBackground = True
            Agent.Start()
        End If
    End Sub

    ''' <summary>Appends the buffered operations to the work file, one record line each.</summary>
    Private Sub WriteRecords()
        Dim Cnt, RCnt As Integer
        SyncLock BufferLock
            SaveEWk = SaveE
            SaveETimeWk = SaveETime
            Cnt = SendSaveCnt
            ReDim SaveE(SendSaveSize)
            ReDim SaveETime(SendSaveSize)
            SendSaveCnt = 0
            RSaveEWk = RSaveE
            RSaveETimeWk = RSaveETime
            RCnt = RSendSaveCnt
            ReDim RSaveE(RSendSaveSize)
            ReDim RSaveETime(RSendSaveSize)
            RSendSaveCnt = 0
        End SyncLock
        If Cnt + RCnt = 0 Then Exit Sub

        Dim Lines As New System.Text.StringBuilder
        For i As Integer = 1 To RCnt
            Lines.Append(RecordLine("R", RSaveEWk(i).OldFullPath, RSaveEWk(i).FullPath, RSaveETimeWk(i)))
        Next
        For i As Integer = 1 To Cnt
            Dim Kind As String = "U"
            Select Case SaveEWk(i).ChangeType
                Case IO.WatcherChangeTypes.Created
                    Kind = "C"
                Case IO.WatcherChangeTypes.Deleted
                    Kind = "D"
            End Select
            Lines.Append(RecordLine(Kind, SaveEWk(i).FullPath, "", SaveETimeWk(i)))
        Next
        Dim Folder As String = AData.WkPath.Substring(0, InStrRev(AData.WkPath, "\") - 1)
        If Not IO.Directory.Exists(Folder) Then IO.Directory.CreateDirectory(Folder)
        My.Computer.FileSystem.WriteAllText(AData.WkPath, Lines.ToString(), True)
    End Sub

    ''' <summary>
    ''' The 19 tab-separated fields that rnmRetriever.DBStore reads, in its order, ending the line.
    ''' </summary>
    Private Function RecordLine(ByVal Kind As String, ByVal FileName As String, ByVal NewFileName As String, ByVal OparationDate As Date) As String
        Dim Target As String = IIf(NewFileName = "", FileName, NewFileName)
        Dim CreateDate, UpdateDate, AccessDate As Date
        CreateDate = OparationDate
        UpdateDate = OparationDate
        AccessDate = OparationDate
        Dim FileSize As Long = 0
        If IO.File.Exists(Target) Then
            Dim fi As New IO.FileInfo(Target)
            CreateDate = fi.CreationTime
            UpdateDate = fi.LastWriteTime
            AccessDate = fi.LastAccessTime
            FileSize = fi.Length
        End If
        Dim DeleteDate As Date = IIf(Kind = "D", OparationDate, Date.MinValue)
        Dim Root As String = RootOf(FileName)
        Dim VolLabel As String = ""
        Dim FileSystem As String = ""
        Try
            Dim drive As New IO.DriveInfo(Root)
            VolLabel = drive.VolumeLabel
            FileSystem = drive.DriveFormat
        Catch ex As Exception
        End Try
        Return String.Join(vbTab, New String() {Kind, CreateDate.ToString(), UpdateDate.ToString(), DeleteDate.ToString(), _
            Root, VolLabel, FileSystem, "", FileName, FileSize.ToString(), ClientData.UserName, ClientData.MachineName, _
            "0", AccessDate.ToString(), "N", "", "", OparationDate.ToString(), NewFileName}) & vbCrLf
    End Function

    ''' <summary>The watched root (drive) that holds a file.</summary>
    Private Function RootOf(ByVal FileName As String) As String
        RootOf = ""
        For Each w As IO.FileSystemWatcher In Watchers
            If FileName.StartsWith(w.Path) AndAlso w.Path.Length > RootOf.Length Then RootOf = w.Path
        Next
    End Function
End Class
