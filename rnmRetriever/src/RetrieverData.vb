''' <summary>
''' Shared state for the receiver: the record layout each incoming tab-separated message is parsed
''' into, the listening port, and the end flag, busy flag and connection counter that the main loop
''' reads to decide when it may shut down.
''' </summary>
Module RetrieverData
    ''' <summary>
    ''' Filled by DBStore from message fields 0 to 18; Rno is never set there, and the message
    ''' carries FileSystem before SerialNo.
    ''' </summary>
    Structure LogFmt_STR
        Dim Kind As String              'ログ種別                    CreateEx, RenameEx, DeleteEx
        Dim CreateDate As DateTime      '作成日時
        Dim UpdateDate As DateTime      '更新日時
        Dim DeleteDate As DateTime      '削除日時
        Dim DriveName As String         'ドライブアドレス
        Dim VolLabel As String          'ボリュウム名
        Dim SerialNo As String          'シリアルナンバー
        Dim FileSystem As String        'ファイルシステム
        Dim FileName As String          'ファイル名
        Dim FileSize As Integer         'サイズ
        Dim UserName As String          'ユーザー名
        Dim MachineName As String       'コンピュータ名
        Dim IR As Integer               'インポートランク
        Dim DR As DateTime              '最終閲覧日時
        Dim BR As Boolean               'バックアップランク
        Dim SR1 As String               '参考欄１
        Dim SR2 As String               '参考欄２
        Dim Rno As Integer              'レコードナンバー
        Dim OparationDate As DateTime   '操作日付
        Dim NewFileName As String       '新ファイル名
    End Structure

    Public Const Endrequest As String = "EndRequest"
    Public Port As Integer
    Public EndFlag As Boolean
    Public ProceedFlag As Boolean
    Public LogFmt As LogFmt_STR
    Public LogWk As String()
    Public ProceedCounter As Integer

End Module
