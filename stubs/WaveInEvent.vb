' Stand-in for NAudio's WaveInEvent, whose recording device needs Windows' winmm.dll. It is
' compiled into the program when not building on Windows and shadows the referenced class.
' After StartRecording it hands on about 100 ms of audio in WaveFormat every 100 ms, paced by the
' clock: the sample data of the WAV file named by the environment variable WAVEIN_SOURCE when its
' format matches WaveFormat, and silence after its end or when none is named.
Namespace NAudio.Wave
    Public Class WaveInEvent
        Implements IDisposable

        Private mobjThread As Threading.Thread
        Private mblnRecording As Boolean

        Public Event DataAvailable As EventHandler(Of WaveInEventArgs)

        Public Property WaveFormat As WaveFormat = New WaveFormat(8000, 16, 1)

        ''' <summary>The stand-in is the one recording device.</summary>
        Public Shared ReadOnly Property DeviceCount As Integer
            Get
                Return 1
            End Get
        End Property

        Public Sub StartRecording()
            mblnRecording = True
            mobjThread = New Threading.Thread(AddressOf CaptureLoop) With {.IsBackground = True}
            mobjThread.Start()
        End Sub

        ''' <summary>Returns once the capture thread has ended, so no more DataAvailable comes.</summary>
        Public Sub StopRecording()
            mblnRecording = False
            If mobjThread IsNot Nothing AndAlso mobjThread IsNot Threading.Thread.CurrentThread Then
                mobjThread.Join()
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            StopRecording()
        End Sub

        Private Sub CaptureLoop()
            Dim objSource As WaveFileReader = Nothing
            Dim strSource As String = Environment.GetEnvironmentVariable("WAVEIN_SOURCE")
            If Not String.IsNullOrEmpty(strSource) AndAlso IO.File.Exists(strSource) Then
                objSource = New WaveFileReader(strSource)
                If Not objSource.WaveFormat.Equals(WaveFormat) Then
                    objSource.Dispose()
                    objSource = Nothing
                End If
            End If

            Dim intChunk As Integer = WaveFormat.AverageBytesPerSecond \ 10
            intChunk -= intChunk Mod WaveFormat.BlockAlign
            Dim objClock As Stopwatch = Stopwatch.StartNew()
            Dim lngSent As Long = 0
            Try
                Do While mblnRecording
                    If (lngSent + intChunk) * 1000 <= objClock.ElapsedMilliseconds * WaveFormat.AverageBytesPerSecond Then
                        Dim bytBuffer(intChunk - 1) As Byte
                        If objSource IsNot Nothing Then
                            objSource.Read(bytBuffer, 0, intChunk)
                        End If
                        RaiseEvent DataAvailable(Me, New WaveInEventArgs(bytBuffer, intChunk))
                        lngSent += intChunk
                    Else
                        Threading.Thread.Sleep(10)
                    End If
                Loop
            Finally
                If objSource IsNot Nothing Then
                    objSource.Dispose()
                End If
            End Try
        End Sub
    End Class
End Namespace
