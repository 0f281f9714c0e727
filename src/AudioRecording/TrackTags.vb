Namespace AudioRecording
Friend Structure TrackTags
    Public Title As String
    Public ReleaseDate As Date
    Public RecordedDate As Date
    Public TrackNumber As Byte
    Public DiscNumber As Byte
    Public IsCompilation As Boolean
    Public Volume As Single
    Public Quality As Byte
    Public IsFavorite As Boolean
    Public Duration As Short
    Public IsMono As Boolean
    Public IsProtected As Boolean
    Public IsHidden As Boolean
    Public Encoding As Byte
    Public IsLocked As Boolean
    Public Artist As String
    Public Album As String
    Public Comment As String
    Public Category As Byte
    Public IsExplicit As Boolean
    Public IsInstrumental As Boolean
    ''' <summary>
    ''' Defaults to Nothing. Copying a TrackTags copies the array reference, so both copies share
    ''' one array.
    ''' </summary>
    Public Keywords() As String
End Structure

End Namespace
