''' <summary>rnmWatcher (with rnmStab) run as its users run it, sending to a real rnmRetriever.</summary>
Public Class WatcherTests
    ''' <summary>
    ''' A port of its own, apart from ServerTests' 50123.
    ''' </summary>
    Private Const Port As Integer = 50125
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "rnmWatched")
    ''' <summary>
    ''' Named after the current user; records not yet sent are kept here, as the later tests check.
    ''' </summary>
    Private ReadOnly WorkFile As String = "/usr/share/RenameWatcher/Client/Work_SendData_of_rnm_" & Environment.UserName

    ''' <summary>
    ''' Every test starts with an empty database, an emptied watched folder, no work file and the
    ''' retriever's port set.
    ''' </summary>
    Public Sub New()
        NewDatabase()
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        Directory.CreateDirectory(Folder)
        File.Delete(WorkFile)
        WriteSettings("Server", "PortNo=" & Port)
    End Sub

    ''' <summary>The client settings that watch Folder alone, with more name=value lines.</summary>
    Private Sub ClientSettings(ByVal ParamArray more() As String)
        ' Folder goes in as FDDDriveName1 with FDDCount=1, and the retriever address points to
        ' this machine on Port.
        Dim lines As New List(Of String) From {"IP=127.0.0.1", "Port=" & Port, "HDDTreat=0", "FDDTreat=1", "FDDCount=1", "FDDDriveName1=" & Folder}
        lines.AddRange(more)
        WriteSettings("Client", lines.ToArray())
    End Sub

    ''' <summary>Starts the watcher and waits until its form has loaded (after its wait for rnmStab).</summary>
    Private Function StartWatcher() As Process
        Dim p As Process = Start("rnmWatcher.exe")
        ' Waits up to 30 s for the form, then one more second before any file is touched.
        FindWindow("rnmWatcher", 30)
        Threading.Thread.Sleep(1000)
        Return p
    End Function

    Private Sub EndAll(ByVal ParamArray started() As Process)
        For Each p As Process In started
            If p IsNot Nothing Then Finish(p)
        Next
        EndStarted("rnmStab")
        EndStarted("rnmOldDataCleanUp")
    End Sub

    <Fact>
    Public Sub WatcherSendsEachOperationAndEndsOnRequest()
        ClientSettings("Mode=Online")
        ' Short processes come and go while both programs look for their helpers, as on a busy machine.
        Dim busy As Process = Process.Start("bash", "-c 'end=$((SECONDS+20)); while [ $SECONDS -lt $end ]; do /bin/true; done'")
        Dim retriever As Process = Start("rnmRetriever.exe")
        Dim watcher As Process = Nothing
        Try
            watcher = StartWatcher()
            ' Set a second early so a rename stamped within the current second still passes
            ' InRange.
            Dim before As Date = Now.AddSeconds(-1)
            File.WriteAllText(Path.Combine(Folder, "a.txt"), "a")
            ' The pause lets the create be seen before the rename.
            Threading.Thread.Sleep(1000)
            ' mv renames from another process, as a user's command would.
            Run("mv", Path.Combine(Folder, "a.txt") & " " & Path.Combine(Folder, "b.txt"))
            File.AppendAllText(Path.Combine(Folder, "b.txt"), "more")
            File.Delete(Path.Combine(Folder, "b.txt"))
            ' Waits for the D record of the delete, the last operation made.
            WaitFor(Function() Sql("SELECT COUNT(*) FROM AccessInfo WHERE Kind = 'D'") = "1")
            Assert.Equal(Folder & "/a.txt|" & Folder & "/b.txt|" & Environment.UserName & "|" & Environment.MachineName,
                         Sql("SELECT FileName, NewFileName, UserName, MachineName FROM AccessInfo WHERE Kind = 'R'"))
            Dim renamed As Date = Date.Parse(Sql("SELECT OparationDate FROM AccessInfo WHERE Kind = 'R'"))
            Assert.InRange(renamed, before, Now)
            ' The create and the append give C and U records; their counts are only checked to be
            ' nonzero.
            Assert.NotEqual("0", Sql("SELECT COUNT(*) FROM AccessInfo WHERE Kind = 'C'"))
            Assert.NotEqual("0", Sql("SELECT COUNT(*) FROM AccessInfo WHERE Kind = 'U'"))
            Assert.NotEqual("", Run("pgrep", "-f rnmStab"))

            ' Rewrites the whole Client file with EndRequest=1; the watcher exits, rnmStab
            ' follows, and EndRequest is written back to 0.
            ClientSettings("Mode=Online", "EndRequest=1")
            Assert.True(watcher.WaitForExit(20000))
            WaitFor(Function() Run("pgrep", "-f rnmStab") = "")
            Assert.Equal("0", Setting("Client", "EndRequest"))
        Finally
            ' Ends every process named, busy included, and any rnmStab or rnmOldDataCleanUp left
            ' running.
            EndAll(watcher, retriever, busy)
        End Try
    End Sub

    <Fact>
    Public Sub FailedSendGoesOfflineAndRetriesAfterTheWait()
        ClientSettings("Mode=Online")
        ' No retriever runs yet, so the first send fails.
        Dim watcher As Process = StartWatcher()
        Dim retriever As Process = Nothing
        Try
            File.WriteAllText(Path.Combine(Folder, "kept.txt"), "k")
            ' ErrEnd=1 marks the failed send; Mode is then Offline and the record sits in the work
            ' file.
            WaitFor(Function() Setting("Client", "ErrEnd") = "1")
            Assert.Equal("Offline", Setting("Client", "Mode"))
            Assert.Contains(Folder & "/kept.txt", File.ReadAllText(WorkFile))
            ' Once the retriever runs, the watcher must retry within 60 s, store kept.txt and go
            ' back to Online.
            retriever = Start("rnmRetriever.exe")
            WaitFor(Function() Sql("SELECT COUNT(*) FROM AccessInfo WHERE FileName = '" & Folder & "/kept.txt'") <> "0", 60)
            Assert.Equal("Online", Setting("Client", "Mode"))
        Finally
            EndAll(watcher, retriever)
        End Try
    End Sub

    <Fact>
    Public Sub LocalModeKeepsTheWorkFileAndASwitchedOffKindGivesNoRecord()
        ClientSettings("Mode=Local", "RenameWatch=0")
        Dim retriever As Process = Start("rnmRetriever.exe")
        Dim watcher As Process = Nothing
        Try
            watcher = StartWatcher()
            File.WriteAllText(Path.Combine(Folder, "local.txt"), "l")
            Threading.Thread.Sleep(1000)
            Run("mv", Path.Combine(Folder, "local.txt") & " " & Path.Combine(Folder, "moved.txt"))
            ' In Local mode the create is written to the work file, which stays, and nothing
            ' reaches the database.
            WaitFor(Function() File.Exists(WorkFile) AndAlso File.ReadAllText(WorkFile).Contains("local.txt"))
            ' Four more seconds for a rename record to show; with RenameWatch=0 none may appear.
            Threading.Thread.Sleep(4000)
            Assert.DoesNotContain("moved.txt", File.ReadAllText(WorkFile))
            Assert.Equal("0", Sql("SELECT COUNT(*) FROM AccessInfo"))
        Finally
            EndAll(watcher, retriever)
        End Try
    End Sub
End Class
