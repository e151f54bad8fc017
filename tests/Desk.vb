''' <summary>
''' Drives the built programs in bin/ as a user does: each runs as its own Mono process under
''' Xvfb, its windows are found by name and clicked and typed into with xdotool.
''' </summary>
Module Desk
    Public ReadOnly BinPath As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "bin"))
    Public ReadOnly SettingsPath As String = "/usr/share/Software/RenameWatcher"
    Public ReadOnly Database As String = "/usr/share/RenameWatcher/rnmDatabase.rnm"
    Public ReadOnly Schema As String = Path.GetFullPath(Path.Combine(BinPath, "..", "rnmRetriever", "rnmDatabase.sql"))

    ''' <summary>A new, empty database at file, made from the schema as the build makes it.</summary>
    Public Sub NewDatabase(Optional ByVal file As String = Nothing)
        If file Is Nothing Then file = Database
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.Delete(file)
        Run("sqlite3", "-init " & Schema & " " & file & " .quit")
    End Sub

    ''' <summary>What sqlite3 prints for query on the database: a line a row, columns split by |.</summary>
    Public Function Sql(ByVal query As String) As String
        Return Run("sqlite3", Database & " """ & query & """")
    End Function

    ''' <summary>Ends the processes whose command line holds name (programs another program started).</summary>
    Public Sub EndStarted(ByVal name As String)
        For Each id As String In Run("pgrep", "-f " & name).Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Finish(Process.GetProcessById(Integer.Parse(id)))
        Next
    End Sub

    Public Function Start(ByVal exe As String) As Process
        Dim info As New ProcessStartInfo("mono", exe)
        info.WorkingDirectory = BinPath
        info.UseShellExecute = False
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("MONO_PATH") = BinPath
        info.EnvironmentVariables("LD_PRELOAD") = Path.Combine(BinPath, "libkernel32ini.so")
        Return Process.Start(info)
    End Function

    Public Sub Finish(ByVal p As Process)
        If Not p.HasExited Then p.Kill()
        p.WaitForExit()
    End Sub

    Public Function Xdo(ByVal args As String) As String
        Return Run("xdotool", args)
    End Function

    Public Function Run(ByVal program As String, ByVal args As String) As String
        Dim info As New ProcessStartInfo(program, args)
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        Using p As Process = Process.Start(info)
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text.Trim()
        End Using
    End Function

    ''' <summary>The id of a window (a form or a control) whose text is name, waiting up to seconds.</summary>
    Public Function FindWindow(ByVal name As String, Optional ByVal seconds As Integer = 20) As String
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            For Each id As String In Xdo("search --name .").Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                If Xdo("getwindowname " & id) = name Then Return id
            Next
            Threading.Thread.Sleep(300)
        Loop While Now < until
        Throw New Xunit.Sdk.XunitException("no window named " & name)
    End Function

    Public Function HasWindow(ByVal name As String) As Boolean
        Try
            FindWindow(name, 3)
            Return True
        Catch ex As Xunit.Sdk.XunitException
            Return False
        End Try
    End Function

    Public Sub Click(ByVal id As String)
        Xdo("mousemove --window " & id & " 8 8 click 1")
        Threading.Thread.Sleep(500)
    End Sub

    ''' <summary>Answers the message box that is open (its OK button).</summary>
    Public Sub AnswerMessage()
        Click(FindWindow("OK"))
    End Sub

    ''' <summary>Replaces the text of a field of form.</summary>
    Public Sub TypeInto(ByVal form As String, ByVal field As String, ByVal text As String)
        Xdo("windowfocus " & form)
        Click(field)
        Xdo("key ctrl+a BackSpace")
        If text <> "" Then Xdo("type " & text)
        Threading.Thread.Sleep(300)
    End Sub

    ''' <summary>The text a field of form holds now (window names keep a control's first text).</summary>
    Public Function ReadField(ByVal form As String, ByVal field As String) As String
        Xdo("windowfocus " & form)
        Click(field)
        Xdo("key ctrl+a ctrl+c")
        Threading.Thread.Sleep(300)
        Return Run("xclip", "-o -selection clipboard")
    End Function

    Public Function SettingsFile(ByVal key As String) As String
        Return SettingsPath & "/" & key & ".sreg"
    End Function

    ''' <summary>The settings file of key written anew with the given name=value lines.</summary>
    Public Sub WriteSettings(ByVal key As String, ByVal ParamArray lines() As String)
        Directory.CreateDirectory(SettingsPath)
        File.WriteAllText(SettingsFile(key), "[REG]" & vbCrLf & String.Join(vbCrLf, lines) & vbCrLf)
    End Sub

    Public Function Setting(ByVal key As String, ByVal name As String) As String
        If Not File.Exists(SettingsFile(key)) Then Return Nothing
        For Each line As String In File.ReadAllLines(SettingsFile(key))
            If line.StartsWith(name & "=") Then Return line.Substring(name.Length + 1)
        Next
        Return Nothing
    End Function

    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20)
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > until Then Throw New Xunit.Sdk.XunitException("timed out")
            Threading.Thread.Sleep(300)
        Loop
    End Sub

    <StructLayout(LayoutKind.Sequential, Size:=192)>
    Private Structure XClientMessageEvent
        Dim type As IntPtr
        Dim serial As IntPtr
        Dim sendEvent As IntPtr
        Dim display As IntPtr
        Dim window As IntPtr
        Dim messageType As IntPtr
        Dim format As IntPtr
        Dim data0 As IntPtr
        Dim data1 As IntPtr
    End Structure

    <DllImport("libX11.so.6")> Private Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XInternAtom(ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XSendEvent(ByVal display As IntPtr, ByVal window As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByRef e As XClientMessageEvent) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XCloseDisplay(ByVal display As IntPtr) As Integer
    End Function

    ''' <summary>Closes a form as its title bar's close box would (there is no window manager).</summary>
    Public Sub CloseWindow(ByVal id As String)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim e As New XClientMessageEvent
        e.type = New IntPtr(33)
        e.window = New IntPtr(Long.Parse(id))
        e.messageType = XInternAtom(display, "WM_PROTOCOLS", False)
        e.format = New IntPtr(32)
        e.data0 = XInternAtom(display, "WM_DELETE_WINDOW", False)
        XSendEvent(display, e.window, False, IntPtr.Zero, e)
        XCloseDisplay(display)
    End Sub
End Module
