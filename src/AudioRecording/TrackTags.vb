' Holds one recording track's settings: title, times, quality and device, split, volume and
' compression options, work and output paths, category, playlist flag and the recorded file names.
Namespace AudioRecording
Friend Structure TrackTags
    Public Title As String
    Public StartTime As Date
    Public EndTime As Date
    Public WaveQuality As Byte
    Public DeviceId As Byte
    Public SilentSeparate As Boolean
    Public SliceTime As Single
    Public SliceVolume As Byte
    Public TimeSeparate As Boolean
    Public SeparateTime As Short
    Public VolumeAdjust As Boolean
    Public Mp3Compress As Boolean
    Public WmaCompress As Boolean
    Public CompressedQuality As Byte
    Public WaveFileDelete As Boolean
    Public WorkPath As String
    Public OutPath As String
    Public SearchKey As String
    Public Category As Byte
    Public PlaylistCreate As Boolean
    Public IsInstrumental As Boolean
    ''' <summary>
    ''' Starts as Nothing, and copies of the structure share one array.
    ''' </summary>
    Public RecordedFiles() As String
End Structure

End Namespace
