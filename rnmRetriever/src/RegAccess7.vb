Imports Microsoft.Win32
Imports System.IO
Module RegAccess7
    ' *** データ更新 ***
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" ( _
        ByVal lpAppName As String, _
        ByVal lpKeyName As String, _
        ByVal lpString As String, _
        ByVal lpFileName As String) As Integer

    ' *** データ取得 ***
    Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" ( _
        ByVal lpAppName As String, _
        ByVal lpKeyName As String, _
        ByVal lpDefault As String, _
        ByVal lpReturnedString As String, _
        ByVal nSize As Integer, _
        ByVal lpFileName As String) As Integer


    ' *** 読み込み ***
    Private Function GetIni(ByVal ApName As String, _
                            ByVal KeyName As String, _
                            ByVal Defaults As String, _
                            ByVal Filename As String) As String


        Dim Rtn As String

        GetIni = ""
        Try
            Rtn = Space(255)
            GetPrivateProfileString(ApName, KeyName, Defaults, Rtn, Len(Rtn), Filename)
            GetIni = Left(Rtn, InStr(Rtn, vbNullChar) - 1)
        Catch ex As Exception
        End Try

    End Function


    ' *** 書き込み ***
    Private Sub PutIni(ByVal ApName As String, _
                       ByVal KeyName As String, _
                       ByVal Param As String, _
                       ByVal Filename As String, _
                       ByRef Rslt As Boolean)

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
        Dim rpath As String

        GetReg = ""
        rpath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & key & ".sreg"

        If File.Exists(rpath) = False Then
            Exit Function
        End If

        GetReg = GetIni("REG", nm, "", rpath)
    End Function

    Public Function GetRegX(ByRef key As String, ByRef nm As String) As String
        ' Open the requested key for read-only access.
        Dim wkkey As RegistryKey = Registry.CurrentUser.OpenSubKey(key, False)
        Dim wk As String


        GetRegX = ""

        If wkkey Is Nothing Then
            Exit Function
        End If

        wk = wkkey.GetValue(nm)
        If wk <> Nothing Then
            GetRegX = wk
        End If

        ' Close the key when done.
        wkkey.Close()
    End Function

    ' *** 書き込み ***
    Public Function SetReg(ByRef key As String, _
                           ByRef nm As String, _
                           ByRef data As String) As Boolean

        Dim rpath As String
        Dim d As Boolean

        rpath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & key & ".sreg"
        If File.Exists(rpath) = False Then
            If Directory.Exists(Directory.GetParent(rpath).ToString) = False Then
                Directory.CreateDirectory(Directory.GetParent(rpath).ToString)
            End If

            Using fs As System.IO.FileStream = File.Create(rpath)
                Try
                    AccessRightChange(rpath)
                Finally
                    fs.Close()
                End Try
            End Using

            System.Windows.Forms.Application.DoEvents()
        End If

        PutIni("REG", nm, data, rpath, d)

        SetReg = d
    End Function

    Public Sub AccessRightChange(ByVal Path As String)
        Dim fileInfo As System.IO.FileInfo
        fileInfo = New System.IO.FileInfo(Path)


        Try
            Dim rule As System.Security.AccessControl.FileSystemAccessRule
            Dim fs As System.Security.AccessControl.FileSecurity = fileInfo.GetAccessControl()

            rule = New System.Security.AccessControl.FileSystemAccessRule(New System.Security.Principal.SecurityIdentifier(System.Security.Principal.WellKnownSidType.BuiltinUsersSid, Nothing), _
                              System.Security.AccessControl.FileSystemRights.Read Or System.Security.AccessControl.FileSystemRights.Write, _
                              System.Security.AccessControl.AccessControlType.Allow)

            fs.AddAccessRule(rule)

            fileInfo.SetAccessControl(fs)
        Catch exp As Exception
            System.Windows.Forms.MessageBox.Show(exp.Message)
        End Try

        fileInfo = Nothing

    End Sub

    Public Function SetRegX(ByRef key As String, ByRef nm As String, ByRef data As String) As Boolean
        ' Open a subKey as read/write
        Dim wkkey As RegistryKey = Registry.CurrentUser.CreateSubKey(key)

        ' Save a value.
        wkkey.SetValue(nm, data)

        SetRegX = True

        ' Close the key when done.
        wkkey.Close()
    End Function

    Public Function DeleteReg(ByRef key As String, ByRef nm As String) As Boolean
        DeleteReg = True

        If GetReg(key, nm) = "" Then
            Exit Function
        End If

        DeleteReg = SetReg(key, nm, "")
    End Function

    Public Function DeleteRegX(ByRef key As String, ByRef nm As String) As Boolean
        ' Open a subKey as read/write
        Dim wkkey As RegistryKey = Registry.CurrentUser.OpenSubKey(key, True)

        ' A missing key holds no value to delete.
        If wkkey Is Nothing Then
            Return True
        End If

        ' Delete the value.
        wkkey.DeleteValue(nm, False)
        wkkey.DeleteSubKey(nm, False)

        DeleteRegX = True

        ' Close the key when done.
        wkkey.Close()
    End Function

End Module
