' Shared client state with no logic of its own: registry key and value names, per-drive and
' per-file tables, loop counters, flags, and the record layout for change entries. Because these
' are Module members, every form and module reads and writes the same single copy without
' qualifying the name, so a value left by one caller is what the next one sees.
Option Strict Off
Option Explicit On
Module ClientData

    Public Const Title As String = "Rename Watcher"
    ''' <summary>
    ''' The setup form passes this key path to SetReg, and the IP, Mode and Port values are written
    ''' beneath it. Changing the path leaves settings saved earlier behind under the old key.
    ''' </summary>
    Public Const RegKey As String = "Software\RenameWatcher\Client"

    ''' <summary>
    ''' These strings have the same form as RegIP and RegPort, which the setup form passes to SetReg
    ''' as value names. If one of them is changed, it no longer matches a value stored under the
    ''' previous name.
    ''' </summary>
    Public Const RegFDDTreat As String = "FDDTreat"
    Public Const RegFDDCount As String = "FDDCount"
    Public Const RegFDDDriveName As String = "FDDDriveName"
    Public Const RegHDDTreat As String = "HDDTreat"
    Public Const RegNetDTreat As String = "NetDTreat"
    Public Const RegRamDTreat As String = "RamDTreat"
    Public Const RegZeroFileSend As String = "ZeroFileSend"
    Public Const RegChangeWatch As String = "ChangeWatch"
    Public Const RegDeletewatch As String = "Deletewatch"
    Public Const RegRenameWatch As String = "RenameWatch"
    Public Const RegSendData As String = "SendData"

    Public Const RegEndRequest As String = "EndRequest"
    Public Const RegErrEnd As String = "ErrEnd"
    Public Const RegErrTime As String = "ErrTime"
    Public Const RegErrRetryKick As String = "ErrRetryKick"

    Public Intvl As Integer

    Public RegWk As String
    Public ConfigWk As String
    Public UserName As String
    Public MachineName As String
    Public ApPath As String
    Public ProDataPath As String

    Public FDDTreat As String
    Public FDDCount As Integer
    ''' <summary>
    ''' This array is declared without bounds, so it is Nothing until a ReDim sizes it, and indexing
    ''' it before then throws a NullReferenceException.
    ''' </summary>
    Public FDDDriveName() As String
    Public HDDTreat As String
    Public NetDTreat As String
    Public RamDTreat As String
    Public ZeroFileSend As Boolean

    Public MaxDriveCount As Integer

    ''' <summary>
    ''' This block and the block ending in 2 below declare the same members with the same types, so
    ''' a drive or file entry held in one set can be compared with or copied to the other field by
    ''' field.
    ''' </summary>
    Public DriveCount1 As Integer
    Public DriveTable1() As String
    Public DriveKind1() As Integer
    Public DriveSize1() As Integer
    Public VolLabel1() As String
    Public FileSystem1() As String
    Public SerialNo1() As String
    Public RootDir1() As String
    Public DriveUse1() As Boolean
    Public FileCount1() As Integer
    Public FileTable1() As String
    Public FileCreateTime1() As String
    Public FileModifiedTime1() As String
    Public FileSize1() As String
    Public fileDeleteTime1() As String

    Public DriveCount2 As Integer
    Public DriveTable2() As String
    Public DriveKind2() As Integer
    Public DriveSize2() As Integer
    Public VolLabel2() As String
    Public FileSystem2() As String
    Public SerialNo2() As String
    Public RootDir2() As String
    Public DriveUse2() As Boolean
    Public FileCount2() As Integer
    Public FileTable2() As String
    Public FileCreateTime2() As String
    Public FileModifiedTime2() As String
    Public FileSize2() As String
    Public fileDeleteTime2() As String

    Public WkFileTable As String
    Public WkCreateTime As String
    Public WkModifiedTime As String
    Public WkFileSize As String

    Public WkVolLabel As String
    Public WkSerialNo As String
    Public WkFileSystem As String
    Public WkRootDir As String

    Public TimerIntvl As Integer
    Public FDLoopCountDef As Integer
    Public FDLoopCountDef2 As Integer
    Public FDLoopCountBase As Integer
    Public HDLoopCountDef As Integer
    Public HDLoopCountDef2 As Integer
    Public HDLoopCountBase As Integer
    Public NetDLoopCountDef As Integer
    Public NetDLoopCountDef2 As Integer
    Public NetDLoopCountBase As Integer
    Public RamDLoopCountDef As Integer
    Public RamDLoopCountDef2 As Integer
    Public RamDLoopCountBase As Integer
    Public USBLoopCountDef As Integer
    Public USBLoopCountDef2 As Integer
    Public USBLoopCountBase As Integer

    Public FDLoopCount As Integer
    Public HDDLoopCount As Integer
    Public NetDLoopCount As Integer
    Public RamDLoopCount As Integer
    Public USBLoopCount As Integer
    Public EndFlag As Boolean
    Public ProceedFlag As Boolean
    Public EndIntvl As Integer
    Public KickLoop As Integer

    Public FCSEndFlag As Boolean
    Public FCSLoopCnt As Integer

    Public StabPath As String

    Public SendDataWk As String

    Public SendDataX As String
    Public SendOKFlag As Boolean
    Public ChangeData As LogFmt_STR

    ''' <summary>
    ''' A Structure is a value type, so assigning ChangeData elsewhere or passing it ByVal copies
    ''' every field. Unset Date fields hold Date.MinValue and unset String fields hold Nothing.
    ''' </summary>
    Public Structure LogFmt_STR
        Dim Kind As String
        Dim CreateDate As Date
        Dim UpdateDate As Date
        Dim DeleteDate As Date
        Dim DriveName As String
        Dim VolLabel As String
        Dim SerialNo As String
        Dim FileSystem As String
        Dim FileName As String
        ''' <summary>
        ''' Integer limits this field to 2,147,483,647, and assigning a larger value raises an
        ''' OverflowException.
        ''' </summary>
        Dim FileSize As Integer
        Dim UserName As String
        Dim MachineName As String
        Dim IR As Integer
        Dim DR As Date
        Dim BR As Boolean
        Dim SR1 As String
        Dim SR2 As String
        Dim OparationDate As Date
    End Structure

    Public SendData As String
    Public DeleteWatch As Boolean
    Public ChangeWatch As Boolean
    Public RenameWatch As Boolean

End Module
