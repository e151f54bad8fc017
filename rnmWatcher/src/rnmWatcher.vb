Imports System.IO
Imports System.Configuration
Imports System.Management
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports System.Threading
Imports System.Net.Sockets
Imports System.Security.Permissions
Imports System.Security.AccessControl

Module rnmWatcher

    ''' <summary>
    ''' Default for BufPage when the configuration has no usable BufPage value.
    ''' </summary>
    Public Const MaxSSS = 1000
    Public BufPage As Integer
    Public SendSaveData() As String
    Public SendSaveCnt As Integer
    Public SendSaveData2() As String
    Public SendSaveSize As Integer
    ''' <summary>
    ''' main sizes SaveE and SaveETime to upper bound 2000 and records that bound in SendSaveSize.
    ''' </summary>
    Public SaveE() As IO.FileSystemEventArgs
    Public SaveEWk() As IO.FileSystemEventArgs
    Public SaveEWkX() As IO.FileSystemEventArgs
    Public SaveETime() As Date
    Public SaveETimeWk() As Date
    Public SaveETimeWkX() As Date

    Public Const RMaxSSS = 100
    Public RSendSaveData() As String
    Public RSendSaveCnt As Integer
    Public RSendSaveData2() As String
    Public RSendSaveSize As Integer
    ''' <summary>
    ''' main sizes RSaveE and RSaveETime to upper bound 200 and records that bound in RSendSaveSize.
    ''' </summary>
    Public RSaveE() As IO.RenamedEventArgs
    Public RSaveEWk() As IO.RenamedEventArgs
    Public RSaveETime() As Date
    Public RSaveETimeWk() As Date

    Public Const ThreadFlag As Boolean = True

    ''' <summary>
    ''' Refuses to run as a second copy, loads settings from app config and the registry, starts
    ''' rnmStab.exe if it is not running, then runs the frmWatcher form until it closes.
    ''' </summary>
    Public Sub main()

        Dim AppSetting As AppSettingsReader = New AppSettingsReader
        ' The returned list includes this process, so an upper bound of 0 means it is the only
        ' copy. Any other result ends the program at once.
        If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) <> 0 Then
            End
        End If
        ClientData.UserName = Environment.UserName
        ClientData.MachineName = Environment.MachineName
        ClientData.ApPath = Application.StartupPath
        ' The work file is per user under the common application data folder. It is the same file
        ' that AgentThread reads and rewrites.
        AData.WkPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\RenameWatcher\Client\Work_SendData_of_rnm_" + ClientData.UserName
        ClientData.Intvl = 1
        Try
            ' GetValue throws for a missing key, and the Catch keeps the default of 1. A
            ' non-numeric value also keeps 1.
            ClientData.ConfigWk = AppSetting.GetValue("Intvl", System.Type.GetType("System.String")).ToString
            If IsNumeric(ClientData.ConfigWk) Then
                ClientData.Intvl = Integer.Parse(ClientData.ConfigWk)
            End If
        Catch ex As Exception
        End Try


        BufPage = MaxSSS
        Try
            ClientData.ConfigWk = AppSetting.GetValue("BufPage", System.Type.GetType("System.String")).ToString
            If IsNumeric(ClientData.ConfigWk) Then
                ' IsNumeric accepts text such as "12.5", but Integer.Parse then throws. The
                ' exception skips the assignment, so BufPage stays MaxSSS.
                BufPage = Integer.Parse(ClientData.ConfigWk)
            End If
        Catch ex As Exception
        End Try


        AData.IP = "127.0.0.1"
        AData.PortNo = 49700
        Try
            ' Registry values override the loopback default. If the port text is not an integer,
            ' the parse throws, any IP already read is kept, and the port stays 49700.
            ClientData.RegWk = RegAccess7.GetReg(RegKey, RegIP) ' 接続先のipアドレス
            If ClientData.RegWk <> "" Then
                AData.IP = ClientData.RegWk
            End If
            ClientData.RegWk = RegAccess7.GetReg(RegKey, RegPort)
            If ClientData.RegWk <> "" Then
                AData.PortNo = Integer.Parse(ClientData.RegWk)
            End If
        Catch ex As Exception
        End Try

        ClientData.ZeroFileSend = True
        ClientData.TimerIntvl = 2000
        Try
            ClientData.ConfigWk = AppSetting.GetValue("TMINTVL", System.Type.GetType("System.String")).ToString
            ' There is no IsNumeric check here, so any missing or invalid value leaves 2000.
            ClientData.TimerIntvl = Integer.Parse(ClientData.ConfigWk)
        Catch ex As Exception
        End Try

        ClientData.EndIntvl = 3
        ClientData.KickLoop = 10
        Try
            ' If EndIntvl parses but KickLoop fails, the new EndIntvl is kept with KickLoop 10.
            ' The range check below still applies to that pair.
            ClientData.ConfigWk = AppSetting.GetValue("EndIntvl", System.Type.GetType("System.String")).ToString
            ClientData.EndIntvl = Integer.Parse(ClientData.ConfigWk)
            ClientData.ConfigWk = AppSetting.GetValue("KickLoop", System.Type.GetType("System.String")).ToString
            ClientData.KickLoop = Integer.Parse(ClientData.ConfigWk)
        Catch ex As Exception
        End Try
        ' The product of the two must lie between 15 and 60, or both reset to 3 and 10. For
        ' example, 5 and 20 give 100, which is above 60 and resets them, while 3 and 10 give 30.
        If ClientData.EndIntvl * ClientData.KickLoop < 15 Or ClientData.EndIntvl * ClientData.KickLoop > 60 Then
            ClientData.EndIntvl = 3
            ClientData.KickLoop = 10
        End If

        ClientData.EndFlag = False
        ClientData.ProceedFlag = False
        ClientData.FCSEndFlag = False
        ClientData.FCSLoopCnt = 0

        SendSaveCnt = 0
        ReDim SaveE(2000)
        ReDim SaveETime(2000)
        SendSaveSize = 2000

        RSendSaveCnt = 0
        ReDim RSaveE(200)
        ReDim RSaveETime(200)
        RSendSaveSize = 200

        ClientData.StabPath = ClientData.ApPath + "\rnmStab.exe"
        ' Starts rnmStab.exe from the startup folder unless a process with that name is already
        ' running.
        ProcessFork(True, ClientData.StabPath, "rnmStab.exe")

        Dim frmControl As New frmWatcher
        ' Application.Run blocks until the form closes, and the End that follows terminates the
        ' process.
        Application.Run(frmControl)

        End
    End Sub
    ''' <summary>
    ''' Drops the last four characters of myName, such as ".exe", before comparing. For example,
    ''' "rnmStab.exe" with length 11 compares against "rnmStab". The first matching process sets
    ''' ProcessID and returns True. A length below 4 makes Mid throw ArgumentException, which is not
    ''' caught here.
    ''' </summary>
    Public Function ProcessAliveCheck(ByRef myName As String, ByVal ExeLength As Integer, ByRef ProcessID As Integer) As Boolean
        Dim sys As System.Diagnostics.Process
        Dim ps As System.Diagnostics.Process()
        ps = System.Diagnostics.Process.GetProcesses

        ProcessAliveCheck = False
        For Each sys In ps
            Try
                If sys.ProcessName = Mid(myName, 1, ExeLength - 4) Then
                    ProcessID = sys.Id
                    ProcessAliveCheck = True
                    Exit For
                End If
            Catch ex As InvalidOperationException
                '一覧を取った後に終了したプロセスは対象外
            End Try
        Next

    End Function
    ''' <summary>
    ''' Fork True ensures the program is running, and False ensures it is stopped. The sub returns
    ''' immediately if the state already matches. Otherwise it acts once, then polls about once a
    ''' second up to ten times and returns even if the state never matches.
    ''' </summary>
    Public Sub ProcessFork(ByVal Fork As Boolean, ByVal Dvn As String, ByVal ExeName As String)
        'Forkが真ならexeを起動する。偽なら停止する
        Dim procID As Integer
        Dim LoopCnt As Integer
        Dim sys As System.Diagnostics.Process
        If ProcessAliveCheck(ExeName, ExeName.Length, procID) = Fork Then Exit Sub  '目的通りに動作している
        If Fork Then
            ' A failed start is not caught here, so the exception reaches the caller.
            sys = System.Diagnostics.Process.Start(Dvn)
        Else
            ' This handler covers both the lookup and Kill. A process that already exited, or
            ' cannot be killed, falls through to the polling loop.
            On Error GoTo IGNORE
            sys = System.Diagnostics.Process.GetProcessById(procID)
            sys.Kill()
IGNORE:
        End If
        For LoopCnt = 1 To 10
            If ProcessAliveCheck(ExeName, ExeName.Length, procID) = Fork Then Exit Sub  '目的通りに動作している
            System.Threading.Thread.Sleep(1000) '1秒待つ
        Next
    End Sub
End Module
