' Records audio input to a WAV file with NAudio, keeping the data under a byte cap just below 2
' GB. StartRecording builds a WaveInEvent with the configured sample rate, bit depth and channel
' count, opens a WaveFileWriter on OutputPath and starts capture. Each DataAvailable buffer is
' appended and flushed until the running byte count would pass the cap; capture then stops and
' SizeLimitReached fires. Stop and Dispose both go through CaptureAbort to stop capture and close
' the file. Failures in starting, stopping and buffer handling are reported through ErrorOccurred
' rather than thrown.
Imports NAudio.Wave
Imports NAudio.Wave.SampleProviders

Namespace Recording
    ''' <summary>
    ''' WAV形式で録音するクラス
    ''' </summary>
    Partial Public Class AudioRecorder
        Implements IDisposable

#Region "定数"
        '2GBからWAVEファイルのヘッダのサイズを引いた値を設定する
        '本来は2*1024*1024*1024-1だが、WAVEのヘッダが付与されるので、多少小さい値で保険をかける。
        Private Const cnsMaxByte As Long = 2147483603
#End Region
#Region "変数"
        ''' <summary>
        ''' Assigned by StartRecording and cleared by CaptureAbort; IsRecording reports on the
        ''' presence of this field and the writer below.
        ''' </summary>
        Private objWaveIn As WaveInEvent = Nothing
        Private objWaveFile As WaveFileWriter = Nothing
        Private strFilePath As String = String.Empty
        Private intSamplingRate As Integer = 44100
        Private intbps As Integer = 16
        Private intChannels As Integer = 2
        Private mbyteBufferMillisec As Byte
        ''' <summary>
        ''' Bytes written to the current file; reset by StartRecording and compared with cnsMaxByte
        ''' before each write.
        ''' </summary>
        Private mlongRecordingSize As Long
        '2つのメソッドが存在すると判断された為、フラグによる制御にて対応
        Private mblnDisposed As Boolean = False
#End Region
#Region "プロパティ"
        Public Property Flags() As Byte
            Get
                Return mbyteBufferMillisec
            End Get
            Set(value As Byte)
                mbyteBufferMillisec = value
            End Set
        End Property
        ''' <summary>
        ''' 保存する時のWAVEファイル名
        ''' </summary>
        Public Property OutputPath() As String
            Get
                Return strFilePath
            End Get
            Set(value As String)
                strFilePath = value
            End Set
        End Property
        ''' <summary>
        ''' SampleRate, BitsPerSample and ChannelCount are read only when StartRecording builds the
        ''' WaveFormat, so changes during a recording affect only the next file.
        ''' </summary>
        Public Property SampleRate() As Integer
            Get
                Return intSamplingRate
            End Get
            Set(value As Integer)
                intSamplingRate = value
            End Set
        End Property
        Public Property BitsPerSample() As Integer
            Get
                Return intbps
            End Get
            Set(value As Integer)
                intbps = value
            End Set
        End Property
        Public Property ChannelCount() As Integer
            Get
                Return intChannels
            End Get
            Set(value As Integer)
                intChannels = value
            End Set
        End Property
#End Region
#Region "メソッド"

        ''' <summary>
        ''' 録音サウンドバッファの状態を確認
        ''' </summary>
        Public Function IsRecording() As Boolean
            Dim blnResult As Boolean = False
            Try
                ' Returns True if either object is still present, including after a start that
                ' failed partway or a size-limit stop not yet followed by Stop.
                If objWaveIn IsNot Nothing Or objWaveFile IsNot Nothing Then
                    blnResult = True
                End If
            Catch ex As Exception
                RaiseEvent ErrorOccurred(ex)
            End Try
            Return blnResult
        End Function

        ''' <summary>
        ''' 録音開始
        ''' </summary>
        Public Sub StartRecording()
            ' Objects created before a failure stay assigned until Stop or Dispose releases them.
            Try
                mlongRecordingSize = 0
                'WAVE録音クラスの作成
                objWaveIn = New WaveInEvent()
                'サウンドデータの入力のイベントを追加
                AddHandler objWaveIn.DataAvailable, AddressOf Me.objWave_DataAvailable
                'フォーマットの設定
                objWaveIn.WaveFormat = New WaveFormat(intSamplingRate, intbps, intChannels)
                'WAVEファイルの作成
                objWaveFile = New WaveFileWriter(strFilePath, objWaveIn.WaveFormat)
                '録音開始
                objWaveIn.StartRecording()
            Catch ex As Exception
                RaiseEvent ErrorOccurred(ex)
            End Try
        End Sub

        ''' <summary>
        ''' 録音停止
        ''' </summary>
        Public Sub [Stop]()
            Try
                CaptureAbort()
            Catch ex As Exception
                RaiseEvent ErrorOccurred(ex)
            End Try
        End Sub

        ''' <summary>
        ''' サウンドバッファデータの入力データの入力
        ''' </summary>
        ''' <param name="sender"></param>
        ''' <param name="e"></param>
        Private Sub objWave_DataAvailable(ByVal sender As Object, ByVal e As WaveInEventArgs)
            Try

                ' A buffer is rejected whole if it would push the total past the cap. Example:
                ' with 2,147,480,000 bytes written and a 17,640-byte buffer, the sum 2,147,497,640
                ' exceeds 2,147,483,603, so that buffer is dropped and capture stops.
                If mlongRecordingSize + e.BytesRecorded > cnsMaxByte Then
                    '録音のサイズオーバーの場合、録音を停止
                    objWaveIn.StopRecording()

                    ' Only capture is stopped here; the writer stays open until Stop or Dispose
                    ' calls CaptureAbort.
                    RaiseEvent SizeLimitReached(sender, e) 'イベントをユーザーに通知
                Else
                    'ファイルに保存
                    mlongRecordingSize += e.BytesRecorded
                    objWaveFile.Write(e.Buffer, 0, e.BytesRecorded)
                    'フラッシュ
                    objWaveFile.Flush()
                End If
            Catch ex As Exception
                RaiseEvent ErrorOccurred(ex)
            End Try
        End Sub

        ''' <summary>
        ''' 録音を止めてWAVEファイルを閉じる (ヘッダに最終の長さが書かれる)
        ''' </summary>
        Private Sub CaptureAbort()
            ' Capture is stopped before the writer is closed, and both fields are set to Nothing,
            ' so repeated calls do nothing and IsRecording then returns False.
            If objWaveIn IsNot Nothing Then
                objWaveIn.StopRecording()
                objWaveIn.Dispose()
                objWaveIn = Nothing
            End If
            If objWaveFile IsNot Nothing Then
                objWaveFile.Dispose()
                objWaveFile = Nothing
            End If
        End Sub

#End Region
#Region "Dispose処理"
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            ' The flag is set even when disposing is False, so only a first call with disposing
            ' True releases the recording.
            If Not mblnDisposed Then
                If disposing Then
                    '解放処理
                    CaptureAbort()
                End If
            End If
            mblnDisposed = True
        End Sub

        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
#Region "イベント"
        ''' <summary>
        ''' Handlers of SizeLimitReached receive the capture device as sender and the rejected
        ''' buffer's WaveInEventArgs as e.
        ''' </summary>
        Public Delegate Sub SizeLimitHandler(ByVal sender As Object, ByVal e As EventArgs)
        Public Delegate Sub RecordingErrorHandler(ByVal ex As Exception)
        ''' <summary>
        ''' サイズオーバー発生
        ''' </summary>
        Public Event SizeLimitReached As SizeLimitHandler
        ''' <summary>
        ''' 録音の例外発生の通知
        ''' </summary>
        Public Event ErrorOccurred As RecordingErrorHandler
#End Region

    End Class
End Namespace
