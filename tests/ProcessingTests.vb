Imports AudioRecording
Imports NAudio.Wave

''' <summary>The post-processing of a recording and the rules its stages rest on.</summary>
Public Class ProcessingTests

    ''' <summary>
    ''' The job runs synchronously. Every progress message is collected, and success means the last
    ''' one starts with "正常終了".
    ''' </summary>
    Private Shared Function RunJob(ByVal objTags As TrackTags, ByVal lstStatus As List(Of String)) As Boolean
        Using objPipeline As New RecordingPipeline2()
            AddHandler objPipeline.ProgressReceived, Sub(m, k) lstStatus.Add(m)
            objPipeline.RunJob(objTags)
        End Using
        Return lstStatus.Last().StartsWith("正常終了")
    End Function

    <Fact>
    Public Sub SplitsOnSilenceAdjustsVolumeEncodesMp3AndWritesThePlaylist()
        ' The work folder's name holds the tmp- prefix that volume adjustment gives its files.
        Dim strWork As String = Directory.CreateDirectory(Path.Combine(NewFolder(), "tmp-work")).FullName
        Dim strOut As String = NewFolder()
        Dim strWave As String = Path.Combine(strWork, "rec.wav")
        ' At 44.1 kHz mono this is a tone, a silence longer than the SliceTime of 1.0 used below,
        ' and a second tone, which should give two pieces.
        WriteWave(strWave, 44100, 1, Tone(44100, 1, 4000).Concat(Silence(44100, 2)).Concat(Tone(44100, 1, 4000)).ToArray())

        Dim lstStatus As New List(Of String)
        Assert.True(RunJob(New TrackTags With {
            .RecordedFiles = {strWave}, .SearchKey = "key", .OutPath = strOut, .Title = "番組",
            .SilentSeparate = True, .SliceTime = 1.0F, .SliceVolume = 2,
            .VolumeAdjust = True, .Mp3Compress = True, .CompressedQuality = 2, .WaveFileDelete = True, .PlaylistCreate = True}, lstStatus))

        ' The final status is "正常終了" followed by today's month and day in parentheses.
        Assert.Equal("正常終了" & Now.ToString("'('MM月dd日')'"), lstStatus.Last())
        Dim strFolder As String = Path.Combine(strOut, "番組")
        Assert.Equal({"rec-001.mp3", "rec-002.mp3", "rec-001.m3u"},
                     Directory.GetFiles(strFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) Path.GetExtension(f) = ".m3u").ThenBy(Function(f) f).ToArray())
        ' The playlist holds bare file names, one line per piece, in order.
        Assert.Equal({"rec-001.mp3", "rec-002.mp3"}, File.ReadAllLines(Path.Combine(strFolder, "rec-001.m3u")))
        ' WaveFileDelete removes the recording, and the tmp- files from volume adjustment are
        ' removed too, so the work folder ends empty.
        Assert.Empty(Directory.GetFiles(strWork))
        For Each strMp3 As String In {"rec-001.mp3", "rec-002.mp3"}
            ' Each frame lasts SampleCount / SampleRate seconds, so the sum gives each MP3's
            ' playing time.
            Assert.InRange(Mp3Frames(Path.Combine(strFolder, strMp3)).Sum(Function(f) f.SampleCount / f.SampleRate), 0.9, 3.5)
        Next
    End Sub

    <Fact>
    Public Sub SilenceCutsOnlyAfterTheSetLength()
        Dim strFolder As String = NewFolder()
        Dim strShort As String = Path.Combine(strFolder, "short.wav")
        Dim strLong As String = Path.Combine(strFolder, "long.wav")
        WriteWave(strShort, 8000, 1, Tone(8000, 0.5, 4000).Concat(Silence(8000, 0.8)).Concat(Tone(8000, 0.5, 4000)).ToArray())
        ' The 0.8 gap is shorter than the SliceTime of 1.0 and the 2.4 gap is longer. The long
        ' file is stereo and has an extra chunk after its samples.
        WriteWave(strLong, 8000, 2, Tone(8000, 0.5, 4000).Concat(Silence(8000, 2.4)).Concat(Tone(8000, 0.5, 4000)).ToArray())
        AppendChunk(strLong)

        Using objSplitter As New AudioProcessing.WaveSplitter()
            ' With no qualifying gap, the input path itself comes back as the only result and no
            ' pieces are written.
            Assert.Equal({strShort}, objSplitter.SplitOnSilence(strShort, 1.0F, 2).Cast(Of String)())
            Dim lstPieces As String() = objSplitter.SplitOnSilence(strLong, 1.0F, 2).Cast(Of String)().ToArray()
            Assert.Equal({"long-001.wav", "long-002.wav"}, lstPieces.Select(Function(f) Path.GetFileName(f)))
            Using objFirst As New WaveFileReader(lstPieces(0)), objSecond As New WaveFileReader(lstPieces(1)), objSource As New WaveFileReader(strLong)
                Assert.Equal(New WaveFormat(8000, 16, 2), objFirst.WaveFormat)
                ' WaveFileReader.Length is the data chunk's byte count. Equal totals mean no
                ' samples were lost and the trailing chunk was not copied in as samples.
                Assert.Equal(objSource.Length, objFirst.Length + objSecond.Length)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub NormalizingMapsThePeakToFullScaleAndLeavesSilenceAlone()
        Dim strFolder As String = NewFolder()
        Dim strIn As String = Path.Combine(strFolder, "in.wav")
        Dim strOut As String = Path.Combine(strFolder, "out.wav")
        Using objSplitter As New AudioProcessing.WaveSplitter()
            ' The peak is already -32768, so every sample must come back unchanged.
            WriteWave(strIn, 8000, 1, {0, 1000, -2000, 500, -32768})
            objSplitter.NormalizeFile(strIn, strOut)
            Assert.Equal(New Short() {0, 1000, -2000, 500, -32768}, ReadSamples(strOut))

            WriteWave(strIn, 8000, 2, {0, 1000, -4000, 2000})
            AppendChunk(strIn)
            objSplitter.NormalizeFile(strIn, strOut)
            ' The peak of 4000 is scaled to 32767, not 32768. For example, 1000 × 32767 / 4000 =
            ' 8191.75 rounds to 8192, and 2000 gives 16383.5, which rounds to 16384. The appended
            ' chunk must not change the peak.
            Assert.Equal(New Short() {0, 8192, -32767, 16384}, ReadSamples(strOut))

            WriteWave(strIn, 8000, 1, {0, 0, 0})
            objSplitter.NormalizeFile(strIn, strOut)
            ' With a zero peak there is nothing to scale by, so silence must pass through as
            ' zeros.
            Assert.Equal(New Short() {0, 0, 0}, ReadSamples(strOut))

            Using objWriter As New WaveFileWriter(strIn, New WaveFormat(8000, 8, 1))
                ' 8-bit samples are unsigned with silence at 128. Skip(44) compares the bytes
                ' after a 44-byte header.
                objWriter.Write(New Byte() {128, 128, 128}, 0, 3)
            End Using
            objSplitter.NormalizeFile(strIn, strOut)
            Assert.Equal(New Byte() {128, 128, 128}, File.ReadAllBytes(strOut).Skip(44))

            ' A data chunk that declares more bytes than the file holds.
            WriteWave(strIn, 8000, 1, {})
            Dim bytHeader As Byte() = File.ReadAllBytes(strIn)
            ' With no samples, the file's last four bytes are the data chunk's size field. Setting
            ' it to 1000 declares bytes that are not there, and the task must still end within 10
            ' seconds.
            BitConverter.GetBytes(1000).CopyTo(bytHeader, bytHeader.Length - 4)
            File.WriteAllBytes(strIn, bytHeader)
            Assert.True(Threading.Tasks.Task.Run(Sub() objSplitter.NormalizeFile(strIn, strOut)).Wait(10000))
        End Using
    End Sub

    <Fact>
    Public Sub StopDuringThePeakScanLeavesTheSplitterIdle()
        Dim strIn As String = Path.Combine(NewFolder(), "long.wav")
        Dim strOut As String = strIn & ".out.wav"
        ' 8,000,000 samples at 8 kHz is 1000 seconds and 16 MB, so the scan is still running when
        ' the stop is requested.
        WriteWave(strIn, 8000, 1, Enumerable.Repeat(CShort(1000), 8000000).ToArray())
        Using objSplitter As New AudioProcessing.WaveSplitter()
            Dim intStopped As Integer = 0
            AddHandler objSplitter.Completed, Sub() intStopped += 1
            Dim objRun As Threading.Tasks.Task = Threading.Tasks.Task.Run(Sub() objSplitter.NormalizeFile(strIn, strOut))
            Assert.True(PumpUntil(Function() objSplitter.Progress > 0))
            objSplitter.RequestStop()
            Assert.True(objRun.Wait(10000))

            ' A stop must raise Completed exactly once, write no output file and leave IsBusy
            ' False.
            Assert.Equal(1, intStopped)
            Assert.False(File.Exists(strOut))
            Assert.False(objSplitter.IsBusy)
        End Using
    End Sub

    <Fact>
    Public Sub Mp3BitrateFollowsTheQuality()
        Dim strWork As String = NewFolder()
        ' Qualities 1, 3 and 5 should give 64, 128 and 320 kbps. Every frame must carry that rate,
        ' so the encoding is constant bitrate.
        For Each objCase In {(Quality:=CByte(1), Kbps:=64), (Quality:=CByte(3), Kbps:=128), (Quality:=CByte(5), Kbps:=320)}
            Dim strWave As String = Path.Combine(strWork, "q" & objCase.Quality & ".wav")
            WriteWave(strWave, 44100, 2, Tone(44100, 1, 8000))
            Dim strOut As String = NewFolder()
            Assert.True(RunJob(New TrackTags With {.RecordedFiles = {strWave}, .SearchKey = "key", .OutPath = strOut, .Title = "t",
                                                   .Mp3Compress = True, .CompressedQuality = objCase.Quality}, New List(Of String)))
            Assert.All(Mp3Frames(Path.Combine(strOut, "t", "q" & objCase.Quality & ".mp3")), Sub(f) Assert.Equal(objCase.Kbps * 1000, f.BitRate))
            ' WaveFileDelete is left False here, so the source WAV must remain.
            Assert.True(File.Exists(Path.Combine(strOut, "t", "q" & objCase.Quality & ".wav")))
        Next
    End Sub

    Private Shared Function Mp3Frames(ByVal strPath As String) As List(Of Mp3Frame)
        Dim lstFrames As New List(Of Mp3Frame)
        Using objStream As FileStream = File.OpenRead(strPath)
            ' LoadFromStream returns Nothing at the end of the stream, which ends the loop.
            Dim objFrame As Mp3Frame = Mp3Frame.LoadFromStream(objStream)
            Do While objFrame IsNot Nothing
                lstFrames.Add(objFrame)
                objFrame = Mp3Frame.LoadFromStream(objStream)
            Loop
        End Using
        Return lstFrames
    End Function

    ''' <summary>Adds a LIST chunk after the sample data, as tagging programs do.</summary>
    Private Shared Sub AppendChunk(ByVal strPath As String)
        Dim bytFile As Byte() = File.ReadAllBytes(strPath).Concat(New Byte() {76, 73, 83, 84, 4, 0, 0, 0, 255, 127, 1, 128}).ToArray()
        ' The RIFF size at byte 4 counts everything after the "RIFF" id and the size field itself,
        ' so it is the file length minus 8, updated for the 12 added bytes.
        BitConverter.GetBytes(bytFile.Length - 8).CopyTo(bytFile, 4)
        File.WriteAllBytes(strPath, bytFile)
    End Sub

    Private Shared Function ReadSamples(ByVal strPath As String) As Short()
        Using objReader As New WaveFileReader(strPath)
            ' Length is the data chunk's size in bytes, so only the samples are read, never the
            ' header or trailing chunks.
            Dim bytData(CInt(objReader.Length) - 1) As Byte
            objReader.Read(bytData, 0, bytData.Length)
            ' Samples are 16-bit, two bytes each. BlockCopy keeps the machine's byte order, which
            ' on little-endian hardware matches WAV.
            Dim shtSamples(bytData.Length \ 2 - 1) As Short
            Buffer.BlockCopy(bytData, 0, shtSamples, 0, bytData.Length)
            Return shtSamples
        End Using
    End Function

End Class
