' Runs recordings and their conversions as a two-stage queue on background threads. A caller fills
' the current tag set through the properties, and PushCurrent puts it on the record stack;
' RecordLoop pops it when WaveRecorder is idle and starts it. WaveRecorder's CompletedRaised
' pushes each finished item onto the convert stack, which ConvertLoop hands to
' RecordingPipeline2.RunJob. Both stacks are shared with pool threads, so every push and pop is
' taken under SyncLock on the stack itself. Messages and status from both workers are re-raised as
' this class's own events, and Dispose stops the loops, cancels the workers and empties the
' stacks.
Namespace AudioRecording
    Friend Class RecordingPipeline
        Implements IDisposable

        ''' --- Private ---------------------------------------------------------------------------------

        Private mobjTags As TrackTags = Nothing
        ''' <summary>
        ''' Exposed read-only through SessionId.
        ''' </summary>
        Private ReadOnly mstrSessionId As String
        ''' <summary>
        ''' Tag sets waiting to be recorded. As a stack it is last in, first out, so the most
        ''' recently pushed item is recorded first.
        ''' </summary>
        Private mobjRecordStack As Stack(Of TrackTags) = Nothing
        ''' <summary>
        ''' Finished recordings waiting for conversion, filled by RecThread_CompletedRaised and
        ''' drained by ConvertLoop, also last in, first out.
        ''' </summary>
        Private mobjConvertStack As Stack(Of TrackTags) = Nothing
        ''' <summary>
        ''' Declared WithEvents, so the Handles clauses below attach when Init assigns the field and
        ''' detach when Terminate sets it to Nothing.
        ''' </summary>
        Private WithEvents MobjRecThread As WaveRecorder = Nothing
        ''' <summary>
        ''' The conversion worker, also WithEvents; its MessageReceived and ProgressReceived feed
        ''' this class's MessageRaised and StatusRaised.
        ''' </summary>
        Private WithEvents MobjCnvThread As RecordingPipeline2 = Nothing
        ''' <summary>
        ''' Read by RecordLoop only at the end of each pass; Terminate clears it, so the loop leaves
        ''' after its current pass, including a pending 500 ms sleep.
        ''' </summary>
        Private mbolRecLoop As Boolean
        ''' <summary>
        ''' Same role for ConvertLoop.
        ''' </summary>
        Private mbolCnvLoop As Boolean

        ''' --- IDisposable -----------------------------------------------------------------------------
        Private mbolDisposed As Boolean

#Region "イベント"

        ''' <summary>
        ''' Carries worker messages and the exception text built by UserException; it can be raised
        ''' from the pool threads that run the loops.
        ''' </summary>
        Public Event MessageRaised As MessageCallback
        Public Event StatusRaised As StatusCallback
        ''' <summary>
        ''' Raised on ConvertLoop's pool thread, so a handler that touches the UI has to marshal to
        ''' the UI thread itself.
        ''' </summary>
        Public Event ConversionDrained As CompletedCallback
        ''' <summary>
        ''' Raised only by StopRunning(strKey), once for each stage it stops, so a single call can
        ''' raise it twice.
        ''' </summary>
        Public Event ProcessingFinished As FinishedCallback

#End Region

        ''' --- Property --------------------------------------------------------------------------------

        Public Property PlaylistCreate() As Boolean
            Get
                ' Each property below forwards to a field of the current tag set, most under the
                ' same name. mobjTags is Nothing after Init, so these need it assigned first.
                Return mobjTags.PlaylistCreate
            End Get
            Set(value As Boolean)
                mobjTags.PlaylistCreate = value
            End Set
        End Property

        ''' <summary>
        ''' Maps to the tag set's IsInstrumental field.
        ''' </summary>
        Public Property Visible() As Boolean
            Get
                Return mobjTags.IsInstrumental
            End Get
            Set(value As Boolean)
                mobjTags.IsInstrumental = value
            End Set
        End Property

        Public Property Title() As String
            Get
                Return mobjTags.Title
            End Get
            Set(value As String)
                mobjTags.Title = value
            End Set
        End Property

        Public Property StartTime() As DateTime
            Get
                Return mobjTags.StartTime
            End Get
            Set(value As DateTime)
                mobjTags.StartTime = value
            End Set
        End Property

        Public Property EndTime() As DateTime
            Get
                Return mobjTags.EndTime
            End Get
            Set(value As DateTime)
                mobjTags.EndTime = value
            End Set
        End Property

        Public Property WaveQuality() As Byte
            Get
                Return mobjTags.WaveQuality
            End Get
            Set(value As Byte)
                mobjTags.WaveQuality = value
            End Set
        End Property

        Public Property DeviceId() As Byte
            Get
                Return mobjTags.DeviceId
            End Get
            Set(value As Byte)
                mobjTags.DeviceId = value
            End Set
        End Property

        Public Property SilentSeparate() As Boolean
            Get
                Return mobjTags.SilentSeparate
            End Get
            Set(value As Boolean)
                mobjTags.SilentSeparate = value
            End Set
        End Property

        Public Property SliceTime() As Single
            Get
                Return mobjTags.SliceTime
            End Get
            Set(value As Single)
                mobjTags.SliceTime = value
            End Set
        End Property

        Public Property SliceVolume() As Byte
            Get
                Return mobjTags.SliceVolume
            End Get
            Set(value As Byte)
                mobjTags.SliceVolume = value
            End Set
        End Property

        Public Property TimeSeparate() As Boolean
            Get
                Return mobjTags.TimeSeparate
            End Get
            Set(value As Boolean)
                mobjTags.TimeSeparate = value
            End Set
        End Property

        Public Property SeparateTime() As Short
            Get
                Return mobjTags.SeparateTime
            End Get
            Set(value As Short)
                mobjTags.SeparateTime = value
            End Set
        End Property

        Public Property VolumeAdjust() As Boolean
            Get
                Return mobjTags.VolumeAdjust
            End Get
            Set(value As Boolean)
                mobjTags.VolumeAdjust = value
            End Set
        End Property

        Public Property Mp3Compress() As Boolean
            Get
                Return mobjTags.Mp3Compress
            End Get
            Set(value As Boolean)
                mobjTags.Mp3Compress = value
            End Set
        End Property

        Public Property WmaCompress() As Boolean
            Get
                Return mobjTags.WmaCompress
            End Get
            Set(value As Boolean)
                mobjTags.WmaCompress = value
            End Set
        End Property

        Public Property CompressedQuality() As Byte
            Get
                Return mobjTags.CompressedQuality
            End Get
            Set(value As Byte)
                mobjTags.CompressedQuality = value
            End Set
        End Property

        Public Property WaveFileDelete() As Boolean
            Get
                Return mobjTags.WaveFileDelete
            End Get
            Set(value As Boolean)
                mobjTags.WaveFileDelete = value
            End Set
        End Property

        Public Property WorkPath() As String
            Get
                Return mobjTags.WorkPath
            End Get
            Set(value As String)
                mobjTags.WorkPath = value
            End Set
        End Property

        Public Property OutPath() As String
            Get
                Return mobjTags.OutPath
            End Get
            Set(value As String)
                mobjTags.OutPath = value
            End Set
        End Property

        Public Property SearchKey() As String
            Get
                Return mobjTags.SearchKey
            End Get
            Set(value As String)
                mobjTags.SearchKey = value
            End Set
        End Property

        ''' <summary>
        ''' Maps to the tag set's Category field.
        ''' </summary>
        Public Property Status() As Byte
            Get
                Return mobjTags.Category
            End Get
            Set(value As Byte)
                mobjTags.Category = value
            End Set
        End Property

        Public ReadOnly Property SessionId() As String
            Get
                Return mstrSessionId
            End Get
        End Property

        ''' --- Constructor -----------------------------------------------------------------------------

        Public Sub New()
            ' Creating the object immediately starts both background loops; only Dispose stops
            ' them.
            Init()
        End Sub

        ''' --- Public ----------------------------------------------------------------------------------

        Friend Sub PushCurrent()
            Try

                ' The record loop picks this up within about 500 ms once the recorder is idle. The
                ' lock keeps this push apart from the loop's pop on its pool thread.
                SyncLock mobjRecordStack
                    mobjRecordStack.Push(mobjTags)
                End SyncLock

            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Stops only the stage whose worker reports this key and raises ProcessingFinished after
        ''' each stop. Items still on either stack are left in place, so the loops carry on with the
        ''' next one.
        ''' </summary>
        Friend Sub StopRunning(strKey As String)
            Try

                If MobjRecThread.IsRecording(strKey) Then
                    MobjRecThread.Cancel()
                    RaiseEvent ProcessingFinished()
                End If

                If MobjCnvThread.IsConverting(strKey) Then
                    MobjCnvThread.Stop()
                    RaiseEvent ProcessingFinished()
                End If

            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Stops whatever each worker is doing, whatever its key, and raises no ProcessingFinished.
        ''' Queued items remain on both stacks and are popped once the workers are idle.
        ''' </summary>
        Friend Sub StopRunning()
            Try

                If MobjRecThread.IsRecording() Then
                    MobjRecThread.Cancel()
                End If

                If MobjCnvThread.IsConverting() Then
                    MobjCnvThread.Stop()
                End If

            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Only the two workers are asked; items still waiting on either stack count as not
        ''' running. Or (not OrElse) evaluates both calls. If either throws, the result stays False
        ''' and the exception is reported through MessageRaised.
        ''' </summary>
        Friend Function IsRunning(strKey As String) As Boolean
            Dim bolResult As Boolean = False
            Try

                bolResult = MobjRecThread.IsRecording(strKey) Or
                        MobjCnvThread.IsConverting(strKey)

            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try

            Return bolResult
        End Function

        ''' <summary>
        ''' Same as the keyed overload, but true when either worker is busy with any job.
        ''' </summary>
        Friend Function IsRunning() As Boolean
            Dim bolResult As Boolean = False
            Try

                bolResult = MobjRecThread.IsRecording() Or
                        MobjCnvThread.IsConverting()

            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try

            Return bolResult
        End Function

#Region "イベントハンドラ"

        ''' <summary>
        ''' Recorder and converter both feed StatusRaised, so listeners get one stream and tell the
        ''' jobs apart by strKey.
        ''' </summary>
        Private Sub RecThread_StatusRaised(strMessage As String, strKey As String) Handles MobjRecThread.StatusRaised
            Try

                RaiseEvent StatusRaised(strMessage, strKey)

            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try
        End Sub

        Private Sub RecThread_MessageRaised(strMessage As String) Handles MobjRecThread.MessageRaised
            Try

                RaiseEvent MessageRaised(strMessage)

            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try
        End Sub

        ''' <summary>
        ''' This is the hand-off between the two stages: each item the recorder reports as complete
        ''' becomes work for ConvertLoop.
        ''' </summary>
        Private Sub RecThread_CompletedRaised(objItem As TrackTags) Handles MobjRecThread.CompletedRaised
            Try

                ' Raised on the record loop's thread, so the push is locked against the convert
                ' loop's pop.
                SyncLock mobjConvertStack
                    mobjConvertStack.Push(objItem)
                End SyncLock

            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try
        End Sub

        ''' <summary>
        ''' The converter's MessageReceived is passed on as this class's MessageRaised.
        ''' </summary>
        Private Sub CnvThread_MessageReceived(strMessage As String) Handles MobjCnvThread.MessageReceived
            Try

                RaiseEvent MessageRaised(strMessage)

            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try
        End Sub

        ''' <summary>
        ''' The converter's ProgressReceived is passed on as StatusRaised.
        ''' </summary>
        Private Sub CnvThread_ProgressReceived(strMessage As String, strKey As String) Handles MobjCnvThread.ProgressReceived
            Try

                RaiseEvent StatusRaised(strMessage, strKey)

            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try
        End Sub

#End Region

        ''' --- Private ---------------------------------------------------------------------------------

        Private Async Sub StartRecordLoop()
            Try
                ' Because this is an Async Sub, control returns to Init at the Await while
                ' RecordLoop runs on a pool thread. If an exception escapes RecordLoop, the Await
                ' rethrows it here, the loop is not restarted, and the error goes out through
                ' MessageRaised.
                Await Task.Run(New Action(AddressOf RecordLoop))
            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try
        End Sub

        Private Async Sub StartConvertLoop()
            Try
                ' Same as StartRecordLoop for ConvertLoop: an exception escaping the loop ends
                ' conversion for good and is reported once.
                Await Task.Run(New Action(AddressOf ConvertLoop))
            Catch ex As System.Exception
                '   ログ
                UserException(ex)
            End Try
        End Sub

#Region "例外発生時にLogへメッセージ送付"

        ''' <summary>
        ''' Joins the exception message and stack trace into one MessageRaised text. The empty Catch
        ''' keeps a failing handler from throwing back into the caller, which is often a loop or a
        ''' worker event.
        ''' </summary>
        Private Sub UserException(objException As System.Exception)
            Try

                RaiseEvent MessageRaised(objException.Message & vbCrLf & objException.StackTrace)

            Catch ex As System.Exception
            End Try
        End Sub

#End Region

#Region "Initialize"

        ''' <summary>
        ''' The order matters: the stacks and both workers must exist before a loop starts, because
        ''' each loop's first pass reads the worker's state and the stack's Count at once. Any
        ''' exception here is swallowed without a message.
        ''' </summary>
        Private Sub Init()
            Try

                mobjRecordStack = New Stack(Of TrackTags)()
                mobjConvertStack = New Stack(Of TrackTags)()
                mobjTags = Nothing
                MobjRecThread = New WaveRecorder()
                MobjCnvThread = New RecordingPipeline2()
                ' Set before the loop starts. Do...Loop While tests the flag only after a pass, so
                ' the loop always runs at least one pass.
                mbolRecLoop = True
                StartRecordLoop()
                mbolCnvLoop = True
                StartConvertLoop()

            Catch ex As System.Exception
            End Try
        End Sub

#End Region

#Region "Terminate"

        ''' <summary>
        ''' The flags are cleared first so the loops stop after their current pass. The workers are
        ''' then cancelled, disposed and released, which also detaches their Handles clauses.
        ''' Exceptions are swallowed, so teardown never throws out of Dispose.
        ''' </summary>
        Private Sub Terminate()
            Try

                mbolRecLoop = False
                mbolCnvLoop = False

                If MobjRecThread IsNot Nothing Then
                    MobjRecThread.Cancel()
                    MobjRecThread.Dispose()
                    MobjRecThread = Nothing
                End If

                If MobjCnvThread IsNot Nothing Then
                    MobjCnvThread.Stop()
                    MobjCnvThread.Dispose()
                    MobjCnvThread = Nothing
                End If

                ' Items still waiting to be recorded or converted are discarded here.
                mobjRecordStack.Clear()
                mobjRecordStack = Nothing
                mobjConvertStack.Clear()
                mobjConvertStack = Nothing

            Catch ex As System.Exception
            End Try
        End Sub

#End Region

#Region "Dispose(boolean)"

        ''' <summary>
        ''' With disposing False, nothing is torn down and only the flag is set. With True,
        ''' Terminate runs only on the first call.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not mbolDisposed Then
                If disposing Then
                    Terminate()
                End If
            End If
            mbolDisposed = True
        End Sub

#End Region

#Region "Dispose()"

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            ' Teardown has already happened, so finalization is suppressed for this object.
            GC.SuppressFinalize(Me)
        End Sub

#End Region

        ''' <summary>
        ''' Polls every 500 ms on a pool thread and starts one item at a time. For example, if A and
        ''' then B are pushed while the recorder is idle, B is popped and started first, and A waits
        ''' until IsRecording turns False.
        ''' </summary>
        Private Sub RecordLoop()
            Do
                ' Count is read without the lock. Pushes only raise it, and this loop is the only
                ' one that pops this stack.
                If MobjRecThread.IsRecording() Or mobjRecordStack.Count = 0 Then
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                Else
                    ' Only the pop is locked: Start records until the end time.
                    Dim objItem As TrackTags
                    SyncLock mobjRecordStack
                        objItem = mobjRecordStack.Pop()
                    End SyncLock
                    MobjRecThread.Start(objItem)
                End If
            Loop While mbolRecLoop
        End Sub

        ''' <summary>
        ''' Polls every 500 ms like RecordLoop and hands one item at a time to
        ''' RecordingPipeline2.RunJob.
        ''' </summary>
        Private Sub ConvertLoop()
            Do
                If MobjCnvThread.IsConverting() Or mobjConvertStack.Count = 0 Then
                    Application.DoEvents()
                    Threading.Thread.Sleep(500)
                Else
                    Dim objItem As TrackTags
                    SyncLock mobjConvertStack
                        objItem = mobjConvertStack.Pop()
                    End SyncLock
                    ' RunJob is called on this loop's pool thread; the stack is checked as soon as
                    ' it returns.
                    MobjCnvThread.RunJob(objItem)
                    ' The check only sees what is left once RunJob returns. For example, with two
                    ' items queued, the first job leaves Count at 1 and raises nothing, and the
                    ' second leaves 0 and raises ConversionDrained. If the recorder pushes more
                    ' work during a job, the event waits for a later empty stack.
                    If mobjConvertStack.Count = 0 Then
                        RaiseEvent ConversionDrained()
                    End If
                End If
            Loop While mbolCnvLoop
        End Sub

#Region "デリゲート"

        ''' <summary>
        ''' Signature of MessageRaised, which carries a worker message or exception text.
        ''' </summary>
        Public Delegate Sub MessageCallback(strMessage As String)
        ''' <summary>
        ''' strKey identifies the job the message belongs to, matching the key passed to
        ''' StopRunning and IsRunning.
        ''' </summary>
        Public Delegate Sub StatusCallback(strMessage As String, strKey As String)
        ''' <summary>
        ''' CompletedCallback types ConversionDrained and FinishedCallback types ProcessingFinished;
        ''' both carry no data, so handlers learn only that the moment has come.
        ''' </summary>
        Public Delegate Sub CompletedCallback()
        Public Delegate Sub FinishedCallback()

#End Region

    End Class
End Namespace
