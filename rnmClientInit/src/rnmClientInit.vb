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

        ' GetProcessesByName includes this process, so UBound is 0 when it runs alone; with a
        ' second copy running, UBound is 1 and this instance ends at once.
        If UBound(System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)) <> 0 Then

            End

        End If

        ClientData.ApPath = Application.StartupPath

        ' SetFlag stays True only if no wkDir value exists and all three registry values are
        ' non-empty; otherwise the ini file supplies the settings.
        SetFlag = True
        ' A wkDir value names a folder whose rnmClientInit.ini replaces the shared copy under
        ' CommonApplicationData.
        ClientData.RegWk = GetRegX(RegKey, "wkDir")
        If ClientData.RegWk <> "" Then
            If File.Exists(ClientData.RegWk & "\rnmClientInit.ini") Then
                File.Copy(ClientData.RegWk & "\rnmClientInit.ini", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\RenameWatcher\Client\rnmClientInit.ini", True)
            End If
            ' Deleting wkDir makes the copy happen only once, and clearing SetFlag makes the
            ' freshly copied ini take effect.
            DeleteRegX(RegKey, "wkDir")
            SetFlag = False
        End If

        ' Each registry value that is found is stored in AData; an empty one clears SetFlag.
        ClientData.RegWk = GetReg(RegKey, RegMode)
        If ClientData.RegWk = "" Then
            SetFlag = False
        Else
            AData.Mode = ClientData.RegWk
        End If

        ClientData.RegWk = GetReg(RegKey, RegIP)
        If ClientData.RegWk = "" Then
            SetFlag = False
        Else
            AData.IP = ClientData.RegWk
        End If

        ClientData.RegWk = GetReg(RegKey, RegPort)
        If ClientData.RegWk = "" Then
            SetFlag = False
        Else
            AData.Port = ClientData.RegWk
        End If

        Dim Wk As New StringBuilder
        ' The capacity of 256 is also passed as nSize, so longer ini values come back cut short.
        Wk.Capacity = 256
        Dim lpFileName As String
        Dim lpKeyName As String

        lpFileName = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\RenameWatcher\Client\rnmClientInit.ini"

        ' Here all three values are read from the ini file, replacing any registry values already
        ' stored.
        If SetFlag = False Then
            AData.Mode = "Online"                 '運用モート
            Try
                lpKeyName = "rnmMode"
                ' The current AData value is passed as the default, so a missing key or file
                ' leaves "Online" in place; the same applies to the IP and port below.
                GetPrivateProfileString("NETSECTION", lpKeyName, AData.Mode, Wk, Wk.Capacity, lpFileName)

                AData.Mode = Wk.ToString
            Catch ex As Exception
            End Try

            AData.IP = "127.0.0.1"
            Try
                lpKeyName = "rnmIPAddress"                         'IPアトレス
                GetPrivateProfileString("NETSECTION", lpKeyName, AData.IP, Wk, Wk.Capacity, lpFileName)

                AData.IP = Wk.ToString
            Catch ex As Exception
            End Try
            AData.Port = "49700"
            Try
                lpKeyName = "rnmPortNo"                                'ホート番号=49700
                GetPrivateProfileString("NETSECTION", lpKeyName, AData.Port, Wk, Wk.Capacity, lpFileName)

                AData.Port = Wk.ToString
            Catch ex As Exception
            End Try
        End If

        Dim fm As New frmInit
        ' Application.Run returns only after the form closes, and End then stops the process.
        Application.Run(fm)                         'アプリケーションの実行

        End

    End Sub
End Module
