''' <summary>
''' Holds process-wide settings for the server setup program: constants naming one registry key and
''' its value names, and shared variables that other code fills in. The setup form reads and writes
''' the port through RegKey and RegPort, using RegWk to hold the value it reads. Other variables
''' keep the database folder and full path, the listening mode and cleanup timer values.
''' </summary>
Module ServerData
    Public Const Ext As String = "rnm"
    'ｍｕｔｅｘ用
    Public Title1 As String
    Public Const RegKey As String = "Software\RenameWatcher\Server"
    Public Const RegIP As String = "IPAddress"
    Public Const RegPort As String = "PortNo"
    Public Const regMode As String = "Mode"


    ' Add 2010.05.21  --------------------------------------------------------
    Public Const RegCleanUpEndRequest As String = "CleanUpEndRequerst"
    Public Const RegCleanUpworking As String = "CleanUpworking"
    Public Const RegServerEndrequest As String = "EndRequest"  '* 2012.05.28
    ' --------------------------------------------------------------------------
    Public RegWk As String

    Public ApPath As String  ' バージョンアップ用格納
    Public DBPath As String  ' データペース用フォルダ
    Public DBFullPath As String ' データベースフィルパス　20100202

    Public DBName As String  ' データペース名
    Public PortNo As String  ' ポート番号
    Public Mode As String  ' 待ち受け方法


    Public TimerTime As Integer         '* クリーンアップタイマー取得時間
    Public TimerDay As Integer          '* クリーンアップタイマー間隔日
    Public TimerMonth As Integer        '* クリーンアップタイマー間隔月

    Public Const RegTimerTime As String = "RegTimerTime"    '* クリーンアップタイマー取得時間　レジストリキー
    Public Const RegTimerDay As String = "RegTimerDay"      '* クリーンアップタイマー間隔日　レジストリキー
    Public Const RegTimerMonth As String = "RegTimerMonth"  '* クリーンアップタイマー間隔月　レジストリキー

End Module
