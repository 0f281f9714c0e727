' Converts an audio file to MP3 through NAudio's AudioFileReader and LameMP3FileWriter,
' synchronously on the caller's thread. Encode marks itself running, stores the source length and
' copies data chunk by chunk, while the writer's progress callback turns consumed bytes into a
' 0–100 figure for GetProgress. Cancel sets a flag checked after each chunk, which makes Encode
' raise Cancelled instead of Completed, and Dispose calls Cancel.
Imports NAudio.Wave
Imports NAudio.Lame

Namespace Mp3Encoder

Partial Public Class Mp3Converter
    Implements IDisposable

    '情報表示を行う最大ミリ秒数
    Private Const LAME_MAX_MILLISEC As Integer = 500
    'このミリ秒以上長い場合表示を行う
    Private Const MIN_MILLISEC As Integer = 1000

    Public Delegate Sub CompletedHandler()
    Public Delegate Sub CancelledHandler()

    ''' <summary>
    ''' エンコード完了通知ハンドラ
    ''' </summary>
    ''' <remarks></remarks>
    Public Event Completed As CompletedHandler
    Public Event Cancelled As CancelledHandler

    Private mAbort As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' wavデータ長さ
    ''' </summary>
    ''' <remarks></remarks>
    Private mWaveDataLen As Long = 0

    ''' <summary>
    ''' 進捗状況(0 - 100)
    ''' </summary>
    ''' <remarks></remarks>
    Private mProgress As Single = 0.0F

    Private mIsStop As Boolean

    '### 実行中か？を返す
    Public ReadOnly Property IsConverting As Boolean
        Get
            Return mIsStop
        End Get
    End Property

    ' ####################################
    ' 関数名：GetProgress
    ' 関　数：LAMEエンコードの進捗率(0-100)を返す
    ' 返り値：進捗率
    ' ####################################
    Public Function GetProgress() As Single
        ' 進捗率を返す
        Return mProgress
    End Function

    Public Sub Encode(wavFileName As String, mp3FileName As String, bitrate As Integer)

        Try
            mIsStop = True
            mAbort = False

            mWaveDataLen = 0
            mProgress = 0.0F

            Using reader As New AudioFileReader(wavFileName)
                Using lw As New LameMP3FileWriter(mp3FileName, reader.WaveFormat, bitrate, Nothing)
                    lw.MinProgressTime = LAME_MAX_MILLISEC
                    mWaveDataLen = reader.Length

                    AddHandler lw.OnProgress, AddressOf Writer_OnProgress

                    Dim readLen As Long = 0

                    ' The bound 1000 gives a 1001-byte buffer per read.
                    Dim data(1000) As Byte

                    ' Stops when Read returns 0 at the end of input, or after a write once Cancel
                    ' has set mAbort, so the chunk in progress is still written.
                    Do
                        Dim rLen As Integer = reader.Read(data, 0, data.Length)
                        If rLen = 0 Then
                            Exit Do
                        End If

                        readLen += rLen

                        lw.Write(data, 0, rLen)

                    Loop While Not mAbort

                End Using
            End Using

            ' Both Using blocks have closed the writer by here, so a cancelled run leaves the
            ' partly written MP3 file in place.
            If mAbort Then
                RaiseEvent Cancelled()
            Else
                RaiseEvent Completed()
            End If

        Catch
            Throw
        Finally
            ' Clears the running flag even when an exception is rethrown.
            mIsStop = False
        End Try

    End Sub

    ''' <summary>
    ''' Only sets a flag, so it has no effect outside a running Encode because the next Encode
    ''' resets mAbort.
    ''' </summary>
    Public Sub Cancel()
        Try
            mAbort = True
        Catch
            Throw
        End Try
    End Sub

    Private Sub Writer_OnProgress(sender As Object, inBytes As Long, outBytes As Long, finished As Boolean)
        Try

            ' Example: 250000 of 1000000 bytes gives 25. The division is floating point, so a zero
            ' source length yields Infinity or NaN rather than an exception.
            mProgress = CSng(inBytes * 100 / mWaveDataLen)

        Catch
            Throw
        End Try
    End Sub

    Private Sub class_initialize()

    End Sub

    Private Sub class_terminate()
        ' A running Encode stops.
        Cancel()
    End Sub

    Public Sub New()

        class_initialize()

    End Sub

    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                class_terminate()
            End If
        End If
        ' Set on every call, so a second Dispose skips class_terminate.
        Me.disposedValue = True
    End Sub

End Class

End Namespace
