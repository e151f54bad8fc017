''' <summary>The settings rules every part rests on, through rnmServerInit's own RegAccess7.</summary>
Public Class RegAccess7Tests
    ''' <summary>
    ''' The type comes from the built rnmServerInit.exe, and its shared methods are called by
    ''' reflection with no instance.
    ''' </summary>
    Private ReadOnly RegAccess7 As Type = Assembly.LoadFrom(Path.Combine(BinPath, "rnmServerInit.exe")).GetType("rnmServerInit.RegAccess7")

    Private Function CallReg(ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return RegAccess7.GetMethod(name).Invoke(Nothing, args)
    End Function

    <Fact>
    Public Sub GetRegOfAMissingFileOrNameIsEmpty()
        ' A key with no settings file and a file without the name both give an empty string rather
        ' than Nothing.
        Assert.Equal("", CallReg("GetReg", "Software\RenameWatcher\NoSuchKey", "PortNo"))
        WriteSettings("Test", "Other=1")
        Assert.Equal("", CallReg("GetReg", "Software\RenameWatcher\Test", "PortNo"))
    End Sub

    <Fact>
    Public Sub SetRegReplacesAValueAndKeepsTheOthers()
        WriteSettings("Test", "First=1", "PortNo=49700", "Last=3")
        ' SetReg returns True both when it replaces PortNo and when it adds a new name; the
        ' Japanese value checks that non-ASCII text survives the round trip.
        Assert.True(CallReg("SetReg", "Software\RenameWatcher\Test", "PortNo", "50001"))
        Assert.True(CallReg("SetReg", "Software\RenameWatcher\Test", "Added", "ポート"))
        Assert.Equal("50001", CallReg("GetReg", "Software\RenameWatcher\Test", "PortNo"))
        Assert.Equal("ポート", CallReg("GetReg", "Software\RenameWatcher\Test", "Added"))
        ' First and Last are read straight from the file, showing the lines around the replaced
        ' one are kept.
        Assert.Equal("1", Setting("Test", "First"))
        Assert.Equal("3", Setting("Test", "Last"))
    End Sub

    <Fact>
    Public Sub DeleteRegEmptiesOneValue()
        WriteSettings("Test", "PortNo=49700", "Mode=Online")
        ' After DeleteReg the name reads as empty while the other value in the same file is
        ' untouched.
        Assert.True(CallReg("DeleteReg", "Software\RenameWatcher\Test", "PortNo"))
        Assert.Equal("", CallReg("GetReg", "Software\RenameWatcher\Test", "PortNo"))
        Assert.Equal("Online", CallReg("GetReg", "Software\RenameWatcher\Test", "Mode"))
    End Sub
End Class
