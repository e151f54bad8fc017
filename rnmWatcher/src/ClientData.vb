' Shared, module-wide state for the client: its title, the registry subkey and the value names
' read under it, drive-kind and watch settings, two parallel sets of per-drive and per-file
' arrays, per-drive-kind loop counters, and a record structure for one logged file event. Nothing
' here runs code. Every member is Public and shared, so any part of the program may read or
' reassign it. The arrays stay Nothing until other code sizes them.
Option Explicit On
Option Strict On
Module ClientData


    Public Const Title As String = "Rename Watcher"
    ''' <summary>
    ''' Registry path relative to a hive; each Reg constant below is a value name stored under this
    ''' subkey, not a path of its own.
    ''' </summary>
    Public Const RegKey As String = "Software\RenameWatcher\Client"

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
    ''' <summary>
    ''' The count and the name array are separate fields, so keeping FDDDriveName's length in step
    ''' with FDDCount is left to whichever code assigns them.
    ''' </summary>
    Public FDDCount As Integer
    Public FDDDriveName As String()
    Public HDDTreat As String
    Public NetDTreat As String
    Public RamDTreat As String
    Public ZeroFileSend As Boolean
    Public MaxDriveCount As Integer
    ''' <summary>
    ''' The arrays that follow are parallel: one index selects the same drive or file in each, so
    ''' they must be resized and filled together.
    ''' </summary>
    Public DriveCount1 As Integer
    Public DriveTable1 As String()
    Public DriveKind1 As Integer()
    Public DriveSize1 As Integer()
    Public VolLabel1 As String()
    Public FileSystem1 As String()
    Public SerialNo1 As String()
    Public RootDir1 As String()
    Public DriveUse1 As Boolean()
    Public FileCount1 As Integer()
    Public FileTable1 As String()
    Public FileCreateTime1 As String()
    Public FileModifiedTime1 As String()
    Public FileSize1 As String()
    Public fileDeleteTime1 As String()
    ''' <summary>
    ''' This second set mirrors the first field for field, so two snapshots can be held side by
    ''' side; a field added to one set needs its twin in the other.
    ''' </summary>
    Public DriveCount2 As Integer
    Public DriveTable2 As String()
    Public DriveKind2 As Integer()
    Public DriveSize2 As Integer()
    Public VolLabel2 As String()
    Public FileSystem2 As String()
    Public SerialNo2 As String()
    Public RootDir2 As String()
    Public DriveUse2 As Boolean()
    Public FileCount2 As Integer()
    Public FileTable2 As String()
    Public FileCreateTime2 As String()
    Public FileModifiedTime2 As String()
    Public FileSize2 As String()
    Public fileDeleteTime2 As String()
    ''' <summary>
    ''' The single-value Wk fields hold one item's attributes as strings, apart from the arrays
    ''' above.
    ''' </summary>
    Public WkFileTable As String
    Public WkCreateTime As String
    Public WkModifiedTime As String
    Public WkFileSize As String
    Public WkVolLabel As String
    Public WkSerialNo As String
    Public WkFileSystem As String
    Public WkRootDir As String
    Public TimerIntvl As Integer

    ''' <summary>
    ''' Each drive kind has its own Def, Def2 and Base values plus a running counter below, so one
    ''' kind's count never disturbs another's.
    ''' </summary>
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

    ''' <summary>
    ''' Value type, so assigning ChangeData or passing it ByVal copies every field, and changes to a
    ''' copy do not reach the original.
    ''' </summary>
    Public Structure LogFmt_STR
        Public Kind As String
        Public CreateDate As Date
        Public UpdateDate As Date
        Public DeleteDate As Date
        Public DriveName As String
        Public VolLabel As String
        Public SerialNo As String
        Public FileSystem As String
        Public FileName As String
        ''' <summary>
        ''' Integer here, unlike the String sizes in the arrays above, so a size above 2,147,483,647
        ''' overflows when assigned.
        ''' </summary>
        Public FileSize As Integer
        Public UserName As String
        Public MachineName As String
        Public IR As Integer    ' 整数　0:初期化　/　1:オープナー起動済　/　2:取り込み完了
        Public DR As Date
        Public BR As Boolean
        Public SR1 As String
        Public SR2 As String
        Public OparationDate As Date    '操作時刻
        Public NewFileName As String
    End Structure
    Public SendDataWk As String
    Public SendDataX As String
    Public SendOKFlag As Boolean
    Public ChangeData As LogFmt_STR

    ''' <summary>
    ''' A variable, distinct from the constant RegSendData, which is only a registry value name.
    ''' </summary>
    Public SendData As String
    Public DeleteWatch As Boolean
    Public ChangeWatch As Boolean
    Public RenameWatch As Boolean

End Module
