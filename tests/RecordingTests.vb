Imports AudioRecording
Imports NAudio.Wave

''' <summary>Scheduled recording through WaveRecorder and the recording device stand-in.</summary>
Public Class RecordingTests

    <Fact>
    Public Sub RecordsTheInputInTheReservedQualityUntilTheEndTime()
        ' The tone lasts 1.5 s at 44100 Hz, so shtSource holds 66150 samples of amplitude 8000;
        ' the recording must run longer than this, because its length is later checked to fall
        ' between 2 and 4 s.
        Dim strFolder As String = NewFolder()
        Dim strSource As String = Path.Combine(strFolder, "source.wav")
        Dim shtSource As Short() = Tone(44100, 1.5, 8000)
        WriteWave(strSource, 44100, 1, shtSource)
        ' The recorder is expected to capture the samples of the file named in WAVEIN_SOURCE, so
        ' the recording can be compared sample by sample with the source.
        Environment.SetEnvironmentVariable("WAVEIN_SOURCE", strSource)

        Dim objDone As New List(Of TrackTags)
        Dim lstStatus As New List(Of String)
        Dim lstLog As New List(Of String)
        Using objRecorder As New AudioRecording.WaveRecorder()
            AddHandler objRecorder.CompletedRaised, Sub(t) objDone.Add(t)
            AddHandler objRecorder.StatusRaised, Sub(m, k) lstStatus.Add(m)
            AddHandler objRecorder.MessageRaised, Sub(m) lstLog.Add(m)
            objRecorder.Start(New TrackTags With {.WaveQuality = 2, .WorkPath = strFolder, .SearchKey = "key",
                                                  .EndTime = Now.AddSeconds(2.5)})
        End Using
        ' The variable is cleared because the assembly turns off parallel tests, so a value left
        ' behind would reach any later test.
        Environment.SetEnvironmentVariable("WAVEIN_SOURCE", Nothing)

        Assert.Equal(1, objDone.Count)
        Assert.Contains("録音中", lstStatus)
        Assert.Equal("録音終了･変換待ち", lstStatus.Last())
        Assert.Equal({"録音を開始します", "録音が終了しました"}, {lstLog.First(), lstLog.Last()})
        Dim strRecorded As String = objDone(0).RecordedFiles.Single()
        Assert.Matches("\d{4}年\d\d月\d\d日\d\d時\d\d分\.wav$", strRecorded)
        Using objReader As New WaveFileReader(strRecorded)
            ' The test expects WaveQuality 2 to record 44.1 kHz, 16-bit, mono.
            Assert.Equal(New WaveFormat(44100, 16, 1), objReader.WaveFormat)
            Assert.InRange(objReader.TotalTime.TotalSeconds, 2.0, 4.0)
            ' Only the first 66150 samples (132300 bytes) are read and compared, so the source
            ' must come back unchanged at the start of the file; whatever the recorder writes
            ' after 1.5 s is not checked.
            Dim shtRecorded(shtSource.Length - 1) As Short
            Dim bytData(shtSource.Length * 2 - 1) As Byte
            objReader.Read(bytData, 0, bytData.Length)
            Buffer.BlockCopy(bytData, 0, shtRecorded, 0, bytData.Length)
            Assert.Equal(shtSource, shtRecorded)
        End Using
    End Sub

End Class
