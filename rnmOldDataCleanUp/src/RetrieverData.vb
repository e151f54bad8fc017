Option Explicit On

Imports System.Data.OleDb
Imports JRO

Module RetrieverData

    'ログ用データ構造定義
    Public Structure LogFmt_STR
        ''' <summary>
        ''' Field order here differs from the column order RecordDataGet reads: it reads
        ''' FileSystem from ordinal 6 and SerialNo from ordinal 7.
        ''' </summary>
        Dim Kind As String                  '種別（Create,Move)
        Dim CreateDate As DateTime          '作成日時
        Dim UpdateDate As DateTime          '更新日時
        Dim DeleteDate As DateTime          '削除日時
        Dim DriveName As String             'ﾄﾞﾗｲﾌﾞ名
        Dim VolLabel As String              'バリュームラベル
        Dim SerialNo As String              'ﾊﾟｰｼｬﾙ
        Dim FileSystem As String            'ファイルシステム

        Dim FileName As String              'ファイル名
        Dim FileSize As Integer             'サイズ
        Dim UserName As String              '操作対象ユーザー
        Dim MachineName As String           '操作端末
        Dim IR As Integer                   '取り込み結果
        Dim DR As DateTime                  '削除日時
        Dim BR As Boolean                   ' B列
        Dim SR1 As String                   '空き1
        Dim SR2 As String                   '空き2
        Dim Rno As Integer                  'レコードナンバー
        Dim OparationDate As DateTime       '操作日時
    End Structure

    ''' <summary>
    ''' Holds the same text as ServerData.RegServerEndrequest.
    ''' </summary>
    Public Const Endrequest As String = "EndRequest"

    Public Port As Integer                      'ポート番号
    Public EndFlag As Boolean                   '終了フラグ
    Public ProceedFlag As Boolean               '処理中フラグ
    ''' <summary>
    ''' This is one shared instance, and RecordDataGet overwrites it on every call.
    ''' </summary>
    Public LogFmt As LogFmt_STR                 'ログフォーマットデータ定義
    Public LogWk() As String                    '作業用ログデータ退避
    Public ProceedCounter As Integer            '処理件数退避
End Module
