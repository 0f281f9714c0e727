' Runs the post-processing of a finished recording job. RunJob takes a TrackTags, starts a
' progress timer that ticks every 500 ms, and calls P変換処理. P変換処理 passes a list of file paths
' through optional time splitting, silence splitting, volume normalizing and MP3 encoding, then
' through renaming, output-folder creation and the move, and finally an optional M3U playlist.
' Each stage returns a new list that becomes the next stage's input, and all audio work goes
' through the one AudioFacade created in the constructor. Control flows through the bit flags in
' m_bytStatus: RunJob sets Running, Stop sets Cancel and P例外発生 sets Error, and every stage checks
' Cancel before or between files. Progress and log text leave only through the MessageReceived and
' ProgressReceived events, tagged with the job's SearchKey.
Namespace AudioRecording
''' <summary>
''' RunJob runs the whole pipeline on the calling thread, while the timer callback runs on a
''' thread-pool thread, and Stop or IsConverting may be called from other threads. m_objTickLock
''' guards only the tick and RunJob's shutdown of the timer.
''' </summary>
Friend Class RecordingPipeline2 : Implements IDisposable

    '■定数
    Private Const c_bytMP3Mode0 As Byte = 0
    Private Const c_bytMP3Mode1 As Byte = 1
    Private Const c_bytMP3Mode2 As Byte = 2
    Private Const c_bytMP3Mode3 As Byte = 3
    Private Const c_bytMP3Mode4 As Byte = 4
    Private Const c_bytMP3Mode5 As Byte = 5
    ''' <summary>
    ''' These three values are passed to EncodeMp3 as the bitrate. FMP3変換 maps CompressedQuality
    ''' onto them in pairs.
    ''' </summary>
    Private Const c_intBitrateLow As Integer = 64
    Private Const c_intBitrateMid As Integer = 128
    Private Const c_intBitrateHigh As Integer = 320
    Private Const c_strWAVEパラメータ不正 = "指定外のWAVEパラメータです"
    Private Const c_str容量2GB = "録音ファイル容量が2GBになりました。録音は続行します"
    Private Const c_str日付書式 = "(M月d日)"
    Private Const c_strTmp = "tmp-"
    Private Const c_strExtWav = ".wav"
    Private Const c_strExtMp3 = ".mp3"
    Private Const c_strExtM3u = ".m3u"
    Private Const c_strPercent = "%"
    Private Const c_str日時書式 = "yyyy年MM月dd日HH時mm分"
    Private Const c_str録音失敗 = "録音に失敗しました"
    Private Const c_str録音開始失敗 = "録音開始に失敗しました"
    Private Const c_str録音停止失敗 = "録音停止に失敗しました"
    Private Const c_str時間指定分割エラー = "時間指定分割でエラーが発生しました"
    Private Const c_str無音検出分割エラー = "無音検出分割でエラーが発生しました"
    Private Const c_str音量自動調節エラー = "音量自動調節でエラーが発生しました"
    Private Const c_strMP3変換エラー = "MP3変換でエラーが発生しました"
    Private Const c_strWAVE削除エラー = "WAVEファイル削除でエラーが発生しました"
    Private Const c_strファイル名変更エラー = "ファイル名変更でエラーが発生しました"
    Private Const c_strフォルダ作成エラー = "フォルダ作成でエラーが発生しました"
    Private Const c_strファイル移動エラー = "ファイル移動でエラーが発生しました"
    Private Const c_strプレイリスト作成エラー = "プレイリスト作成でエラーが発生しました"
    Private Const c_strMP3パラメータ不正 = "指定外のMP3パラメータです"
    Private Const c_strエラー = "エラー"
    Private Const c_strキャンセル = "キャンセル"
    Private Const c_str正常終了 = "正常終了"
    Private Const c_str予約開始 = "予約の実行を開始します"
    Private Const c_str録音開始 = "録音を開始します"
    Private Const c_strキャンセルしました = "キャンセルしました"
    Private Const c_str予約終了 = "予約の実行が正常に終了しました"
    Private Const c_strWAVE録音開始 = "録音を開始します"
    Private Const c_str録音終了時刻は = "録音終了時刻は"
    Private Const c_strです = "です"
    Private Const c_str録音終了 = "録音が終了しました"
    Private Const c_str時間指定分割開始 = "時間指定分割を開始します"
    Private Const c_str分ごとに分割します = "分ごとに分割します"
    Private Const c_str時間指定分割終了 = "時間指定分割が終了しました"
    Private Const c_str分割数は = "分割数は"
    Private Const c_str無音検出分割開始 = "無音検出分割を開始します"
    Private Const c_str無音検出分割終了 = "無音検出分割が終了しました"
    Private Const c_str無音分割数は = "分割数は"
    Private Const c_str音量自動調節開始 = "音量自動調節を開始します"
    Private Const c_str音量自動調節終了 = "音量自動調節が終了しました"
    Private Const c_str入力 = "入力:"
    Private Const c_str出力 = "出力:"
    Private Const c_strMP3変換開始 = "MP3変換を開始します"
    Private Const c_strMP3変換終了 = "MP3変換が終了しました"
    Private Const c_strWAVE削除開始 = "WAVEファイルの削除を開始します"
    Private Const c_strWAVE削除終了 = "WAVEファイルの削除が終了しました"
    Private Const c_str削除 = "削除:"
    Private Const c_str出力フォルダ作成開始 = "出力フォルダの作成を開始します"
    Private Const c_str出力フォルダ存在 = "すでに同名の出力フォルダが存在します"
    Private Const c_str出力フォルダ作成終了 = "出力フォルダの作成が終了しました"
    Private Const c_strファイル移動開始 = "ファイルの移動を開始します"
    Private Const c_strファイル移動終了 = "ファイルの移動が終了しました"
    Private Const c_str移動元 = "移動元:"
    Private Const c_str移動先 = "移動先:"
    Private Const c_strファイル名変更開始 = "ファイル名の変更を開始します"
    Private Const c_strファイル名変更終了 = "ファイル名の変更が終了しました"
    Private Const c_str変更前 = "変更前:"
    Private Const c_str変更後 = "変更後:"
    Private Const c_str同名 = "変更前と変更後のファイル名が同名です。ファイル名の変更はしません"
    Private Const c_strプレイリスト作成開始 = "プレイリスト作成を開始します"
    Private Const c_strプレイリスト作成終了 = "プレイリスト作成が終了しました"
    Private Const c_strスレッド = "スレッド"
    Private Const c_str録音中 = "録音中"
    Private Const c_str時間指定分割 = "時間指定分割"
    Private Const c_str無音検出分割 = "無音検出分割"
    Private Const c_str音量自動調節 = "音量自動調節"
    Private Const c_strMP3変換 = "MP3変換"
    Private Const c_strファイル移動 = "ファイル移動"
    ''' <summary>
    ''' Status bits are combined with Or and tested with And. RunJob sets 2 (Running), Stop sets 5
    ''' (Idle|Cancel), P例外発生 sets 9 (Idle|Error) and RunJob ends at 1. Each of these replaces the
    ''' whole value instead of adding a bit, and that is what clears Running, so P変換処理 skips every
    ''' stage still left.
    ''' </summary>
    Private Const c_bytStatusIdle As Byte = 1
    Private Const c_bytStatusRunning As Byte = 2
    Private Const c_bytStatusCancel As Byte = 4
    Private Const c_bytStatusError As Byte = 8

    '■変数
    Private m_bytStage As Byte
    ''' <summary>
    ''' m_bytStage selects how L進捗通知 formats a tick. m_strStageName and m_strCount form the start of
    ''' its message; for example, m_strCount is " [2/5] " on the second of five files. The pipeline
    ''' thread writes all three fields and the timer thread reads them.
    ''' </summary>
    Private m_strStageName As String = String.Empty
    Private m_strCount As String = String.Empty
    Private m_bytStatus As Byte
    ''' <summary>
    ''' Set by RunJob and read by the timer and by P例外発生 for its SearchKey. P初期化 leaves it Nothing.
    ''' </summary>
    Private m_typTags As TrackTags = Nothing
    ''' <summary>
    ''' Created for each RunJob and disposed by whichever comes first: the end of RunJob, P例外発生 or
    ''' P終了処理. Each of them sets the field to Nothing so the others skip it.
    ''' </summary>
    Private m_objTimer As System.Threading.Timer = Nothing
    ''' <summary>
    ''' Also keeps ticks from overlapping, since System.Threading.Timer can start a new callback
    ''' before the previous one returns.
    ''' </summary>
    Private ReadOnly m_objTickLock As New Object
    Private WithEvents MobjWaveEffect As AudioProcessing.AudioFacade = Nothing
    Public Event MessageReceived As MessageHandler
    Public Event ProgressReceived As ProgressHandler
    Private m_blnDisposed As Boolean

    '■メソッド
    Friend Function IsConverting() As Boolean
        Dim blnResult As Boolean = False
        Try
            If (Me.m_bytStatus And c_bytStatusRunning) <> 0 Then
                blnResult = True
            End If
        Catch ex As Exception
            Me.P例外発生(ex)
            Throw
        End Try
        Return blnResult
    End Function
    Friend Function IsConverting(ByVal strKey As String) As Boolean
        Dim blnResult As Boolean = False
        Try
            ' Matches only the job whose SearchKey equals strKey. m_typTags is Nothing until RunJob
            ' has been called.
            If strKey = m_typTags.SearchKey Then
                If (Me.m_bytStatus And c_bytStatusRunning) <> 0 Then
                    blnResult = True
                End If
            End If
        Catch ex As Exception
            Me.P例外発生(ex)
            Throw
        End Try
        Return blnResult
    End Function
    ''' <summary>
    ''' Only changes the flags and does not interrupt the file operation in progress. The current
    ''' stage leaves at its next per-file check with a partial list. P変換処理 then skips the remaining
    ''' stages because Running is gone, and RunJob reports キャンセル.
    ''' </summary>
    Friend Sub [Stop]()
        Try
            Me.m_bytStatus = c_bytStatusIdle Or c_bytStatusCancel
        Catch ex As Exception
            Me.P例外発生(ex)
            Throw
        End Try
    End Sub
    Friend Sub RunJob(ByVal typTags As TrackTags)
        Try
            ' Overwriting the status also drops any Cancel or Error bit left from an earlier job,
            ' so one instance can run several jobs in turn.
            Me.m_bytStatus = c_bytStatusRunning
            m_typTags = typTags

            'タイマーの設定
            Dim objCallback As System.Threading.TimerCallback
            objCallback = New System.Threading.TimerCallback(AddressOf L進捗通知)
            ' A due time of 0 fires the first tick at once, and ticks then repeat every 500 ms.
            ' While m_bytStage is Idle, a tick raises nothing.
            m_objTimer = New System.Threading.Timer(
              objCallback, Nothing, 0, 500)

            ' Runs synchronously. A failing stage is handled inside and leaves Error set instead
            ' of throwing out to here.
            Me.P変換処理()

            ' New ticks stop, and a tick already running ends, before the final status is raised,
            ' so a later tick cannot replace it with a stage message.
            If Me.m_objTimer IsNot Nothing Then
                SyncLock m_objTickLock
                    Me.m_bytStage = PipelineStage.Idle
                    Me.m_objTimer.Dispose()
                    Me.m_objTimer = Nothing
                End SyncLock
            End If

            ' Running is still set only if no stage failed and Stop was not called. The success
            ' message appends the current month and day, two digits each, in parentheses.
            If (Me.m_bytStatus And c_bytStatusRunning) <> 0 Then
                RaiseEvent ProgressReceived(
                  c_str正常終了 &
                  Now.ToString("'('MM月dd日')'"),
                  m_typTags.SearchKey)
                RaiseEvent MessageReceived(c_str予約終了)
            End If

            ' After Stop the status is 5, so only this branch runs. After an error the status is 9
            ' and neither branch runs, because P例外発生 has already raised エラー.
            If (Me.m_bytStatus And c_bytStatusCancel) <> 0 Then
                RaiseEvent ProgressReceived(
                  c_strキャンセル,
                  m_typTags.SearchKey)
                RaiseEvent MessageReceived(c_strキャンセルしました)
            End If

            ' Resets to Idle alone, so IsConverting reports false once the job is over.
            Me.m_bytStatus = c_bytStatusIdle

        Catch ex As Exception
            ' Reached when raising one of the final events throws, for example from a listener.
            ' P例外発生 then reports it as an error.
            Me.P例外発生(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The stage order matters. Splitting and normalizing work on WAVE files before encoding, and
    ''' the rename strips the tmp- prefix from both WAVE and MP3 names. The folder must exist before
    ''' the move, and the playlist lists the moved paths. Each stage's return value replaces
    ''' lstFiles, so a stage that leaves early hands on only the files it finished.
    ''' </summary>
    Private Sub P変換処理()
        Try
            ' Copies RecordedFiles into a new list, so the stages never change the caller's list.
            Dim lstFiles As New Collections.Generic.List(Of String)(
              m_typTags.RecordedFiles)

            ' The inner parentheses are needed. <> binds tighter than And, so this reads as
            ' ((status And Running) <> 0) And TimeSeparate. A stage that failed has already cleared
            ' Running through P例外発生, so every later stage is skipped.
            If (Me.m_bytStatus And c_bytStatusRunning) <> 0 And m_typTags.TimeSeparate Then
                lstFiles =
                  Me.F時間指定分割(lstFiles, m_typTags)
            End If

            If (Me.m_bytStatus And c_bytStatusRunning) <> 0 And m_typTags.SilentSeparate Then
                lstFiles =
                  Me.F無音検出分割(lstFiles, m_typTags)
            End If

            If (Me.m_bytStatus And c_bytStatusRunning) <> 0 And m_typTags.VolumeAdjust Then
                lstFiles =
                  Me.F音量自動調節(lstFiles)
            End If

            If (Me.m_bytStatus And c_bytStatusRunning) <> 0 And m_typTags.Mp3Compress Then
                lstFiles = Me.FMP3変換(lstFiles, m_typTags)
            End If

            If (Me.m_bytStatus And c_bytStatusRunning) <> 0 Then
                lstFiles =
                  Me.Fファイル名変更(lstFiles)
            End If

            If (Me.m_bytStatus And c_bytStatusRunning) <> 0 Then
                lstFiles = Me.F出力フォルダ作成(
                  lstFiles, m_typTags)
            End If

            If (Me.m_bytStatus And c_bytStatusRunning) <> 0 Then
                lstFiles = Me.Fファイル移動(
                  lstFiles, m_typTags)
            End If

            If (Me.m_bytStatus And c_bytStatusRunning) <> 0 And m_typTags.PlaylistCreate Then
                lstFiles = Me.Fプレイリスト作成(
                  lstFiles, m_typTags)
            End If

        Catch ex As Exception
            Me.P例外発生(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splits every file into pieces of typTags.SeparateTime minutes. The length goes to SplitBySeconds in
    ''' seconds as a Short, so anything above 546 minutes overflows (547 * 60 = 32820 &gt; 32767).
    ''' The overflow is caught below as a stage error and ends the pipeline.
    ''' </summary>
    Private Function F時間指定分割(ByVal lstFiles As Collections.Generic.List(Of String),
                                    ByVal typTags As TrackTags) As Collections.Generic.List(Of String)
        ' Builds the output in input order, with each file replaced by the pieces SplitBySeconds
        ' returns. A file that comes back as a single entry is not deleted, and that entry goes
        ' into the list.
        Dim lstResult As New Collections.Generic.List(Of String)
        Try
            Dim intCount As Integer = 0
            RaiseEvent MessageReceived(c_str時間指定分割開始)
            RaiseEvent MessageReceived(
              typTags.SeparateTime &
              c_str分ごとに分割します)

            m_bytStage = PipelineStage.TimeSplit
            m_strStageName = c_str時間指定分割

            For Each strWaveFile As String In lstFiles
                If (m_bytStatus And c_bytStatusCancel) <> 0 Then
                    ' Exit Try skips the closing messages and returns only the pieces gathered so
                    ' far.
                    Exit Try
                End If

                Dim strDir As String =
                  IO.Path.GetDirectoryName(strWaveFile)

                intCount += 1
                Me.m_strCount =
                  " [" & intCount.ToString & "/" & lstFiles.Count & "] "

                'WAVEの分割を行う
                Dim lstSplit As Collections.ArrayList =
                  MobjWaveEffect.SplitBySeconds(
                  strWaveFile,
                  CShort(typTags.SeparateTime * 60))

                '分割が必要なかったら続行
                If lstSplit.Count > 1 Then
                    My.Computer.FileSystem.DeleteFile(strWaveFile)
                End If

                For Each strSplitFile As String In lstSplit
                    lstResult.Add(strSplitFile)
                Next
            Next

            RaiseEvent MessageReceived(c_str時間指定分割終了)
            ' Reports the total number of pieces minus one. For example, two files cut into three
            ' pieces each give 6 - 1 = 5.
            RaiseEvent MessageReceived(c_str分割数は & (lstResult.Count - 1) & c_strです)
        Catch ex As Exception
            Me.P例外発生(ex)
        End Try
        Return lstResult
    End Function
    Private Function F無音検出分割(ByVal lstFiles As Collections.Generic.List(Of String),
              ByVal typTags As TrackTags) As Collections.Generic.List(Of String)

        ' Follows the same flow as F時間指定分割, but SplitOnSilence chooses the cut points from
        ' SliceTime and SliceVolume.
        Dim lstResult As New Collections.Generic.List(Of String)

        Try
            Dim intCount As Integer = 0
            RaiseEvent MessageReceived(c_str無音検出分割開始)

            m_bytStage = PipelineStage.SilenceSplit
            m_strStageName = c_str無音検出分割

            For Each strWaveFile As String In lstFiles
                If (m_bytStatus And c_bytStatusCancel) <> 0 Then
                    Exit Try
                End If

                intCount += 1
                Me.m_strCount =
                  " [" & intCount.ToString & "/" & lstFiles.Count & "] "

                'WAVEの分割を行う
                Dim lstSplit As Collections.ArrayList =
                  MobjWaveEffect.SplitOnSilence(strWaveFile,
                                         typTags.SliceTime, typTags.SliceVolume)

                '分割が必要なかったら続行
                If lstSplit.Count > 1 Then
                    My.Computer.FileSystem.DeleteFile(strWaveFile)
                End If

                For Each strSplitFile As String In lstSplit
                    lstResult.Add(strSplitFile)
                Next

            Next

            RaiseEvent MessageReceived(c_str無音検出分割終了)
            ' Uses the same count rule, total pieces minus one, so one file cut into four reports
            ' 3.
            RaiseEvent MessageReceived(c_str無音分割数は & (lstResult.Count - 1) & c_strです)
        Catch ex As Exception
            Me.P例外発生(ex)
        End Try
        Return lstResult
    End Function
    ''' <summary>
    ''' Writes each normalized copy as tmp-&lt;name&gt; beside its input and then deletes the input,
    ''' so the list comes back with prefixed paths. Fファイル名変更 later strips the prefix.
    ''' </summary>
    Private Function F音量自動調節(ByVal lstFiles As Collections.Generic.List(Of String)) As Collections.Generic.List(Of String)
        Dim lstResult As New Collections.Generic.List(Of String)
        Try
            Dim intCount As Integer = 0
            RaiseEvent MessageReceived(c_str音量自動調節開始)

            m_bytStage = PipelineStage.VolumeAdjust
            m_strStageName = c_str音量自動調節

            For Each strInFile As String In lstFiles
                If (m_bytStatus And c_bytStatusCancel) <> 0 Then
                    Exit Try
                End If

                '入力ファイルを取得、ディレクトリ、ファイル名を取得する
                Dim strDir As String = IO.Path.GetDirectoryName(strInFile)
                Dim strFileName As String = IO.Path.GetFileName(strInFile)
                ' For example, C:\rec\a.wav becomes C:\rec\tmp-a.wav.
                Dim strOutFile As String = IO.Path.Combine(strDir, c_strTmp & strFileName)

                RaiseEvent MessageReceived(c_str入力 & strInFile)
                RaiseEvent MessageReceived(c_str出力 & strOutFile)

                intCount += 1
                Me.m_strCount =
                  " [" & intCount.ToString & "/" & lstFiles.Count & "] "
                MobjWaveEffect.NormalizeFile(strInFile, strOutFile)
                ' The delete comes after NormalizeFile, so if normalizing throws, the input stays
                ' on disk and the stage ends with an error.
                My.Computer.FileSystem.DeleteFile(strInFile)

                lstResult.Add(strOutFile)

            Next

            RaiseEvent MessageReceived(c_str音量自動調節終了)

        Catch ex As Exception
            Me.P例外発生(ex)
        End Try
        Return lstResult
    End Function

    Private Function FMP3変換(ByVal lstFiles As Collections.Generic.List(Of String), ByVal typTags As TrackTags) As Collections.Generic.List(Of String)
        '戻り値
        Dim lstResult As New Collections.Generic.List(Of String)

        Try
            ' A cancel before any work returns an empty list without the start message.
            If (m_bytStatus And c_bytStatusCancel) <> 0 Then
                Return lstResult '中止
            End If
            Dim intCount As Integer = 0
            Dim intBitrate As Integer

            RaiseEvent MessageReceived(c_strMP3変換開始)
            m_bytStage = PipelineStage.Mp3Convert
            m_strStageName = c_strMP3変換

            'ビットレートの設定をする
            Select Case typTags.CompressedQuality
                Case c_bytMP3Mode0
                    intBitrate = c_intBitrateLow
                Case c_bytMP3Mode1
                    intBitrate = c_intBitrateLow
                Case c_bytMP3Mode2
                    intBitrate = c_intBitrateMid
                Case c_bytMP3Mode3
                    intBitrate = c_intBitrateMid
                Case c_bytMP3Mode4
                    intBitrate = c_intBitrateHigh
                Case c_bytMP3Mode5
                    intBitrate = c_intBitrateHigh
                Case Else
                    Throw New Exception(c_strMP3パラメータ不正)
            End Select

            For Each strWaveFile As String In lstFiles
                If (m_bytStatus And c_bytStatusCancel) <> 0 Then
                    Exit Try
                End If

                '事前にフォルダとファイル名に分割する
                Dim strDir As String = IO.Path.GetDirectoryName(strWaveFile)
                Dim strFileName As String = IO.Path.GetFileNameWithoutExtension(strWaveFile)

                Dim strMp3File As String
                ' Only the extension changes, so the MP3 lands beside its WAVE. For example,
                ' C:\rec\tmp-a.wav gives C:\rec\tmp-a.mp3.
                strMp3File = IO.Path.ChangeExtension(strWaveFile, c_strExtMp3)

                RaiseEvent MessageReceived(c_str入力 & strWaveFile)
                RaiseEvent MessageReceived(c_str出力 & strMp3File)

                intCount += 1
                Me.m_strCount =
                  " [" & intCount.ToString & "/" & lstFiles.Count & "] "
                MobjWaveEffect.EncodeMp3(strWaveFile, strMp3File, intBitrate)

                ' Unless WaveFileDelete is set, both the WAVE and the MP3 stay in the list and are moved
                ' and listed in the playlist together.
                If m_typTags.WaveFileDelete Then
                    My.Computer.FileSystem.DeleteFile(strWaveFile)
                Else
                    lstResult.Add(strWaveFile)
                End If

                ' The MP3 is added after its WAVE, so a kept WAVE always comes just before its MP3
                ' in the moved list and in the playlist.
                lstResult.Add(strMp3File)

            Next

            RaiseEvent MessageReceived(c_strMP3変換終了)

        Catch ex As Exception
            Me.P例外発生(ex)
        End Try
        Return lstResult
    End Function
    ''' <summary>
    ''' Deletes the entries whose extension equals .wav under an exact string comparison, and
    ''' returns the rest in their original order. Each deletion is logged.
    ''' </summary>
    Private Function FWAVE削除(ByVal lstFiles As Collections.Generic.List(Of String)) As Collections.Generic.List(Of String)
        Dim lstResult As New Collections.Generic.List(Of String)

        Try
            RaiseEvent MessageReceived(c_strWAVE削除開始)
            For Each strFile As String In lstFiles
                If (m_bytStatus And c_bytStatusCancel) <> 0 Then
                    Exit Try
                End If

                If IO.Path.GetExtension(strFile) = c_strExtWav Then
                    IO.File.Delete(strFile)
                    RaiseEvent MessageReceived(c_str削除 & strFile)
                Else
                    lstResult.Add(strFile)
                End If
            Next

            RaiseEvent MessageReceived(c_strWAVE削除終了)
        Catch ex As Exception
            Me.P例外発生(ex)
        End Try
        Return lstResult
    End Function
    ''' <summary>
    ''' Hands back the same List object it received. Its only effect is that OutPath\Title exists
    ''' afterwards. A cancel returns an empty list instead.
    ''' </summary>
    Private Function F出力フォルダ作成(ByVal lstFiles As Collections.Generic.List(Of String), ByVal typTags As TrackTags) As Collections.Generic.List(Of String)
        Dim lstResult As New Collections.Generic.List(Of String)

        Try
            If (m_bytStatus And c_bytStatusCancel) <> 0 Then
                Exit Try '中止
            End If

            Dim strOutDir As String
            RaiseEvent MessageReceived(c_str出力フォルダ作成開始)
            ' The output folder is OutPath\Title. Fファイル移動 and Fプレイリスト作成 build the same path and must
            ' stay in step with this one.
            strOutDir = IO.Path.Combine(typTags.OutPath,
                                      typTags.Title)

            RaiseEvent MessageReceived(strOutDir)

            '出力フォルダがあるか探す
            If IO.Directory.Exists(strOutDir) Then
                'すでにあったらやることなし
                RaiseEvent MessageReceived(c_str出力フォルダ存在)
            Else
                'まだなかったらつくる
                My.Computer.FileSystem.CreateDirectory(strOutDir)
                RaiseEvent MessageReceived(c_str出力フォルダ作成終了)
            End If

            lstResult = lstFiles

        Catch ex As Exception
            Me.P例外発生(ex)
        End Try
        Return lstResult
    End Function
    ''' <summary>
    ''' Moves each file into OutPath\Title under its own file name and returns the destination
    ''' paths, which Fプレイリスト作成 then reads.
    ''' </summary>
    Private Function Fファイル移動(ByVal lstFiles As Collections.Generic.List(Of String), ByVal typTags As TrackTags) As Collections.Generic.List(Of String)
        Dim lstResult As New Collections.Generic.List(Of String)

        Try
            Dim intCount As Integer = 0
            Dim strOutDir As String
            RaiseEvent MessageReceived(c_strファイル移動開始)
            m_bytStage = PipelineStage.FileMove
            m_strStageName = c_strファイル移動

            strOutDir = IO.Path.Combine(typTags.OutPath,
                                        typTags.Title)

            For Each strSourceFile As String In lstFiles
                If (m_bytStatus And c_bytStatusCancel) <> 0 Then
                    Exit Try
                End If

                Dim strFileName As String = IO.Path.GetFileName(strSourceFile)
                intCount += 1
                Me.m_strCount =
                  " [" & intCount.ToString & "/" & lstFiles.Count & "] "

                Dim strDestFile As String = IO.Path.Combine(strOutDir, strFileName)

                RaiseEvent MessageReceived(c_str移動元 & strSourceFile)
                RaiseEvent MessageReceived(c_str移動先 & strDestFile)
                ' This MoveFile overload does not overwrite. A file of the same name already in
                ' the output folder makes it throw, and P例外発生 ends the job with the remaining
                ' files left where they are.
                My.Computer.FileSystem.MoveFile(strSourceFile, strDestFile)
                lstResult.Add(strDestFile)
            Next
            RaiseEvent MessageReceived(c_strファイル移動終了)
        Catch ex As Exception
            Me.P例外発生(ex)
        End Try
        Return lstResult
    End Function
    Private Function Fファイル名変更(ByVal lstFiles As Collections.Generic.List(Of String)) As Collections.Generic.List(Of String)
        Dim lstResult As New Collections.Generic.List(Of String)

        Try
            RaiseEvent MessageReceived(c_strファイル名変更開始)

            For Each strOldName As String In lstFiles
                If (m_bytStatus And c_bytStatusCancel) <> 0 Then
                    Exit Try
                End If

                Dim strNewName As String
                ' Replace removes every occurrence of tmp- in the file name, not in the folders
                ' above it. Files without the prefix keep their name.
                strNewName = New System.Text.StringBuilder(strOldName).Replace(c_strTmp, String.Empty, strOldName.Length - IO.Path.GetFileName(strOldName).Length, IO.Path.GetFileName(strOldName).Length).ToString
                RaiseEvent MessageReceived(c_str変更前 & strOldName)
                RaiseEvent MessageReceived(c_str変更後 & strNewName)

                If strOldName = strNewName Then
                    RaiseEvent MessageReceived(c_str同名)
                Else
                    ' RenameFile takes a bare name, not a path, so the file stays in its folder.
                    ' An existing file with the new name makes it throw, which ends the job as an
                    ' error.
                    My.Computer.FileSystem.RenameFile(strOldName, IO.Path.GetFileName(strNewName))
                End If
                ' The new path is added in both branches, so the list keeps exactly one entry per
                ' input file.
                lstResult.Add(strNewName)

            Next

            RaiseEvent MessageReceived(c_strファイル名変更終了)

        Catch ex As Exception
            Me.P例外発生(ex)
        End Try
        Return lstResult
    End Function
    Private Function Fプレイリスト作成(ByVal lstFiles As Collections.Generic.List(Of String), ByVal typTags As TrackTags) As Collections.Generic.List(Of String)
        Dim lstResult As New Collections.Generic.List(Of String)

        Try
            If (m_bytStatus And c_bytStatusCancel) <> 0 Then
                Exit Try '中止
            End If

            Dim objEncoding As System.Text.Encoding
            Dim sbPlaylist As System.Text.StringBuilder
            Dim strFileName As String
            Dim strPlaylistPath As String

            'プレイリスト作成
            RaiseEvent MessageReceived(c_strプレイリスト作成開始)
            ' This encoding is passed to WriteAllText, so the playlist text, Japanese file names
            ' included, is written as Shift-JIS.
            objEncoding = System.Text.Encoding.GetEncoding("Shift-JIS")

            'プレイリスト作成
            sbPlaylist = New System.Text.StringBuilder
            For Each strFile As String In lstFiles
                ' Entries are bare file names, each ending in CRLF. They resolve because the
                ' playlist is written into the same folder the files were moved to.
                sbPlaylist.Append(IO.Path.GetFileName(strFile) & vbCrLf)
            Next
            Dim strOutDir As String = IO.Path.Combine(typTags.OutPath,
                                                  typTags.Title)
            ' The playlist is named after the first file with the extension .m3u, so a.wav gives
            ' a.m3u. An empty list makes lstFiles(0) throw, and the stage reports an error.
            strFileName = IO.Path.ChangeExtension(IO.Path.GetFileName(lstFiles(0)), c_strExtM3u)

            strPlaylistPath = IO.Path.Combine(strOutDir, strFileName)
            RaiseEvent MessageReceived(strPlaylistPath)
            ' Append is False, so an existing playlist of the same name is overwritten.
            My.Computer.FileSystem.WriteAllText(strPlaylistPath,
                                              sbPlaylist.ToString, False, objEncoding)
            lstResult = lstFiles

            RaiseEvent MessageReceived(c_strプレイリスト作成終了)

        Catch ex As Exception
            Me.P例外発生(ex)
        End Try
        Return lstResult
    End Function

    ''' <summary>
    ''' Clamps the value to the maximum and turns 0 of 0 into 0 of 100, so a zero maximum with a
    ''' non-negative value gives 0%. CLng rounds to the nearest integer. For example, 2 of 3 is
    ''' 66.67 and gives "67%", and 150 of 100 gives "100%".
    ''' </summary>
    Private Function Fパーセント(ByVal lng値 As Long, ByVal lng最大 As Long) As String
        Fパーセント = String.Empty
        Try
            If lng値 > lng最大 Then
                lng値 = lng最大
            End If
            If lng値 = 0 And lng最大 = 0 Then
                lng値 = 0
                lng最大 = 100
            End If
            Fパーセント = CLng(lng値 / lng最大 * 100).ToString &
                                 c_strPercent
        Catch ex As Exception
            Me.P例外発生(ex)
        End Try
        Return Fパーセント
    End Function

    '■タイマー
    Private Sub L進捗通知(state As Object)
        ' A tick in any stage not listed below, Idle included, leaves through Exit Sub. That still
        ' releases the lock and raises nothing.
        SyncLock m_objTickLock
        Try
            Dim strMessage As String
            Select Case m_bytStage
                Case PipelineStage.SilenceSplit
                    strMessage = m_strStageName & m_strCount &
                                  MobjWaveEffect.GetProgress().ToString("000'%'")
                Case PipelineStage.TimeSplit
                    strMessage = m_strStageName & m_strCount &
                                  MobjWaveEffect.GetProgress().ToString("000'%'")
                Case PipelineStage.VolumeAdjust
                    strMessage = m_strStageName & m_strCount &
                                  MobjWaveEffect.GetProgress().ToString("000'%'")
                Case PipelineStage.Mp3Convert
                    strMessage = m_strStageName & m_strCount &
                                  MobjWaveEffect.GetProgress().ToString("000'%'")
                Case PipelineStage.FileMove
                    ' A file move reports only the stage name and the file counter, with no
                    ' percentage.
                    strMessage = m_strStageName & m_strCount
                Case Else
                    Exit Sub
            End Select
            ' Any exception while building or raising the tick, including one thrown by a
            ' listener, is swallowed by the empty Catch below, so the timer keeps firing.
            RaiseEvent ProgressReceived(
              strMessage,
              m_typTags.SearchKey)
        Catch

        End Try
        End SyncLock
    End Sub

    '■例外処理
    Private Sub P例外発生(ex As Exception)
        ' Disposes the timer so that further ticks stop, then raises エラー and logs the message with
        ' its stack trace. It then replaces the status with Idle|Error (9), which clears Running,
        ' so P変換処理 skips the remaining stages and RunJob skips its success and cancel reports. The
        ' empty Catch keeps a failure in here from being thrown out of the error path.
        Try
            If m_objTimer IsNot Nothing Then
                m_objTimer.Dispose()
                m_objTimer = Nothing
            End If
            RaiseEvent ProgressReceived(
              c_strエラー,
              m_typTags.SearchKey)
            RaiseEvent MessageReceived(
              ex.Message & vbCrLf & ex.StackTrace)
            m_bytStatus = c_bytStatusIdle Or
                          c_bytStatusError
        Catch
        End Try
    End Sub


    '■初期化と後処理
    Private Sub P初期化()
        ' The status starts at Idle (1), so IsConverting stays false until RunJob. The AudioFacade
        ' created here serves every job run on this instance.
        Try
            m_typTags = Nothing
            MobjWaveEffect = New AudioProcessing.AudioFacade
            m_bytStatus = c_bytStatusIdle
        Catch ex As Exception
            RaiseEvent MessageReceived(
                ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the status, then releases the timer and the AudioFacade. The AudioFacade is disposed
    ''' only here.
    ''' </summary>
    Private Sub P終了処理()
        Try
            m_bytStatus = c_bytStatusIdle
            If m_objTimer IsNot Nothing Then
                m_objTimer.Dispose()
                m_objTimer = Nothing
            End If

            If MobjWaveEffect IsNot Nothing Then
                MobjWaveEffect.Dispose()
                MobjWaveEffect = Nothing
            End If

        Catch ex As Exception
            RaiseEvent MessageReceived(
                ex.Message & vbCrLf & ex.StackTrace)
        End Try
    End Sub

    '■コンストラクタ
    Sub New()
        Me.P初期化()
    End Sub
    '■Dispose
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' m_blnDisposed is set even when disposing is False, so later calls do nothing.
        If Not Me.m_blnDisposed Then
            If disposing Then
                'マネージ状態を破棄します (マネージ オブジェクト)
                Me.P終了処理()
            End If
        End If
        Me.m_blnDisposed = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(disposing:=True)
        System.GC.SuppressFinalize(Me)
    End Sub

#Region "TYPEDEFS"
    '■型定義
    Public Enum PipelineStage As Byte
        Idle = 0
        Starting = 1
        TimeSplit = 2
        SilenceSplit = 3
        Mp3Convert = 4
        WaveDelete = 5
        VolumeAdjust = 6
        FileMove = 7
    End Enum
    ''' <summary>
    ''' Carries the log lines: stage start and end notices, input and output paths, and exception
    ''' text with its stack trace.
    ''' </summary>
    Public Delegate Sub MessageHandler(ByVal strMessage As String)
    ''' <summary>
    ''' strKey is the job's SearchKey. Listeners use it to tell jobs apart, and IsConverting(strKey)
    ''' matches against it.
    ''' </summary>
    Public Delegate Sub ProgressHandler(
        ByVal strMessage As String, ByVal strKey As String)
#End Region


End Class
End Namespace
