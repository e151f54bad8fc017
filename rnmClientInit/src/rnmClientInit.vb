Imports System.IO
Imports Microsoft
Imports Microsoft.Win32
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Configuration

Module rnmClientInit
    Public FileName As String
    Public DirName As String
    Public EXEName As String
    Public SetFlag As Boolean

    Public Const Titlex As String = "rnmClientInit"

    <DllImport("KERNEL32.DLL", EntryPoint:="GetPrivateProfileString", CharSet:=CharSet.Auto)> _
    Public Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, _
          ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, _
          ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    End Function

    <STAThread()> _
    Sub main()
        Dim myAppReader As New AppSettingsReader()

        If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) <> 0 Then

            End

        End If

        ClientData.ApPath = Application.StartupPath

        SetFlag = True
        Dim key As String
        key = "Software\RenameWatcher\Client"
        Dim nm As String
        nm = "wkDir"
        ClientData.RegWk = GetRegX(key, nm)
        If ClientData.RegWk <> "" Then
            If File.Exists(ClientData.RegWk & "\rnmClientInit.ini") Then
                File.Copy(ClientData.RegWk & "\rnmClientInit.ini", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\RenameWatcher\Client\rnmClientInit.ini", True)
            End If
            key = "Software\RenameWatcher\Client"
            nm = "wkDir"
            DeleteRegX(key, nm)
            SetFlag = False
        End If

        key = "Software\RenameWatcher\Client"
        nm = "Mode"
        ClientData.RegWk = GetReg(key, nm)
        If ClientData.RegWk = "" Then
            SetFlag = False
        Else
            AData.Mode = ClientData.RegWk
        End If

        key = "Software\RenameWatcher\Client"
        nm = "IP"
        ClientData.RegWk = GetReg(key, nm)
        If ClientData.RegWk = "" Then
            SetFlag = False
        Else
            AData.IP = ClientData.RegWk
        End If

        key = "Software\RenameWatcher\Client"
        nm = "Port"
        ClientData.RegWk = GetReg(key, nm)
        If ClientData.RegWk = "" Then
            SetFlag = False
        Else
            AData.Port = ClientData.RegWk
        End If

        Dim Wk As New StringBuilder
        Wk.Capacity = 256
        Dim lpSecName As String
        Dim lpPrivName As String
        Dim ret As Integer

        lpSecName = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\RenameWatcher\Client\rnmClientInit.ini"

        If SetFlag = False Then
            AData.Mode = "Online"                 '運用モート
            Try
                lpPrivName = "rnmMode"
                ret = GetPrivateProfileString("NETSECTION", lpPrivName, AData.Mode, Wk, Wk.Capacity, lpSecName)

                AData.Mode = Wk.ToString
            Catch ex As Exception
            End Try

            AData.IP = "127.0.0.1"
            Try
                lpPrivName = "rnmIPAddress"                         'IPアトレス
                ret = GetPrivateProfileString("NETSECTION", lpPrivName, AData.IP, Wk, Wk.Capacity, lpSecName)

                AData.IP = Wk.ToString
            Catch ex As Exception
            End Try
            AData.Port = "49700"
            Try
                lpPrivName = "rnmPortNo"                                'ホート番号=49700
                ret = GetPrivateProfileString("NETSECTION", lpPrivName, AData.Port, Wk, Wk.Capacity, lpSecName)

                AData.Port = Wk.ToString
            Catch ex As Exception
            End Try
        End If

        Dim fm As New frmInit
        Application.Run(fm)                         'アプリケーションの実行

        End

    End Sub
End Module
