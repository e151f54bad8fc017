Imports System.IO
Imports System.Security.AccessControl
Imports Microsoft.Win32

Module RegAccess7
    Public Declare Ansi Function WritePrivateProfileString Lib "KERNEL32.DLL" Alias "WritePrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, _
          ByVal lpString As String, ByVal lpFileName As String) As Integer
    Public Declare Ansi Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, _
          ByVal lpDefault As String, ByVal lpReturnedString As String, _
          ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Reads one key from one section of an INI file. Any exception is swallowed and gives "", the
    ''' same result as a missing key when Defaults is "".
    ''' </summary>
    Private Function GetIni(ByVal ApName As String, ByVal KeyName As String, ByVal Defaults As String, ByVal Filename As String) As String
        Dim Value As String = ""
        Try
            ' The value read is limited to this 255-character buffer. The API copies the value
            ' into it and ends it with a null character.
            Dim Buffer As String = Space(255)
            GetPrivateProfileString(ApName, KeyName, Defaults, Buffer, Len(Buffer), Filename)
            ' Cuts the buffer at the first null. Example: a stored value 12 leaves 1, 2, NUL and
            ' then spaces, InStr finds the NUL at position 3, and Left keeps 2 characters.
            Value = Left(Buffer, InStr(Buffer, vbNullChar) - 1)
        Catch ex As Exception
        End Try
        Return Value
    End Function

    ''' <summary>
    ''' Rslt is reported through ByRef. It starts True and ends False when the API returns zero or
    ''' throws.
    ''' </summary>
    Private Sub PutIni(ByVal ApName As String, ByVal KeyName As String, ByVal Param As String, ByVal Filename As String, ByRef Rslt As Boolean)
        Rslt = True
        Try
            If WritePrivateProfileString(ApName, KeyName, Param, Filename) = 0 Then
                Rslt = False
            End If
        Catch ex As Exception
            Rslt = False
        End Try
    End Sub

    ''' <summary>
    ''' The values live in an INI file, not the registry: section REG of
    ''' CommonApplicationData\key.sreg. Example: key Software\RenameWatcher\Console maps to the file
    ''' Console.sreg in the nested folder Software\RenameWatcher. A missing file or missing name
    ''' gives "".
    ''' </summary>
    Public Function GetReg(ByRef key As String, ByRef nm As String) As String
        Dim Value As String = ""
        Dim IniPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & key & ".sreg"
        If Not File.Exists(IniPath) Then
        Else
            Value = GetIni("REG", nm, "", IniPath)
        End If
        Return Value
    End Function

    ''' <summary>
    ''' Reads the same key and name pair from HKEY_CURRENT_USER instead. A missing subkey or a
    ''' missing value gives "".
    ''' </summary>
    Public Function GetRegX(ByRef key As String, ByRef nm As String) As String
        Dim Value As String
        Dim Reg As RegistryKey = Registry.CurrentUser.OpenSubKey(key, False)
        Value = ""
        If Reg Is Nothing Then
        Else
            Dim Data As String = CStr(Reg.GetValue(nm))
            ' VB compares Nothing as an empty string, so a missing value and an empty value both
            ' leave "".
            If Data <> Nothing Then
                Value = Data
            End If
            Reg.Close()
        End If
        Return Value
    End Function

    ''' <summary>
    ''' On the first write it creates the file and any folders that the backslashes in key imply. It
    ''' then opens the file to the built-in Users group before PutIni writes the name.
    ''' </summary>
    Public Function SetReg(ByRef key As String, ByRef nm As String, ByRef data As String) As Boolean
        Dim Result As Boolean
        Dim IniPath As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & key & ".sreg"
        If Not File.Exists(IniPath) Then
            If Not Directory.Exists(Directory.GetParent(IniPath).ToString()) Then
                Directory.CreateDirectory(Directory.GetParent(IniPath).ToString())
            End If
            Dim fs As FileStream = Nothing
            Try
                ' The handle from File.Create is closed in Finally, so the file is free when
                ' PutIni writes to it.
                fs = File.Create(IniPath)
                AccessRightChange(IniPath)
            Finally
                If fs IsNot Nothing Then
                    fs.Close()
                End If
            End Try
            Application.DoEvents()
        End If
        ' Result gets its value from PutIni through ByRef.
        PutIni("REG", nm, data, IniPath, Result)
        Return Result
    End Function

    Public Sub AccessRightChange(ByVal Path As String)
        Dim fi As New FileInfo(Path)
        Try
            Dim Rule As FileSystemAccessRule
            Dim Acl As FileSecurity = fi.GetAccessControl()
            ' The group is named by its well-known SID, not by a localized name, and is given Read
            ' and Write. Errors only show a message box, and SetReg goes on.
            Rule = New FileSystemAccessRule(New Security.Principal.SecurityIdentifier(Security.Principal.WellKnownSidType.BuiltinUsersSid, Nothing), FileSystemRights.Read Or FileSystemRights.Write, AccessControlType.Allow)
            Acl.AddAccessRule(Rule)
            fi.SetAccessControl(Acl)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        fi = Nothing
    End Sub

    ''' <summary>
    ''' Creates or opens the subkey and stores data as a string. When it returns, the result is
    ''' always True. Errors are not caught here.
    ''' </summary>
    Public Function SetRegX(ByRef key As String, ByRef nm As String, ByRef data As String) As Boolean
        Dim Reg As RegistryKey = Registry.CurrentUser.CreateSubKey(key)
        Reg.SetValue(nm, data)
        Dim Result As Boolean = True
        Reg.Close()
        Return Result
    End Function

    ''' <summary>
    ''' Does not remove the name. It writes "" over the value, which GetReg then reads the same as a
    ''' missing name. A name that is already empty or missing is left alone and gives True.
    ''' </summary>
    Public Function DeleteReg(ByRef key As String, ByRef nm As String) As Boolean
        Dim Result As Boolean = True
        If GetReg(key, nm) = "" Then
        Else
            Result = SetReg(key, nm, "")
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Deletes both the value nm and a subkey with the same name. The False arguments make a
    ''' missing one a no-op, and a missing key also returns True.
    ''' </summary>
    Public Function DeleteRegX(ByRef key As String, ByRef nm As String) As Boolean
        Dim Result As Boolean
        Dim Reg As RegistryKey = Registry.CurrentUser.OpenSubKey(key, True)
        If Reg Is Nothing Then
            Return True
        End If
        Reg.DeleteValue(nm, False)
        Reg.DeleteSubKey(nm, False)
        Result = True
        Reg.Close()
        Return Result
    End Function
End Module
