' Stand-in for NAudio.Lame's LameMP3FileWriter, which the package registry does not serve, with
' only what Mp3Converter calls. It encodes 32-bit float samples (mono or stereo) to an MP3 file
' through Debian's libmp3lame (package libmp3lame0) and reports progress through OnProgress.
Imports System.Runtime.InteropServices
Imports NAudio.Wave

Namespace NAudio.Lame
    Public Class LameMP3FileWriter
        Implements IDisposable

        Private Const LameLibrary As String = "libmp3lame.so.0"
        Private Const MonoMode As Integer = 3

        <DllImport(LameLibrary)> Private Shared Function lame_init() As IntPtr
        End Function
        <DllImport(LameLibrary)> Private Shared Function lame_set_in_samplerate(gfp As IntPtr, value As Integer) As Integer
        End Function
        <DllImport(LameLibrary)> Private Shared Function lame_set_num_channels(gfp As IntPtr, value As Integer) As Integer
        End Function
        <DllImport(LameLibrary)> Private Shared Function lame_set_mode(gfp As IntPtr, value As Integer) As Integer
        End Function
        <DllImport(LameLibrary)> Private Shared Function lame_set_brate(gfp As IntPtr, value As Integer) As Integer
        End Function
        <DllImport(LameLibrary)> Private Shared Function lame_init_params(gfp As IntPtr) As Integer
        End Function
        <DllImport(LameLibrary)> Private Shared Function lame_encode_buffer_ieee_float(gfp As IntPtr, left As Single(), right As Single(), samples As Integer, mp3 As Byte(), size As Integer) As Integer
        End Function
        <DllImport(LameLibrary)> Private Shared Function lame_encode_buffer_interleaved_ieee_float(gfp As IntPtr, pcm As Single(), samples As Integer, mp3 As Byte(), size As Integer) As Integer
        End Function
        <DllImport(LameLibrary)> Private Shared Function lame_encode_flush(gfp As IntPtr, mp3 As Byte(), size As Integer) As Integer
        End Function
        <DllImport(LameLibrary)> Private Shared Function lame_close(gfp As IntPtr) As Integer
        End Function

        Public Delegate Sub ProgressHandler(writer As Object, inputBytes As Long, outputBytes As Long, finished As Boolean)

        ''' <summary>Raised at most every MinProgressTime milliseconds while writing, and once at the end.</summary>
        Public Event OnProgress As ProgressHandler

        Public Property MinProgressTime As Integer = 100

        Private ReadOnly mobjOutput As IO.FileStream
        Private ReadOnly mintChannels As Integer
        Private mptrLame As IntPtr
        Private mbytPending As Byte() = New Byte() {}
        Private mlngInput As Long
        Private mlngOutput As Long
        Private ReadOnly mobjClock As Stopwatch = Stopwatch.StartNew()

        ''' <summary>
        ''' The id3 argument is ignored in this stub, so no ID3 tag is ever written, whereas
        ''' NAudio.Lame writes the tag data it is given.
        ''' </summary>
        Public Sub New(outFileName As String, format As WaveFormat, bitRate As Integer, id3 As Object)
            ' This stub accepts only 32-bit float input and throws for 16-bit PCM, which
            ' NAudio.Lame's writer also encodes.
            If format.Encoding <> WaveFormatEncoding.IeeeFloat OrElse format.Channels > 2 Then
                Throw New ArgumentException("32-bit float mono or stereo input is required", NameOf(format))
            End If
            mintChannels = format.Channels
            mptrLame = lame_init()
            lame_set_in_samplerate(mptrLame, format.SampleRate)
            lame_set_num_channels(mptrLame, mintChannels)
            If mintChannels = 1 Then
                lame_set_mode(mptrLame, MonoMode)
            End If
            lame_set_brate(mptrLame, bitRate)
            If lame_init_params(mptrLame) < 0 Then
                lame_close(mptrLame)
                Throw New ArgumentException("libmp3lame refused the format or bitrate")
            End If
            mobjOutput = New IO.FileStream(outFileName, IO.FileMode.Create)
        End Sub

        Public Sub Write(buffer As Byte(), offset As Integer, count As Integer)
            ' Whole frames are encoded; a partial frame waits for the next call.
            Dim bytData(mbytPending.Length + count - 1) As Byte
            Array.Copy(mbytPending, bytData, mbytPending.Length)
            Array.Copy(buffer, offset, bytData, mbytPending.Length, count)
            Dim intFrameBytes As Integer = 4 * mintChannels
            Dim intUsable As Integer = bytData.Length - bytData.Length Mod intFrameBytes
            mbytPending = New Byte(bytData.Length - intUsable - 1) {}
            Array.Copy(bytData, intUsable, mbytPending, 0, mbytPending.Length)
            mlngInput += count

            Dim intFrames As Integer = intUsable \ intFrameBytes
            If intFrames > 0 Then
                Dim sngPcm(intUsable \ 4 - 1) As Single
                System.Buffer.BlockCopy(bytData, 0, sngPcm, 0, intUsable)
                Dim bytMp3(CInt(1.25 * intFrames) + 7200 - 1) As Byte
                Dim intOut As Integer
                If mintChannels = 1 Then
                    intOut = lame_encode_buffer_ieee_float(mptrLame, sngPcm, sngPcm, intFrames, bytMp3, bytMp3.Length)
                Else
                    intOut = lame_encode_buffer_interleaved_ieee_float(mptrLame, sngPcm, intFrames, bytMp3, bytMp3.Length)
                End If
                If intOut < 0 Then
                    Throw New IO.IOException("libmp3lame failed to encode (" & intOut & ")")
                End If
                mobjOutput.Write(bytMp3, 0, intOut)
                mlngOutput += intOut
            End If

            If mobjClock.ElapsedMilliseconds >= MinProgressTime Then
                mobjClock.Restart()
                RaiseEvent OnProgress(Me, mlngInput, mlngOutput, False)
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If mptrLame = IntPtr.Zero Then
                Return
            End If
            Dim bytMp3(7199) As Byte
            Dim intOut As Integer = lame_encode_flush(mptrLame, bytMp3, bytMp3.Length)
            If intOut > 0 Then
                mobjOutput.Write(bytMp3, 0, intOut)
                mlngOutput += intOut
            End If
            lame_close(mptrLame)
            mptrLame = IntPtr.Zero
            mobjOutput.Dispose()
            RaiseEvent OnProgress(Me, mlngInput, mlngOutput, True)
        End Sub
    End Class
End Namespace
