Option Explicit On

Module ServerData
    '------定数

    '拡張子
    Public Const Ext As String = "rnm"
    '画面タイトル表記
    Public Title1 As String

    '共通
    Public Const RegKey As String = "Software\RenameWatcher\Server"
    Public Const RegIP As String = "IPAddress"
    Public Const RegPort As String = "PortNo"
    Public Const regMode As String = "Mode"

    Public Const RegCleanUpEndRequest As String = "CleanUpEndRequerst"
    Public Const RegCleanUpworking As String = "CleanUpworking"

    Public Const RegServerEndrequest As String = "EndRequest"

    'Value 
    Public RegWk As String 'レジストリ用作業域（Get/Set）
    Public ApPath As String '実行ﾌｧｲﾙパス
    Public DBPath As String 'データベースファイル（基準）パス
    Public DBFullPath As String 'データベースファイル名（フルパス）
    Public DBName As String 'データベースファイル名（ソケット作成用）
    Public PortNo As String
    Public Mode As String 'モード 1:CHECKMODE
    '         0:REGMODE

    Public TimerTime As Integer '実行タイマー用時間
    ''' <summary>
    ''' 0 means every day, and 1 to 7 are compared against DayOfWeek + 1, so 1 is Sunday.
    ''' </summary>
    Public TimerDay As Integer '実行タイマー用曜日（0:毎日）
    ''' <summary>
    ''' Records with OparationDate older than now minus this many months are deleted.
    ''' </summary>
    Public TimerMonth As Integer '削除月数

    '定数
    Public Const RegTimerTime As String = "RegTimerTime"
    Public Const RegTimerDay As String = "RegTimerDay"
    Public Const RegTimerMonth As String = "RegTimerMonth"

End Module
