' Puts a WaveSplitter, used for splitting and normalizing audio files, and an Mp3Converter, used
' for MP3 encoding, behind one disposable object. The constructor creates both components. Each
' public operation forwards to one of them and rethrows any exception unchanged. GetProgress and
' Flush query both components. Dispose releases both components and clears the references, so
' later Flush calls find nothing to stop.
Imports NAudio
Namespace AudioProcessing
    Public Class AudioFacade
        Implements IDisposable

#Region "イベント"
        Public Delegate Sub MessageHandler(ByVal strMessage As String)
        Public Delegate Sub ProcessingErrorHandler(ByVal ex As Exception)

        '''<summary>
        ''' 処理中メッセージ通知
        ''' </summary>
        Public Event MessageRaised As MessageHandler

        ''' <summary>
        ''' 処理中例外発生の通知
        ''' </summary>
        Public Event ErrorRaised As ProcessingErrorHandler
#End Region
#Region "変数"
        ''' <summary>
        ''' Created in the constructor and released by Dispose; handles fixed-length splitting,
        ''' silence splitting and normalizing, and supplies progress while busy.
        ''' </summary>
        Private WithEvents MobjEffect As WaveSplitter
        ''' <summary>
        ''' Created in the constructor and released by Dispose; handles MP3 encoding and supplies
        ''' progress only when the splitter is not busy.
        ''' </summary>
        Private WithEvents MobjEncode As Mp3Encoder.Mp3Converter = Nothing
        '処理中のファイルの進捗
        Private mfltProgress As Single = 0
        Private mblnDisposed As Boolean = False
#End Region
#Region "メソッド"

        Public Function GetProgress() As Single
            ' The value is reset on each call, so a reading left by an earlier call is not
            ' returned when neither component is working.
            mfltProgress = 0
            Try
                ' The splitter is checked first, so if both report work the splitter's progress is
                ' returned and the encoder is never queried.
                If MobjEffect.IsBusy = True Then
                    mfltProgress = MobjEffect.Progress
                ElseIf MobjEncode.IsConverting Then
                    mfltProgress = MobjEncode.GetProgress()
                End If
            Catch ex As Exception
                ' A bare Throw rethrows with the original stack trace, so callers see the
                ' component's own exception; every method here follows the same pattern.
                Throw
            End Try

            Return mfltProgress
        End Function

        ''' <summary>
        ''' 処理中止
        ''' </summary>
        Public Sub Flush()

            Try
                ' The Nothing checks let this run after Dispose has cleared the references, where
                ' it does nothing; an exception from RequestStop skips the encoder's Cancel.
                If MobjEffect IsNot Nothing Then
                    MobjEffect.RequestStop()
                End If
                If MobjEncode IsNot Nothing Then
                    MobjEncode.Cancel()
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Function SplitBySeconds(ByVal strFileName As String, ByVal shtSeconds As Short) As ArrayList
            Try
                Return MobjEffect.SplitBySeconds(strFileName, shtSeconds)
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public Function SplitOnSilence(ByVal strFileName As String, ByVal sngSliceTime As Single, ByVal bytSliceVolume As Byte) As ArrayList
            Try
                Return MobjEffect.SplitOnSilence(strFileName, sngSliceTime, bytSliceVolume)
            Catch ex As Exception
                Throw
            End Try
        End Function

        Public Sub NormalizeFile(ByVal strSrc As String, ByVal strDst As String)
            Try
                MobjEffect.NormalizeFile(strSrc, strDst)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        Public Sub EncodeMp3(ByVal strSrc As String, ByVal strDst As String, ByVal intBitrate As Integer)
            Try
                MobjEncode.Encode(strSrc, strDst, intBitrate)
            Catch ex As Exception
                Throw
            End Try
        End Sub
#End Region
#Region "Dispose処理"
        ''' <summary>
        ''' The flag is set even when disposing is False, so Release runs only if the first call
        ''' passes True, and never again after that.
        ''' </summary>
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            If Not mblnDisposed Then
                If disposing Then
                    Release()
                End If
            End If
            mblnDisposed = True
        End Sub

        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
#Region "クラス初期化"
        Private Sub Initialize()
            Try
                ' Any exception while creating either component is swallowed, leaving the failed
                ' field, and any field after it, as Nothing.
                MobjEffect = New WaveSplitter()
                MobjEncode = New Mp3Encoder.Mp3Converter()
            Catch ex As Exception
            End Try
        End Sub
        Private Sub Release()
            Try
                ' References are cleared after disposal so that Flush and a second Release skip
                ' them; an exception from the first Dispose skips the second component and is
                ' swallowed.
                If MobjEffect IsNot Nothing Then
                    MobjEffect.Dispose()
                    MobjEffect = Nothing
                End If
                If MobjEncode IsNot Nothing Then
                    MobjEncode.Dispose()
                    MobjEncode = Nothing
                End If
            Catch ex As Exception
            End Try
        End Sub
        Sub New()
            Initialize()
        End Sub
#End Region
    End Class
End Namespace
