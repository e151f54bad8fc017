Imports System.Runtime.InteropServices

Module RegAccess7
    '-------------------------------------------------------------
    '   レジストリの処理 (WindowsVista/7）
    '   設定の読み込みの場合
    '   result = RegAccess.GetReg("キー", "名前")
    '   result = RegAccess.GetRegX("キー", "名前")
    '   result = True / False (SetReg, SetRegX, DeleteReg, DeleteRegX)
    '-------------------------------------------------------------
    Declare Function WritePrivateProfileString _
                    Lib "KERNEL32.DLL" _
                    Alias "WritePrivateProfileStringA" (ByVal lpAppName As String, _
                                                        ByVal lpKeyName As String, _
                                                        ByVal lpString As String, _
                                                        ByVal lpFileName As String) As Integer

    Declare Function GetPrivateProfileString _
                    Lib "KERNEL32.DLL" _
                    Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, _
                                                      ByVal lpKeyName As String, _
                                                      ByVal lpDefault As String, _
                                                      ByVal lpReturnedString As String, _
                                                      ByVal nSize As Integer, _
                                                      ByVal lpFileName As String) As Integer

#Region "Ini File "
    Private Function GetIni(ByVal ApName As String, ByVal KeyName As String, ByVal Defaults As String, ByVal Filename As String) As String
        'iniファイルを読み込む
        Dim wk As String
        GetIni = ""
        Try
            wk = Space$(255)
            GetPrivateProfileString(ApName, KeyName, Defaults, wk, Len(wk), Filename)
            GetIni = Left$(wk, InStr(wk, Chr(0)) - 1)
        Catch ex As Exception

        End Try
    End Function
    Private Sub PutIni(ByVal ApName As String, ByVal KeyName As String, ByVal Param As String, ByVal Filename As String, ByRef Rslt As Boolean)
        'iniファイルにかき込む
        Dim rtn As Integer
        Rslt = True
        Try
            rtn = WritePrivateProfileString(ApName, KeyName, Param, Filename)
            If rtn = 0 Then
                Rslt = False
            End If
        Catch ex As Exception
            Rslt = False
        End Try
    End Sub
    Function GetReg(ByRef key As String, ByRef nm As String) As String
        'レジストリから読み込む関数
        GetReg = ""
        Dim f As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & key & ".sreg"
        If System.IO.File.Exists(f) = False Then
            Exit Function
        End If
        GetReg = GetIni("REG", nm, "", f)
    End Function
    '------------------------------------------------------------------
    '   フォルダとファイルを生成(Vista対応UAC)　20100602
    '------------------------------------------------------------------

    Public Sub AccessRightChange(ByVal Path As String)
        Dim fileI As System.IO.FileInfo = New System.IO.FileInfo(Path)
        Try
            'アクセスコントロールを取得する
            Dim fileAcs As System.Security.AccessControl.FileSecurity = fileI.GetAccessControl()
            '新しいアクセス権限を作成する
            Dim rule As New System.Security.AccessControl.FileSystemAccessRule(New System.Security.Principal.SecurityIdentifier(System.Security.Principal.WellKnownSidType.BuiltinUsersSid, Nothing), _
                        System.Security.AccessControl.FileSystemRights.Read Or System.Security.AccessControl.FileSystemRights.Write, _
                        System.Security.AccessControl.AccessControlType.Allow)
            'アクセス権限を追加する
            fileAcs.AddAccessRule(rule)
            'アクセスコントロールを適用する
            fileI.SetAccessControl(fileAcs)
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
        End Try
        fileI = Nothing
    End Sub

    Function SetReg(ByRef key As String, ByRef nm As String, ByRef data As String) As Boolean
        'レジストリに書き込む（キー，レジストリ名、データー）
        Dim btmp As Boolean
        Dim f As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & key & ".sreg"
        If System.IO.File.Exists(f) = False Then
            ' ------------- 20100602 Add　UAC対策で 標準フォルダに生成する--------------------------------
            If Not System.IO.Directory.Exists(System.IO.Directory.GetParent(f).ToString) Then
                System.IO.Directory.CreateDirectory(System.IO.Directory.GetParent(f).ToString)
            End If
            'ファイルの作成
            Using fs As System.IO.FileStream = System.IO.File.Create(f)
                AccessRightChange(f)
            End Using
            System.Windows.Forms.Application.DoEvents()
            ' 本来は以下２行のみ ------------------------------------------------------------------
        End If
        PutIni("REG", nm, data, f, btmp)
        SetReg = btmp
    End Function

    Function SetRegX(ByRef key As String, ByRef nm As String, ByRef data As String) As Boolean
        'レジストリに書き込む（キー，レジストリ名、データー）
        Dim regKey As Microsoft.Win32.RegistryKey
        regKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(key)
        regKey.SetValue(nm, data)
        SetRegX = True
        regKey.Close()
    End Function
    Function DeleteReg(ByRef key As String, ByRef nm As String) As Boolean
        DeleteReg = True
        If GetReg(key, nm) = "" Then
            Exit Function
        End If
        DeleteReg = SetReg(key, nm, "")
    End Function
#End Region
#Region "Registry "
    Function GetRegX(ByRef key As String, ByRef nm As String) As String
        'レジストリから読み込む関数
        Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key, False)
        GetRegX = ""
        If regKey Is Nothing Then
            Exit Function
        End If
        Dim wk As String = CStr(regKey.GetValue(nm))
        If wk <> Nothing Then
            GetRegX = wk
        End If
        regKey.Close()
    End Function
    Function DeleteRegX(ByRef key As String, ByRef nm As String) As Boolean
        Dim regKey As Microsoft.Win32.RegistryKey
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(key, True)
        If regKey Is Nothing Then
            DeleteRegX = True
            Exit Function
        End If
        regKey.DeleteValue(nm, False)
        regKey.DeleteSubKey(nm, False)
        DeleteRegX = True
        regKey.Close()
    End Function
#End Region
End Module
