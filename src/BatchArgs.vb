''' <summary>
''' BatchManager の処理状態
''' </summary>
Public Enum BatchState
    NONE        '停止中
    ACTIVE      '実行中
    PAUSE       '中断中
End Enum

''' <summary>
''' BatchManager から画面へ送るメッセージの種類
''' </summary>
Public Enum BatchThreadMessageType
    LOOPCOUNT       'ループ回数・経過時間
    LOOPEND         'バッチ処理完了
    STDOUT_START    'aspm 標準出力開始
    STDOUT_DO       'aspm 標準出力 1 行
    STDOUT_END      'aspm 終了
End Enum

''' <summary>
''' BatchManager から画面へ送るメッセージ
''' </summary>
Public Class BatchThreadArgs
    Public LoopCount As Long
    Public PastTimes As TimeSpan
    Public Message As String
    Public MessageType As BatchThreadMessageType
End Class

''' <summary>
''' バッチ処理で使うファイル名
''' </summary>
Public Structure BatchFileName
    Public InpFileName As String        'control.inp
    Public WorkInpFileName As String    'ワークフォルダ上の control.inp
    Public FitFileName As String        'aspm 結果 (fit) ファイル
    Public CSVHeaderFile As String      'CSV ヘッダー部
    Public CSVDataFile As String        'CSV データ部
    Public CSVFileName As String        'CSV レポート
End Structure

''' <summary>
''' BatchManager.StartTask に渡すバッチ処理の条件
''' </summary>
Public Class BatchArgs
    Public WorkPath As String                           'ワークフォルダ (末尾 \)
    Public m_File As BatchFileName
    Public m_BatchInfo() As BatchInformation            'パラメータセット (1 件 1 回)
    Public m_BatchInfo_Fixing As BatchFixingInformation 'MSY・K (全セット共通)
    Public m_InpInfo As FileInformation                 'control.inp 情報
    Public m_inData() As MinMaxStrinf                   'データ系列別の q 範囲
    Public AspicFile As String                          'モデルプログラム
    Public B1K_Start As String                          'B1/K 初期値 (control.inp)
    Public B1K_Min As Double
    Public B1K_Max As Double
    Public B1K_Step As Double
    Public LoopStateChange As Action(Of BatchThreadArgs) '画面への通知
End Class
