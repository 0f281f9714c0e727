' Defines one recording schedule entry as a plain value type: its title, start weekday and times,
' WAVE quality, split and compression options, search key, device and learned-remote channel.
Namespace AudioRecording
Public Module TagHelpers

    ''' <summary>
    ''' Assigning a TagRecord copies every field, and its strings start as Nothing.
    ''' </summary>
    Public Structure TagRecord
        Public IsEnabled As Boolean
        Public Name As String '' 題名
        Public DayOfWeek As Integer '' 開始曜日
        Public StartDate As Date '' 開始日時
        Public EndDate As Date '' 終了日時
        Public WaveQuality As Byte '' WAVE音質
        Public SilentSeparate As Boolean '' 無音検出分割か
        Public TimeSeparate As Boolean '' 時間指定分割か
        Public SeparateTime As Short '' 分割時間
        Public VolumeAdjust As Boolean '' 自動音量調節か
        Public Mp3Compress As Boolean '' MP3圧縮か
        Public WmaCompress As Boolean '' WMA圧縮か
        Public CompressedQuality As Byte '' 圧縮音質
        Public WaveFileDelete As Boolean '' WAVEファイル削除か
        Public SearchKey As String '' 検索キー
        Public DeviceId As Byte '' デバイスID
        Public RemoconChannel As Byte '' 学習リモコンチャンネル
    End Structure


End Module
End Namespace
