Imports System.IO
Imports Microsoft.Win32
Imports System.Security
Imports System.Security.Permissions
Imports System.Security.AccessControl
Module RegAccess7

    'INIファイルの読み書きAPI
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias _
     "WritePrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName _
     As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias _
     "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName _
     As String, ByVal lpDefault As String, ByVal lpReturnedString As String, _
     ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Private Function GetIni(ByVal ApName As String, ByVal KeyName As String, _
             ByVal Defaults As String, ByVal Filename As String) As String

        GetIni = ""
        Dim sWk As String
        Try
            sWk = Space$(255)
            GetPrivateProfileString(ApName, KeyName, Defaults, sWk, Len(sWk), Filename)
            GetIni = Left(sWk, InStr(sWk, Chr(0)) - 1)
        Catch ex As Exception
        End Try

    End Function


    Private Sub PutIni(ByVal ApName As String, ByVal KeyName As String, _
            ByVal Param As String, ByVal Filename As String, ByRef Rslt As Boolean)
        Rslt = True
        Try
            If WritePrivateProfileString(ApName, KeyName, Param, Filename) = 0 Then
                Rslt = False
            End If
        Catch ex As Exception
            Rslt = False
        End Try

    End Sub

    Public Function GetReg(ByRef key As String, ByRef nm As String) As String

        GetReg = ""
        Dim FN As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\" + key + ".sreg"
        If System.IO.File.Exists(FN) = False Then
        Else
            GetReg = GetIni("REG", nm, "", FN)
        End If

    End Function
    Public Function GetRegX(ByRef key As String, ByRef nm As String) As String
        Dim regkey As RegistryKey
        Dim wk As String
        regkey = Registry.CurrentUser.OpenSubKey(key, False)
        GetRegX = ""

        If regkey Is Nothing = True Then
        Else
            wk = regkey.GetValue(nm)
            If wk = Nothing Then
            Else
                GetRegX = wk
            End If
            regkey.Close()
        End If
    End Function

    Public Function SetReg(ByRef key As String, ByRef nm As String, ByRef data As String) As Boolean
        Dim rslt As Boolean
        Dim FN As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + "\" + key + ".sreg"

        If System.IO.File.Exists(FN) = False Then
            '存在しなければ作成する
            If System.IO.Directory.Exists(System.IO.Directory.GetParent(FN).ToString) = False Then
                System.IO.Directory.CreateDirectory(System.IO.Directory.GetParent(FN).ToString)
            End If
            'ファイルを新しく作る
            Using fs As System.IO.FileStream = System.IO.File.Create(FN)
                AccessRightChange(FN)
            End Using
            Application.DoEvents()
        End If
        PutIni("REG", nm, data, FN, rslt)
        SetReg = rslt
    End Function


    Public Sub AccessRightChange(ByVal Path As String)
        Dim inf As New FileInfo(Path)
        Try
            Dim acl As FileSecurity = inf.GetAccessControl()
            Dim rule As New _
              FileSystemAccessRule(New Principal.SecurityIdentifier(Principal.WellKnownSidType.BuiltinUsersSid, Nothing), _
                                   FileSystemRights.Read Or FileSystemRights.Write, _
                                   AccessControlType.Allow)
            acl.AddAccessRule(rule)
            inf.SetAccessControl(acl)
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
        inf = Nothing
    End Sub
    Public Function SetRegX(ByRef key As String, ByRef nm As String, ByRef data As String) As Boolean
        Dim regkey As RegistryKey
        regkey = Registry.CurrentUser.CreateSubKey(key)
        regkey.SetValue(nm, data)

        SetRegX = True   '戻り値

        regkey.Close()
    End Function

    Public Function DeleteReg(ByRef key As String, ByRef nm As String) As Boolean
        DeleteReg = True
        If RegAccess7.GetReg(key, nm) = "" Then
            Exit Function
        End If
        DeleteReg = RegAccess7.SetReg(key, nm, "") 'レジストリキー、サブキーは残っているが値は消されている

    End Function
    Public Function DeleteRegX(ByRef key As String, ByRef nm As String) As Boolean
        Dim regkey As RegistryKey
        regkey = Registry.CurrentUser.OpenSubKey(key, True)
        If regkey Is Nothing Then
            Return True
        End If
        regkey.DeleteValue(nm, False)
        regkey.DeleteSubKey(nm, False)
        DeleteRegX = True   '戻り値
        regkey.Close()
    End Function

End Module
