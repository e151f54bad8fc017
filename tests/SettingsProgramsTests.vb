<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>rnmServerInit and rnmClientInit, run as their users run them.</summary>
Public Class SettingsProgramsTests
    ''' <summary>
    ''' rnmClientInit takes its starting values from this ini; the test writes it and deletes it
    ''' afterwards.
    ''' </summary>
    Private ReadOnly ClientIni As String = "/usr/share/RenameWatcher/Client/rnmClientInit.ini"

    <Fact>
    Public Sub ServerInitStoresThePortAndShowsItNextTime()
        ' With no Server settings file the program opens with two message boxes, each answered
        ' with OK before the form is looked for.
        File.Delete(SettingsFile("Server"))
        Dim p As Process = Start("rnmServerInit.exe")
        Try
            AnswerMessage()
            AnswerMessage()
            Dim form As String = FindWindow("rnmServerパラメータ設定")
            ' Controls are found by window name, which keeps their first text, so the port box is
            ' found as 49700 even after it holds another value.
            Dim port As String = FindWindow("49700")
            ' The default 49700 is shown and already written to the settings file before anything
            ' is clicked.
            Assert.Equal("49700", ReadField(form, port))
            Assert.Equal("49700", Setting("Server", "PortNo"))
            TypeInto(form, port, "50001")
            ' The button saves the port and the program exits within 10 s.
            Click(FindWindow("設定"))
            Assert.True(p.WaitForExit(10000))
            Assert.Equal("50001", Setting("Server", "PortNo"))
        Finally
            Finish(p)
        End Try
        p = Start("rnmServerInit.exe")
        Try
            ' A second run shows the saved 50001 in the same box, still found by its first text.
            Assert.Equal("50001", ReadField(FindWindow("rnmServerパラメータ設定"), FindWindow("49700")))
        Finally
            Finish(p)
        End Try
    End Sub

    <Fact>
    Public Sub ServerInitRefusesABadPort()
        WriteSettings("Server", "PortNo=50001")
        Dim p As Process = Start("rnmServerInit.exe")
        Try
            Dim port As String = FindWindow("49700")
            Dim form As String = FindWindow("rnmServerパラメータ設定")
            ' An empty port, letters, and 70000 (above the TCP maximum 65535) each bring a message
            ' box; the program stays open and the stored 50001 is untouched.
            For Each bad As String In New String() {"", "abc", "70000"}
                TypeInto(form, port, bad)
                Click(FindWindow("設定"))
                AnswerMessage()
            Next
            Assert.False(p.HasExited)
            Assert.Equal("50001", Setting("Server", "PortNo"))
        Finally
            Finish(p)
        End Try
    End Sub

    <Fact>
    Public Sub ClientInitShowsTheIniValuesWithDefaultsAndStoresThem()
        File.Delete(SettingsFile("Client"))
        Directory.CreateDirectory(Path.GetDirectoryName(ClientIni))
        ' The ini holds only the IP, so port and mode must fall back to 49700 and Online.
        File.WriteAllText(ClientIni, "[NETSECTION]" & vbCrLf & "rnmIPAddress=retriever-host" & vbCrLf)
        Dim p As Process = Start("rnmClientInit.exe")
        Try
            Dim form As String = FindWindow("rnmClientパラメータ設定")
            Assert.Equal("retriever-host", ReadField(form, FindWindow("127.0.0.1")))
            Assert.Equal("49700", ReadField(form, FindWindow("49700")))
            Assert.Equal("Online", ReadField(form, FindWindow("Online")))
            Click(FindWindow("設定"))
            AnswerMessage()
            Assert.True(p.WaitForExit(10000))
            Assert.Equal("retriever-host", Setting("Client", "IP"))
            Assert.Equal("49700", Setting("Client", "Port"))
            Assert.Equal("Online", Setting("Client", "Mode"))
        Finally
            Finish(p)
            File.Delete(ClientIni)
        End Try
    End Sub

    <Fact>
    Public Sub ClientInitRefusesBadValuesAndStoresNothing()
        WriteSettings("Client", "IP=retriever-host", "Port=50001", "Mode=Offline")
        ' The file's whole text is kept to show that no refused attempt wrote anything.
        Dim before As String = File.ReadAllText(SettingsFile("Client"))
        Dim p As Process = Start("rnmClientInit.exe")
        Try
            Dim form As String = FindWindow("rnmClientパラメータ設定")
            Dim ip As String = FindWindow("127.0.0.1")
            Dim port As String = FindWindow("49700")
            Dim mode As String = FindWindow("Online")
            ' Each pair is a control and a bad value: empty IP, non-numeric port, out-of-range
            ' port, unknown mode.
            Dim cases As String()() = {New String() {ip, ""}, New String() {port, "x"}, New String() {port, "70000"}, New String() {mode, "Local"}}
            For Each c As String() In cases
                TypeInto(form, c(0), c(1))
                Click(FindWindow("設定"))
                AnswerMessage()
                ' After each refusal all three fields are set back to valid values, so the next
                ' case fails on its own field only.
                TypeInto(form, ip, "retriever-host")
                TypeInto(form, port, "50001")
                TypeInto(form, mode, "Offline")
            Next
            Assert.False(p.HasExited)
            Assert.Equal(before, File.ReadAllText(SettingsFile("Client")))
        Finally
            Finish(p)
        End Try
    End Sub

    <Fact>
    Public Sub ClientInitClosedWithoutSavingStoresTheDefaults()
        File.Delete(SettingsFile("Client"))
        Dim p As Process = Start("rnmClientInit.exe")
        Try
            ' Closing without saving brings one message box, after which the defaults are written
            ' to the Client settings.
            CloseWindow(FindWindow("rnmClientパラメータ設定"))
            AnswerMessage()
            Assert.True(p.WaitForExit(10000))
            Assert.Equal("127.0.0.1", Setting("Client", "IP"))
            Assert.Equal("49700", Setting("Client", "Port"))
            Assert.Equal("Online", Setting("Client", "Mode"))
        Finally
            Finish(p)
        End Try
    End Sub
End Class
