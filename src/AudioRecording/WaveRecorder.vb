' Records sound-card audio into WAV files for one TrackTags target at a time. Start blocks until
' the target's end time passes, or until a cancel or error changes the state. Start picks the
' sample format from WaveQuality, names the file from the current time under WorkPath and starts
' the AudioRecorder, then polls every 500 ms. When the recorder reports its size limit, fpOverUnit
' continues in a new file, so one recording can yield several paths, handed over through
' RecordedFiles. Progress, errors and completion go out through three events, and bytState, shared
' by Start, Cancel, fpException and IsRecording, coordinates them.
Option Explicit On
Option Strict On

Imports Recording

Namespace AudioRecording
''' <summary>
''' 録音終了ワンショットタイマー
''' </summary>
Partial Friend Class WaveRecorder
    Implements IDisposable

    '状態
    Private Const cInitial As Byte = 0 '初期
    ''' <summary>
    ''' States are small integers, and bytState can also carry flag bits from the group below ORed
    ''' onto cWait, such as cWait Or fCancel = 5 and cWait Or fError = 9.
    ''' </summary>
    Private Const cWait As Byte = 1 '待機
    Private Const cBusy As Byte = 2 '実行中
    Private Const cStop As Byte = 3 '停止
    Private Const cCancel As Byte = 4 'キャンセル中
    Private Const cError As Byte = 5 'エラー

    'サウンドカード設定パラメータ
    Private Const SampleBits As Short = 16S
    ''' <summary>
    ''' These rates are paired with mono or stereo by the WaveQuality code in Start.
    ''' </summary>
    Private Const FreqLow As Integer = 22050
    Private Const FreqMiddle As Integer = 44100
    Private Const FreqHigh As Integer = 48000
    Private Const ChannelMono As Short = 1S
    Private Const ChannelStereo As Short = 2S

    'メッセージ
    Private Const MessageOutOfParam As String = "指定外のWAVEパラメータです"
    ''' <summary>
    ''' Raised through MessageRaised when fpOverUnit moves recording into a new file.
    ''' </summary>
    Private Const MessageOverUnit As String = "録音ファイル容量が2GBになりました。録音は続行します"
    Private Const MessageWavFileExtension As String = ".wav"
    ''' <summary>
    ''' File names use this format, so names differ only when starts are in different minutes.
    ''' </summary>
    Private Const MessageFormatWavFileDate As String = "yyyy年MM月dd日HH時mm分"
    Private Const MessageError As String = "エラー"
    Private Const MessageCancel As String = "キャンセル"
    Private Const MessageNowRecording As String = "録音中"
    Private Const MessageEndRecording As String = "録音終了･変換待ち"
    Private Const MessageCanceled As String = "キャンセルしました"
    Private Const MessageBeginRecording As String = "録音を開始します"
    Private Const MessageEndTime As String = "録音終了時刻は"
    Private Const MessageEnd As String = "です"
    Private Const MessageEndedRecording As String = "録音が終了しました"

    'フラグ
    Private Const fConversion As Byte = &H1 '変換済み
    ''' <summary>
    ''' fRecording has the same value as cBusy (2), so when the wait loop ends by time with bytState
    ''' still cBusy, Start's fRecording test passes and the completion events are raised.
    ''' </summary>
    Private Const fRecording As Byte = &H2 '録音済み
    Private Const fCancel As Byte = &H4 'キャンセル
    Private Const fError As Byte = &H8 'エラー･中断

    ''' <summary>
    ''' Holds one state value, optionally ORed with flag bits; Start's wait loop runs only while it
    ''' equals cBusy exactly.
    ''' </summary>
    Private bytState As Byte = cWait
    ''' <summary>
    ''' The target of the latest Start; Nothing until Start is first called.
    ''' </summary>
    Private typTarget As TrackTags = Nothing
    ''' <summary>
    ''' Paths written for the current Start, in the order they were opened.
    ''' </summary>
    Private arrRecNames As List(Of String) = Nothing


    ''' <summary>
    ''' Declared WithEvents so fpOverUnit and fpRecError can attach to its SizeLimitReached and
    ''' ErrorOccurred events through Handles clauses.
    ''' </summary>
    Private WithEvents MobjRec As AudioRecorder = Nothing

    ''' <summary>
    ''' 画面表示用デリゲート
    ''' </summary>
    ''' <param name="strMessage"></param>
    Public Delegate Sub MessageHandler(ByVal strMessage As String)

    ''' <summary>
    ''' ラベル表示用デリゲート
    ''' </summary>
    ''' <param name="strMessage"></param>
    ''' <param name="strKey"></param>
    Public Delegate Sub StatusHandler(ByVal strMessage As String, ByVal strKey As String)

    ''' <summary>
    ''' WAV変換用デリゲート
    ''' </summary>
    ''' <param name="objParam"></param>
    Public Delegate Sub CompletedHandler(ByVal objParam As TrackTags)

    ''' <summary>
    ''' 画面表示用メソッドメソッド
    ''' </summary>
    ''' <remarks></remarks>
    Public Event MessageRaised As MessageHandler

    ''' <summary>
    ''' ラベル表示用メソッド
    ''' </summary>
    ''' <remarks></remarks>
    Public Event StatusRaised As StatusHandler

    ''' <summary>
    ''' WAV変換メソッド
    ''' </summary>
    ''' <remarks></remarks>
    Public Event CompletedRaised As CompletedHandler

    ''' <summary>
    ''' 録音中確認
    ''' </summary>
    ''' <returns></returns>
    Friend Function IsRecording() As Boolean

        ' Stays False when there is no recorder or when any exception is raised, because errors go
        ' to fpException.
        Dim blnResult As Boolean = False

        Try

            ' This tests only the cBusy bit of bytState, not an exact state value.
            If (MobjRec IsNot Nothing) _
            AndAlso ((bytState And cBusy) <> 0) Then

                blnResult = True

            End If

        Catch ex As Exception

            fpException(ex)

        End Try

        Return blnResult

    End Function

    ''' <summary>
    ''' 録音中確認
    ''' </summary>
    ''' <returns></returns>
    Friend Function IsRecording(ByVal strName As String) As Boolean

        Dim blnResult As Boolean = False

        Try

            ' Also requires strName to match the SearchKey of the target from the latest Start, so
            ' callers can ask about one particular target.
            If (MobjRec IsNot Nothing) _
            AndAlso (((bytState And cBusy) <> 0) _
            And (strName = typTarget.SearchKey)) Then

                blnResult = True

            End If

        Catch ex As Exception

            fpException(ex)

        End Try

        Return blnResult

    End Function

    ''' <summary>
    ''' 録音キャンセル
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Cancel()

        Try

            ' Setting 1 Or 4 = 5 ends Start's wait at its next check because 5 is not cBusy; Start
            ' then reports the cancel (5 And fCancel is nonzero) and skips completion (5 And
            ' fRecording is 0).
            bytState = cWait Or fCancel

        Catch ex As Exception

            fpException(ex)

        End Try

    End Sub

    ''' <summary>
    ''' 録音開始
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub Start(ByVal objTarget As TrackTags)

        Try

            ' Set before any setup, so IsRecording reports true during setup; if setup throws,
            ' fpException replaces it with the error state.
            bytState = cBusy
            ' The list created in fpNew is reused, so paths from an earlier Start are dropped
            ' here.
            arrRecNames.Clear()

            typTarget = objTarget

            'サウンドカード設定パラメータをセット

            Select Case typTarget.WaveQuality

                ' Even codes select mono and odd codes stereo, with 0–1 at 22050 Hz, 2–3 at 44100
                ' Hz and 4–5 at 48000 Hz; for example, code 3 gives 44100 Hz stereo at 16 bits.
                Case 0
                    '22050Hz / mono / 16bits

                    MobjRec.BitsPerSample = SampleBits
                    MobjRec.ChannelCount = ChannelMono
                    MobjRec.SampleRate = FreqLow

                Case 1
                    '22050Hz / stereo / 16bits

                    MobjRec.BitsPerSample = SampleBits
                    MobjRec.ChannelCount = ChannelStereo
                    MobjRec.SampleRate = FreqLow

                Case 2
                    '44100Hz / mono / 16bits

                    MobjRec.BitsPerSample = SampleBits
                    MobjRec.ChannelCount = ChannelMono
                    MobjRec.SampleRate = FreqMiddle

                Case 3
                    '44100Hz / stereo / 16bits

                    MobjRec.BitsPerSample = SampleBits
                    MobjRec.ChannelCount = ChannelStereo
                    MobjRec.SampleRate = FreqMiddle

                Case 4
                    '48000Hz / mono / 16bits

                    MobjRec.BitsPerSample = SampleBits
                    MobjRec.ChannelCount = ChannelMono
                    MobjRec.SampleRate = FreqHigh

                Case 5
                    '48000Hz / stereo / 16bits

                    MobjRec.BitsPerSample = SampleBits
                    MobjRec.ChannelCount = ChannelStereo
                    MobjRec.SampleRate = FreqHigh

                Case Else

                    ' Any other code ends Start through the catch, before the recorder starts or
                    ' any path is stored.
                    Throw New Exception(MessageOutOfParam)

            End Select

            '録音フラグセット
            MobjRec.Flags = typTarget.DeviceId

            '録音データセット
            Dim strWav As String = IO.Path.Combine( _
                                    path1:=typTarget.WorkPath, _
                                    path2:=Now.ToString(MessageFormatWavFileDate)) _
                                    & MessageWavFileExtension

            ' The first path is stored before recording begins, so it comes first in arrRecNames,
            ' and fpOverUnit appends later parts after it.
            MobjRec.OutputPath = strWav

            Me.arrRecNames.Add(strWav)

            '録音開始
            MobjRec.StartRecording()

            RaiseEvent MessageRaised(MessageBeginRecording)
            ' EndTime is the scheduled end time, and the wait loop below runs until
            ' it passes.
            RaiseEvent MessageRaised(MessageEndTime + typTarget.EndTime.ToShortTimeString + MessageEnd)
            RaiseEvent StatusRaised(MessageNowRecording, typTarget.SearchKey)

            '録音終了時刻まで待機
            While (Now <= typTarget.EndTime) _
            And (bytState = cBusy)
                ' DoEvents lets pending form messages run during this loop, so a Cancel call from
                ' the form can change bytState and end the wait.
                Windows.Forms.Application.DoEvents()
                ' With a 500 ms sleep, the end time and state are checked, and the status is
                ' refreshed, about twice per second.
                Threading.Thread.Sleep(500)
                RaiseEvent StatusRaised(MessageNowRecording, typTarget.SearchKey)
            End While

            '録音終了
            MobjRec.Stop()
            ' RecordedFiles receives every file path, so the completion handler gets all parts of a
            ' recording that was split at 2 GB.
            typTarget.RecordedFiles = Me.arrRecNames.ToArray()

            '結果表示
            If (bytState And fRecording) <> 0 Then
                RaiseEvent StatusRaised(MessageEndRecording, typTarget.SearchKey)
                RaiseEvent MessageRaised(MessageEndedRecording)
                ' This is raised only after RecordedFiles has been filled.
                RaiseEvent CompletedRaised(typTarget)
            End If

            ' After an error (state 9), neither this test nor the fRecording test passes, so only
            ' the error status from fpException is shown.
            If (bytState And fCancel) <> 0 Then
                RaiseEvent StatusRaised(MessageCancel, typTarget.SearchKey)
                RaiseEvent MessageRaised(MessageCanceled)
            End If

            '待機状態に戻す
            bytState = cWait

        Catch ex As Exception

            ' An exception here, such as from an invalid WaveQuality, leaves bytState at cWait Or
            ' fError, since the reset to cWait above is skipped.
            Me.fpException(ex)

        End Try

    End Sub

    '1つのファイルで2GBを超えた場合にスレッドが落ちるため再開
    Private Sub fpOverUnit(ByVal sender As Object, ByVal e As EventArgs) _
                Handles MobjRec.SizeLimitReached

        ' Runs while Start is still waiting. It stops the full file and opens a new one under the
        ' same WorkPath, then restarts. The new path is appended to the list that Start later
        ' copies into RecordedFiles.
        Try

            '録音データセット

            MobjRec.Stop()

            Dim strNew As String = IO.Path.Combine( _
                                    path1:=typTarget.WorkPath, _
                                    path2:=Now.ToString(MessageFormatWavFileDate)) _
                                    & MessageWavFileExtension

            MobjRec.OutputPath = strNew

            Me.arrRecNames.Add(strNew)

            '録音開始
            MobjRec.StartRecording()

            ' Tells the user that recording goes on in the new file.
            RaiseEvent MessageRaised(MessageOverUnit)

        Catch ex As Exception

            Me.fpException(ex)

        End Try

    End Sub

    Private Sub fpRecError(ByVal ex As Exception) _
            Handles MobjRec.ErrorOccurred

        ' Forwards recorder errors to fpException, whose state change also ends Start's wait loop;
        ' the empty catch keeps any failure from returning into the recorder's event.
        Try

            Me.fpException(ex)

        Catch inEx As Exception

        End Try

    End Sub

    Private Sub fpException(ByVal ex As Exception)

        Try

            ' The status uses the key of the latest target, and the message holds the exception
            ' text followed by its stack trace.
            RaiseEvent StatusRaised(MessageError, typTarget.SearchKey)
            RaiseEvent MessageRaised(ex.Message & vbCrLf & ex.StackTrace)

            ' 9 differs from cBusy, so a running wait loop in Start stops at its next check.
            bytState = cWait Or fError

        Catch inEx As Exception

        End Try

    End Sub

#Region " コンストラクタ・デストラクタ群 "

    Private Sub fpNew()

        Try

            ' Must run before Start, which uses MobjRec and arrRecNames without creating them.
            Me.typTarget = Nothing
            Me.MobjRec = New AudioRecorder
            Me.arrRecNames = New List(Of String)

            bytState = cWait

        Catch ex As Exception

        End Try

    End Sub

    Private Sub fpDispose()

        Try

            ' Start needs both references, so this object cannot record after this runs.
            If Me.MobjRec IsNot Nothing Then
                Me.MobjRec.Dispose()
                Me.MobjRec = Nothing
            End If
            Me.arrRecNames = Nothing

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        Me.fpNew()

    End Sub


    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        ' blnDisposedValue makes repeated calls do nothing, and cleanup runs only when disposing
        ' is True, as when called from the public Dispose.
        If blnDisposedValue = False Then

            If disposing Then

                Me.fpDispose()

            End If

        End If

        blnDisposedValue = True

    End Sub

#Region " IDisposable Support "

    Private blnDisposedValue As Boolean
    ' 重複する呼び出しを検出するには
    ' IDisposable

    ''' <summary>
    ''' 明示的なDispose関数
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        '  このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' Tells the garbage collector not to finalize this instance, since cleanup has already
        ' run.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#End Region

End Class
End Namespace
