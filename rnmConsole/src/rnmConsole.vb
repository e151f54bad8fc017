Module rnmConsole

    Public Sub main()
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) <> 0 Then
            End
        End If

        ApPath = Application.StartupPath
        DBPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\RenameWatcher"
        DBFullPath = DBPath & "\rnmDatabase." & Ext
        DBName = "rnmDatabase"

        ' 警告表示数（未設定なら1000件）
        ConsoleData.WarningCount = 1000
        RegWk = GetReg("Software\RenameWatcher\Console", "WarningCount")
        If RegWk <> "" AndAlso IsNumeric(RegWk) Then ConsoleData.WarningCount = Integer.Parse(RegWk)
        ConsoleData.ClientInstall = GetReg("Software\RenameWatcher\Console", "ClientInstall")

        Application.Run(New frmConsole)
        End
    End Sub
End Module
