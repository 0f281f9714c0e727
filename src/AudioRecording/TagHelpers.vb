Namespace AudioRecording
Public Module TagHelpers

    ''' <summary>
    ''' Value type. Assigning a TagRecord copies every field.
    ''' </summary>
    Public Structure TagRecord
        Public IsEnabled As Boolean
        Public Name As String '' ファイル名
        Public Index As Integer '' サイズ
        Public StartDate As Date '' 更新日（加工済み)
        Public EndDate As Date '' 更新日
        Public Level As Byte '' コメント有無（１：コメ有り）
        Public IsActive As Boolean '' ロック
        Public IsVisible As Boolean '' フェード
        Public Offset As Short '' 音量（％）
        Public IsArchived As Boolean '' 無音ﾄﾘﾐﾝｸﾞ
        Public IsDefault As Boolean '' 日付情報
        Public IsShared As Boolean '' webFile
        ''' <summary>
        ''' Byte allows 0-255. Nothing here limits it to the listed codes.
        ''' </summary>
        Public Priority As Byte '' webFile接続（0=取得開始までは初期無効にしておきたい。), 1=取得開始,2=取得完了,3=キャンセル）
        Public IsPinned As Boolean '' 重複メモリー（Boolean型）アウトオブメモリー発生対応
        Public Label As String '' comment
        Public Mode As Byte '' 所有者UID（0=管理者)
        Public Flags As Byte '' WEB送信音声データ有無フラグ(0=無し, 1=有り, 2=登録中, 3=取得中)
    End Structure


End Module
End Namespace
