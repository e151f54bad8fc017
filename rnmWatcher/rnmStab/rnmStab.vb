''' <summary>
''' rnmWatcher starts this beside itself and waits until it runs. It stays resident and ends by
''' itself on the Client EndRequest, which rnmWatcher resets once both have seen it.
''' </summary>
Module rnmStab
    Public Sub main()
        Do Until RegAccess7.GetReg("Software\RenameWatcher\Client", "EndRequest") = "1"
            Threading.Thread.Sleep(1000)
        Loop
    End Sub
End Module
