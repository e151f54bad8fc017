''' <summary>
''' Registry key and value names used to pass start, end and cleanup requests through the registry,
''' plus the database location, port text and mode filled in at start-up.
''' </summary>
Module ServerData
    Public Const Ext = "rnm"
    Public Title1 As String
    Public Const RegKey As String = "Software\RenameWatcher\Server"
    Public Const RegIP As String = "IPAddress"
    Public Const RegPort As String = "PortNo"
    Public Const regMode As String = "Mode"
    Public Const RegCleanUpEndRequest As String = "CleanUpEndRequerst"
    Public Const RegCleanUpworking As String = "CleanUpworking"
    Public Const RegServerEndrequest As String = "EndRequest"
    Public RegWk As String
    Public ApPath As String
    Public DBPath As String
    Public DBFullPath As String
    Public DBName As String
    ''' <summary>
    ''' Port as text; NetParamGet keeps 49700 unless the registry holds a valid port.
    ''' </summary>
    Public PortNo As String
    Public Mode As String
    Public TimerTime As Integer
    Public TimerDay As Integer
    Public TimerMonth As Integer
    Public Const RegTimerTime As String = "RegTimerTime"
    Public Const RegTimerDay As String = "RegTimerDay"
    Public Const RegTimerMonth As String = "RegTimerMonth"
End Module
