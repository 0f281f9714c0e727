' Normalizes and splits uncompressed PCM WAV files (8 or 16 bits, mono or stereo) by streaming the
' sample data in blocks of up to a million bytes. Each operation parses the source header with
' ReadHeader, which leaves the stream at the first sample byte. It then writes a 44-byte header
' with zero sizes via WriteHeader, copies or rescales samples, and patches the RIFF and data sizes
' with WriteEndHeader once the byte count is known. NormalizeFile reads the data twice, first for
' the peak and then to scale by it; SplitBySeconds and SplitOnSilence make one pass and start a
' new numbered file next to the source at each cut. The shared fields _processCnt, _totalCnt,
' _processing and _stopFlg let another caller watch Progress and IsBusy and call RequestStop
' between blocks. With Option Compare Text, every chunk tag comparison ignores case.
Option Compare Text

Namespace AudioProcessing
Partial Friend Class WaveSplitter
    Implements IDisposable

#Region " 非公開定数の定義 "

    'ヘッダ情報
    Private Const _msgHeaderRiffErr As String = "ヘッダ情報にRIFF文字列がありません" ' 4bytes
    Private Const _msgHeaderWaveErr As String = "ヘッダ情報にWAVE文字列がありません" ' 4bytes
    Private Const _msgHeaderFmtErr As String = "ヘッダ情報にfmt文字列がありません" ' 4bytes
    Private Const _msgHeaderChunkSizeErr As String = "サポートしないチャンクサイズです" ' 4bytes
    Private Const _msgHeaderPcmErr As String = "PCMフォーマットではありません" ' 2bytes
    Private Const _msgHeaderDataErr As String = "ヘッダ情報にdata文字列がありません" ' 4bytes
    ''' <summary>
    ''' Raised by ReadHeader when the chunk after fmt is neither fact nor data.
    ''' </summary>
    Private Const _msgHeaderErr As String = "ヘッダ情報にfactまたはdata文字列がありません"
    Private Const _msgHeaderReadErr As String = "ヘッダ情報の読み込みに失敗しました"
    Private Const _msgFormatErr As String = "サポートしないWAVEフォーマットです"

    'ヘッダ情報
    Private Const _cntSizeRiff As Integer = 4 ' "RIFF"
    Private Const _cntSizeWave As Integer = 4 ' "WAVE"
    Private Const _cntSizeFmt As Integer = 4 ' "fmt "
    Private Const _cntSizeData As Integer = 4 ' "data"
    Private Const _cntSizeSub As Integer = 4 ' chunk size等

    ''' <summary>
    ''' Size of the header WriteHeader emits: RIFF tag, RIFF size, WAVE, fmt tag, fmt size, 16 fmt
    ''' bytes, data tag and data size, 44 bytes in all. This is why WriteEndHeader patches offsets 4
    ''' and 40.
    ''' </summary>
    Private Const _cntSizeHeader As Integer = 4 + 4 + 4 + 4 + 4 + 16 + 4 + 4

    ''' <summary>
    ''' Upper limit on bytes requested per Read; RequestStop is only honoured between such blocks.
    ''' </summary>
    Private Const _cntReadBufferSize As Integer = 1000000

    Private Const _strRiff As String = "RIFF"
    Private Const _strWave As String = "WAVE"
    Private Const _strFmt As String = "fmt "
    Private Const _strData As String = "data"
    Private Const _strFact As String = "fact"

    Private Const _cntFmtId As Short = 1
    ''' <summary>
    ''' fmt chunk sizes ReadHeader accepts: the plain 16-byte PCM body, or 18 bytes whose two extra
    ''' bytes are skipped by seeking.
    ''' </summary>
    Private Const _cntFmtChunk As Integer = 16
    Private Const _cntFmtChunkEx As Integer = 18

    Private Const _cntFormatTagPcm As Short = 1
    Private Const _cntFmtChunkPcm As Integer = 16

    Private Const _cntPosFormatTag As Integer = 0
    Private Const _cntPosRiffSize As Integer = 4

    Private Const _cvtFact As Integer = 40

    Private Const _cntBitPerSampleHalf As Short = 8
    Private Const _cntBitPerSampleFull As Short = 16

    Private Const _cntChannelHalfMono As Short = 1
    Private Const _cntChannelFullStereo As Short = 2

    ''' <summary>
    ''' Bytes per frame (all channels of one sample instant) for each format; the chosen value
    ''' becomes modeRecord, the stride through the buffer.
    ''' </summary>
    Private Const _cntSampleParChannelHalfMono As Byte = 1
    Private Const _cntSampleParChannelHalfStereo As Byte = 2
    Private Const _cntSampleParChannelFullMono As Byte = 2
    Private Const _cntSampleParChannelFullStereo As Byte = 4

    ''' <summary>
    ''' These match the modeCut case numbers 0 to 3 used in the sample loops.
    ''' </summary>
    Private Const _modeHalfMono As Byte = 0
    Private Const _modeHalfStereo As Byte = 1
    Private Const _modeFullMono As Byte = 2
    Private Const _modeFullStereo As Byte = 3

    ''' <summary>
    ''' Signed limits used by CalcHalf and CalcFull for clamping. 8-bit samples are unsigned with
    ''' 128 as silence, so the 8-bit limits apply to the offset from _centerSampleHalf.
    ''' </summary>
    Private Const _maxSampleHalf As Byte = 127
    Private Const _minSampleHalf As Short = -128
    Private Const _centerSampleHalf As Byte = &H80
    Private Const _maxSampleFull As Short = 32767
    Private Const _minSampleFull As Short = -32768

    Private Const _cntSampleParChannel As Byte = 1
    Private Const _cntByteParSample As Integer = 1

    Private Const _ext As String = ".wav"

#End Region

#Region " 公開定数の定義 "

    ''' <summary>
    ''' Used by SplitOnSilence to turn minCutOfRate into a threshold on a frame's peak magnitude for
    ''' 8-bit and 16-bit data.
    ''' </summary>
    Private Const _coefHalf As Single = 1.27 ' 127 / 100
    Private Const _coefFull As Single = 327.67 ' 32767 / 100

#End Region

#Region " 非公開変数の定義 "

    'process
    Private _stopFlg As Boolean
    ''' <summary>
    ''' Bytes handled so far in the current operation; together with _totalCnt it drives Progress.
    ''' </summary>
    Private _processCnt As Long
    ''' <summary>
    ''' Total bytes the current operation will handle. NormalizeFile sets twice the data size
    ''' because it reads the data twice.
    ''' </summary>
    Private _totalCnt As Long

    ''' <summary>
    ''' True while an operation runs; each of the three operations clears it on every exit,
    ''' including failures.
    ''' </summary>
    Private _processing As Boolean

#End Region

#Region " 非公開構造体の定義 "

	''' <summary>
	''' Format fields copied from the source fmt chunk and reused for every output header. DataSize
	''' is the source data chunk length; OutputDataSize is set to the byte count of the file being
	''' finished, just before WriteEndHeader.
	''' </summary>
	Private Structure WaveHeader
		Public SampleRate As Integer
		Public BitsPerSample As Short
		Public Channels As Short
		Public AverageBytesPerSecond As Integer
		Public BlockAlign As Short
		Public OutputDataSize As Integer
		Public DataSize As Integer
	End Structure

#End Region

#Region "　API関数の定義　"

    ''' <summary>
    ''' Two declarations of the same copy routine with different ByRef types. ReadShort uses one to
    ''' copy two bytes out of a byte array into a Short, and WriteShort uses the other to copy a
    ''' Short back. Passing an array element ByRef makes the copy start at that element.
    ''' </summary>
    Private Declare Sub ReadCopyMemory Lib "kernel32" Alias "RtlMoveMemory" ( _
            ByRef pDst As Short, _
            ByRef pSrc As Byte, _
            ByVal ByteLen As Integer)

    Private Declare Sub WriteCopyMemory Lib "kernel32" Alias "RtlMoveMemory" ( _
            ByRef pDst As Byte, _
            ByRef pSrc As Short, _
            ByVal ByteLen As Integer)

#End Region

#Region "　イベントの宣言　"

    ''' <summary>
    ''' Completed is raised only after a stop was requested and the streams are closed; an operation
    ''' that runs to the end returns without raising it. Handlers run on the thread that called the
    ''' operation.
    ''' </summary>
    Public Delegate Sub CompletedHandler()

    Public Event Completed As CompletedHandler

#End Region

#Region "　プロパティの定義　"

    Public ReadOnly Property IsBusy() As Boolean
        Get
            Return (_processing)
        End Get
    End Property

    ''' <summary>
    ''' Percentage of bytes handled, computed by Double division. Before any operation both counts
    ''' are 0, so the result is not a number rather than an exception. NormalizeFile reaches 50 at
    ''' the end of its peak pass.
    ''' </summary>
    Public ReadOnly Property Progress() As Single
        Get
            Return CSng(_processCnt * 100 / _totalCnt)
        End Get
    End Property

#End Region

#Region "　中止メソッド　"

    ''' <summary>
    ''' Sets the flag the read loops test after each block, so stopping takes effect once the
    ''' current block of up to _cntReadBufferSize bytes is done.
    ''' </summary>
    Friend Sub RequestStop()
        Try
            _stopFlg = True
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "　分割処理メソッド　"
    ''' <summary>
    ''' Rescales a file so its loudest sample reaches full scale and writes the result to dstPath.
    ''' The first pass over the data chunk finds the peak magnitude; the second pass rereads from
    ''' posData, scales each sample with CalcHalf or CalcFull, and writes the same byte count. A
    ''' stop during the first pass creates no output; a stop during the second leaves a shorter file
    ''' whose header sizes still match what was written.
    ''' </summary>
    Friend Sub NormalizeFile(ByVal srcPath As String, ByVal dstPath As String)

        Dim sStream As System.IO.Stream = Nothing
        Dim sReader As System.IO.BinaryReader = Nothing
        Dim dStream As System.IO.Stream = Nothing
        Dim dWriter As System.IO.BinaryWriter = Nothing

        Try
            _processing = True

            Dim readBuffer As Byte()
            Dim writeBuffer As Byte()
            Dim readCnt As Integer
            Dim sliceCnt As Integer

            ' The arrays have _cntReadBufferSize + 1 elements because VB array bounds are upper
            ' bounds; each Read fills at most _cntReadBufferSize of them.
            readBuffer = New Byte(_cntReadBufferSize) {}
            writeBuffer = New Byte(_cntReadBufferSize) {}

            Dim modeRecord As Byte
            Dim modeCut As Byte

            Dim zeroHalf As Byte
            Dim zeroFull As Short
            Dim maxHalf As Byte
            Dim maxFull As Short

            Dim posData As Long
            Dim header As WaveHeader

            zeroHalf = 0
            zeroFull = 0
            maxHalf = 0
            maxFull = 0
            posData = 0

            _stopFlg = False
            _processCnt = 0
            _totalCnt = 0

            Dim srcFileInfo As New System.IO.FileInfo(srcPath)

            sStream = srcFileInfo.OpenRead
            sReader = New System.IO.BinaryReader(sStream)

            If ReadHeader(sStream, sReader, header) = False Then
                Throw New ApplicationException(_msgHeaderReadErr)
            End If

            ' ReadHeader leaves the stream at the first sample byte, and the scaling pass seeks
            ' back here.
            posData = sStream.Position

            ' Picks the frame stride (modeRecord) and the sample-loop case (modeCut). Any format
            ' other than 8 or 16 bits with 1 or 2 channels is rejected before the destination is
            ' touched.
            If header.BitsPerSample = _cntBitPerSampleHalf And header.Channels = _cntChannelHalfMono Then
                modeRecord = _cntSampleParChannelHalfMono
                modeCut = 0
            ElseIf header.BitsPerSample = _cntBitPerSampleHalf And header.Channels = _cntChannelFullStereo Then
                modeRecord = _cntSampleParChannelHalfStereo
                modeCut = 1
            ElseIf header.BitsPerSample = _cntBitPerSampleFull And header.Channels = _cntChannelHalfMono Then
                modeRecord = _cntSampleParChannelFullMono
                modeCut = 2
            ElseIf header.BitsPerSample = _cntBitPerSampleFull And header.Channels = _cntChannelFullStereo Then
                modeRecord = _cntSampleParChannelFullStereo
                modeCut = 3
            Else
                Throw New ApplicationException(_msgFormatErr)
            End If

            Dim processCnt As Long
            Dim totalCnt As Long

            processCnt = 0

            totalCnt = header.DataSize

            ' Both passes add to _processCnt, so doubling the total keeps Progress on one 0 to 100
            ' scale across them.
            _totalCnt = totalCnt * 2

            Do
                ' Reads stop at the end of the data chunk, so a chunk after it is not taken as
                ' samples.
                readCnt = sReader.Read(readBuffer, 0, CInt(Math.Min(_cntReadBufferSize, totalCnt - processCnt)))

                If readCnt > 0 Then
                    sliceCnt = 0
                    Do
                        Select Case modeCut
                            Case 0
                                ' 8-bit samples are unsigned, so the magnitude is the distance
                                ' from 128. A byte of 0 gives 128, which still fits maxHalf as a
                                ' Byte.
                                If Math.Abs(CShort(ReadByte(readBuffer, sliceCnt)) - _centerSampleHalf) > maxHalf Then
                                    maxHalf = CByte(Math.Abs(CShort(ReadByte(readBuffer, sliceCnt)) - _centerSampleHalf))
                                End If
                            Case 1
                                ' Stereo frames hold left then right. Both channels feed one
                                ' shared peak, so the scaling pass applies the same factor to
                                ' both.
                                If Math.Abs(CShort(ReadByte(readBuffer, sliceCnt)) - _centerSampleHalf) > maxHalf Then
                                    maxHalf = CByte(Math.Abs(CShort(ReadByte(readBuffer, sliceCnt)) - _centerSampleHalf))
                                End If
                                If Math.Abs(CShort(ReadByte(readBuffer, sliceCnt + 1)) - _centerSampleHalf) > maxHalf Then
                                    maxHalf = CByte(Math.Abs(CShort(ReadByte(readBuffer, sliceCnt + 1)) - _centerSampleHalf))
                                End If
                            Case 2
                                zeroFull = ReadShort(readBuffer, sliceCnt)
                                ' Math.Abs on a Short of -32768 throws OverflowException because
                                ' +32768 does not fit. Nudging it to -32767 keeps the peak at
                                ' 32767 at most.
                                If zeroFull = -32768 Then
                                    zeroFull += 1
                                End If
                                If Math.Abs(zeroFull) > maxFull Then
                                    maxFull = Math.Abs(zeroFull)
                                End If
                            Case 3
                                zeroFull = ReadShort(readBuffer, sliceCnt)
                                If zeroFull = -32768 Then
                                    zeroFull += 1
                                End If
                                If Math.Abs(zeroFull) > maxFull Then
                                    maxFull = Math.Abs(zeroFull)
                                End If
                                zeroFull = ReadShort(readBuffer, sliceCnt + 2)
                                If zeroFull = -32768 Then
                                    zeroFull += 1
                                End If
                                If Math.Abs(zeroFull) > maxFull Then
                                    maxFull = Math.Abs(zeroFull)
                                End If
                        End Select

                        ' _cntSampleParChannel is 1, so the stride is one frame.
                        sliceCnt += modeRecord * _cntSampleParChannel

                    Loop While sliceCnt < readCnt
                End If

                processCnt += sliceCnt
                _processCnt += sliceCnt

            Loop While readCnt > 0 And processCnt < totalCnt And Not _stopFlg

            ' Stop during the peak pass. No destination stream exists yet, so the dStream and
            ' dWriter checks find Nothing and only the source is closed.
            If _stopFlg Then
                If Not sStream Is Nothing Then
                    sStream.Close()
                    sStream.Dispose()
                    sStream = Nothing
                End If

                If Not sReader Is Nothing Then
                    sReader.Close()
                    sReader.Dispose()
                    sReader = Nothing
                End If

                If Not dStream Is Nothing Then
                    dStream.Close()
                    dStream.Dispose()
                    dStream = Nothing
                End If

                If Not dWriter Is Nothing Then
                    dWriter.Close()
                    dWriter.Dispose()
                    dWriter = Nothing
                End If

                RaiseEvent Completed()

                _processing = False
                Exit Sub
            Else

                ' Rewinds to the first sample for the scaling pass; the peak is now final.
                sStream.Seek(posData, System.IO.SeekOrigin.Begin)

                Dim dstFileInfo As New System.IO.FileInfo(dstPath)
                ' FileInfo.OpenWrite does not truncate an existing file, so deleting first keeps
                ' stale bytes from a longer earlier file out of the result. Delete does nothing
                ' when the file is absent.
                dstFileInfo.Delete()
                dStream = dstFileInfo.OpenWrite
                dWriter = New System.IO.BinaryWriter(dStream)

                ' Writes a 44-byte header with zero sizes; WriteEndHeader fills them in once the
                ' data length is known.
                WriteHeader(dWriter, header)

                processCnt = 0

                Do
                    readCnt = sReader.Read(readBuffer, 0, CInt(Math.Min(_cntReadBufferSize, totalCnt - processCnt)))

                    If readCnt > 0 Then
                        sliceCnt = 0
                        Do
                            Select Case modeCut
                                Case 0
                                    ' Each sample is written at the same offset it was read from,
                                    ' so writeBuffer mirrors the layout of readBuffer.
                                    zeroHalf = CalcHalf(ReadByte(readBuffer, sliceCnt), maxHalf)
                                    WriteByte(writeBuffer, sliceCnt, zeroHalf)
                                Case 1
                                    zeroHalf = CalcHalf(ReadByte(readBuffer, sliceCnt), maxHalf)
                                    WriteByte(writeBuffer, sliceCnt, zeroHalf)
                                    zeroHalf = CalcHalf(ReadByte(readBuffer, sliceCnt + 1), maxHalf)
                                    WriteByte(writeBuffer, sliceCnt + 1, zeroHalf)
                                Case 2
                                    zeroFull = CalcFull(ReadShort(readBuffer, sliceCnt), maxFull)
                                    WriteShort(writeBuffer, sliceCnt, zeroFull)
                                Case 3
                                    zeroFull = CalcFull(ReadShort(readBuffer, sliceCnt), maxFull)
                                    WriteShort(writeBuffer, sliceCnt, zeroFull)
                                    zeroFull = CalcFull(ReadShort(readBuffer, sliceCnt + 2), maxFull)
                                    WriteShort(writeBuffer, sliceCnt + 2, zeroFull)
                            End Select

                            sliceCnt += modeRecord

                        Loop While sliceCnt < readCnt

                        ' Writes exactly readCnt bytes, so the output data chunk has the same
                        ' length as the bytes read.
                        dWriter.Write(writeBuffer, 0, readCnt)

                        processCnt += sliceCnt
                        _processCnt += sliceCnt
                    End If

                Loop While readCnt > 0 And processCnt < totalCnt And Not _stopFlg

                ' The data size field is a 32-bit Integer, so the count is capped before CInt.
                If processCnt > Integer.MaxValue Then
                    processCnt = Integer.MaxValue
                End If

                header.OutputDataSize = CInt(processCnt)
                WriteEndHeader(dWriter, header)

                ' Sets Progress to 100 even when a stop cut the second pass short.
                _processCnt = _totalCnt

                sStream.Close()
                sStream.Dispose()
                sStream = Nothing
                sReader.Close()
                sReader.Dispose()
                sReader = Nothing
                dStream.Close()
                dStream.Dispose()
                dStream = Nothing
                dWriter.Close()
                dWriter.Dispose()
                dWriter = Nothing

            End If

            ' The flag can only be set here when the stop came during the scaling pass.
            If _stopFlg Then
                RaiseEvent Completed()
            End If

            _processing = False

        Catch ex As Exception
            ' On failure every open stream is closed and the exception is rethrown; a destination
            ' file already created stays on disk.
            _processing = False
            If Not sStream Is Nothing Then
                sStream.Close()
                sStream.Dispose()
                sStream = Nothing
            End If

            If Not sReader Is Nothing Then
                sReader.Close()
                sReader.Dispose()
                sReader = Nothing
            End If

            If Not dStream Is Nothing Then
                dStream.Close()
                dStream.Dispose()
            End If

            If Not dWriter Is Nothing Then
                dWriter.Close()
                dWriter.Dispose()
                dWriter = Nothing
            End If

            Throw
        End Try

    End Sub

#End Region

#Region "　区間分割メソッド　"

    ''' <summary>
    ''' Cuts the source into consecutive files of just over maxSize seconds each, named with -001,
    ''' -002 and so on after the source name in the source's folder, and returns their full paths.
    ''' currentPos counts the bytes of the segment being written; the first frame that finds it
    ''' above AverageBytesPerSecond * maxSize starts the next file. When no cut happens, the single
    ''' output is deleted and the list holds only srcPath.
    ''' </summary>
    Friend Function SplitBySeconds(ByVal srcPath As String, ByVal maxSize As Short) As ArrayList

        Dim sStream As System.IO.Stream = Nothing
        Dim sReader As System.IO.BinaryReader = Nothing
        Dim dFileInfo As System.IO.FileInfo
        Dim dStream As System.IO.Stream = Nothing
        Dim dWriter As System.IO.BinaryWriter = Nothing

        Dim dCount As Integer

        Dim aryPath As New ArrayList

        Try
            _processing = True

            Dim readBuffer As Byte()
            Dim readCnt As Integer
            Dim sliceCnt As Integer

            readBuffer = New Byte(_cntReadBufferSize) {}

            Dim modeRecord As Byte

            Dim dFolderPath As String
            Dim dNamePath As String
            Dim dFilePath As String

            dFolderPath = System.IO.Path.GetDirectoryName(srcPath)
            dNamePath = System.IO.Path.GetFileNameWithoutExtension(srcPath)

            _stopFlg = False
            _processCnt = 0
            _totalCnt = 0

            Dim srcFileInfo As New System.IO.FileInfo(srcPath)
            sStream = srcFileInfo.OpenRead
            sReader = New System.IO.BinaryReader(sStream)

            Dim header As WaveHeader

            If ReadHeader(sStream, sReader, header) = False Then
                Throw New ApplicationException(_msgHeaderReadErr)
            End If

            Dim posData As Long

            posData = sStream.Position

            ' Only the stride is needed here, because this method never looks at sample values.
            If header.BitsPerSample = _cntBitPerSampleHalf And header.Channels = _cntChannelHalfMono Then
                modeRecord = _cntSampleParChannelHalfMono
            ElseIf header.BitsPerSample = _cntBitPerSampleHalf And header.Channels = _cntChannelFullStereo Then
                modeRecord = _cntSampleParChannelHalfStereo
            ElseIf header.BitsPerSample = _cntBitPerSampleFull And header.Channels = _cntChannelHalfMono Then
                modeRecord = _cntSampleParChannelFullMono
            ElseIf header.BitsPerSample = _cntBitPerSampleFull And header.Channels = _cntChannelFullStereo Then
                modeRecord = _cntSampleParChannelFullStereo
            Else
                Throw New ApplicationException(_msgFormatErr)
            End If

            ' dCount is still 0 here, so the first file gets the suffix -001; later files use 1 +
            ' dCount after it is incremented.
            dFilePath = System.IO.Path.Combine(dFolderPath, dNamePath & "-" & Format(1 + dCount, "000") & _ext)
            dFileInfo = New System.IO.FileInfo(dFilePath)
            dFileInfo.Delete()
            dStream = dFileInfo.OpenWrite
            dWriter = New System.IO.BinaryWriter(dStream)

            aryPath.Add(dFileInfo.FullName)

            WriteHeader(dWriter, header)

            Dim processCnt As Long
            Dim totalCnt As Long

            processCnt = 0
            totalCnt = header.DataSize

            ' One pass over the data, so progress is bytes read against the data size.
            _totalCnt = totalCnt

            Dim currentPos As Integer
            Dim blockPos As Integer

            currentPos = 0

            dCount = 0

            Do
                ' Reads stop at the end of the data chunk, so a chunk after it stays out of the
                ' last segment.
                readCnt = sReader.Read(readBuffer, 0, CInt(Math.Min(_cntReadBufferSize, totalCnt - processCnt)))

                If readCnt > 0 Then
                    blockPos = 0
                    sliceCnt = 0
                    Do
                        ' Example: 16-bit stereo at 44100 Hz gives AverageBytesPerSecond 176400,
                        ' and maxSize 10 gives a limit of 1764000. currentPos grows by 4 per
                        ' frame, so the check first passes when it reaches 1764004, and that frame
                        ' opens the next file. The finished file holds 441001 frames, 1764004
                        ' bytes, which is the size patched into its header.
                        If currentPos > header.AverageBytesPerSecond * maxSize Then
                            ' Flushes the part of this buffer that belongs to the closing segment:
                            ' from blockPos up to, but not including, the current frame.
                            dWriter.Write(readBuffer, blockPos, sliceCnt - blockPos)
                            ' currentPos equals every byte written to this file, including bytes
                            ' flushed from earlier buffers.
                            header.OutputDataSize = currentPos
                            WriteEndHeader(dWriter, header)
                            dStream.Close()
                            dStream.Dispose()
                            dStream = Nothing
                            dWriter.Close()
                            dWriter.Dispose()
                            dWriter = Nothing

                            dCount += 1

                            dFilePath = _
                                System.IO.Path.Combine( _
                                    dFolderPath, _
                                    dNamePath & "-" & Format(1 + dCount, "000") & _
                                    _ext)

                            dFileInfo = New System.IO.FileInfo(dFilePath)
                            dFileInfo.Delete()
                            dStream = dFileInfo.OpenWrite
                            dWriter = New System.IO.BinaryWriter(dStream)

                            aryPath.Add(dFileInfo.FullName)

                            WriteHeader(dWriter, header)

                            ' The next write from this buffer starts at the cut frame, the first
                            ' frame counted in the new segment.
                            blockPos = sliceCnt
                            currentPos = modeRecord
                        Else
                            currentPos += modeRecord
                        End If

                        sliceCnt += modeRecord

                    Loop While sliceCnt < readCnt

                    ' Writes the rest of the buffer to whichever file is now open; a segment
                    ' usually spans many buffers.
                    dWriter.Write(readBuffer, blockPos, readCnt - blockPos)

                End If

                ' When processCnt reaches totalCnt, the next Read asks for 0 bytes and returns 0,
                ' which ends the loop.
                processCnt += readCnt
                _processCnt = processCnt

            Loop While readCnt > 0 And Not _stopFlg

            ' Finishes the last segment, which may be much shorter than maxSize seconds.
            header.OutputDataSize = currentPos
            WriteEndHeader(dWriter, header)

            sStream.Close()
            sStream.Dispose()
            sStream = Nothing
            sReader.Close()
            sReader.Dispose()
            sReader = Nothing
            dStream.Close()
            dStream.Dispose()
            dStream = Nothing
            dWriter.Close()
            dWriter.Dispose()
            dWriter = Nothing

            ' No cut happened, so the source already fits the limit: the lone copy is deleted and
            ' the caller gets the source path back.
            If dCount = 0 Then
                dFileInfo.Delete()
                aryPath.Clear()
                aryPath.Add(srcPath)
            End If

            dFileInfo = Nothing

            ' After a stop, the files written so far are still finalized and returned.
            If _stopFlg Then
                RaiseEvent Completed()
            End If

            _processing = False

        Catch ex As Exception
            ' The list is cleared, the streams are closed and the exception is rethrown, so Return
            ' is reached only on success. Segment files already written stay on disk.
            _processing = False
            aryPath.Clear()
            If Not sStream Is Nothing Then
                sStream.Close()
                sStream.Dispose()
                sStream = Nothing
            End If

            If Not sReader Is Nothing Then
                sReader.Close()
                sReader = Nothing
            End If

            If Not dStream Is Nothing Then
                dStream.Close()
                dStream.Dispose()
            End If

            If Not dWriter Is Nothing Then
                dWriter.Close()
                dWriter = Nothing
            End If

            Throw
        End Try

        Return aryPath

    End Function

#End Region

#Region "　無音分割メソッド　"

    ''' <summary>
    ''' Splits the source at pauses. A new file starts at the first loud frame after a quiet run
    ''' longer than Silent seconds, so each pause stays at the end of the segment before it. A frame
    ''' is loud when its largest channel magnitude exceeds cutOfValue, which is derived from
    ''' minCutOfRate. currentPos counts the bytes of the current quiet run and writeSize counts the
    ''' bytes written to the open file. File naming, the single-file result and failure handling
    ''' follow SplitBySeconds.
    ''' </summary>
    Friend Function SplitOnSilence(ByVal srcPath As String, ByVal Silent As Single, ByVal minCutOfRate As Byte) As ArrayList

        Dim sStream As System.IO.Stream = Nothing
        Dim sReader As System.IO.BinaryReader = Nothing
        Dim dFileInfo As System.IO.FileInfo
        Dim dStream As System.IO.Stream = Nothing
        Dim dWriter As System.IO.BinaryWriter = Nothing

        Dim dCount As Integer

        Dim aryPath As New ArrayList

        Try
            _processing = True

            Dim readBuffer As Byte()
            Dim readCnt As Integer
            Dim sliceCnt As Integer

            readBuffer = New Byte(_cntReadBufferSize) {}

            Dim modeRecord As Byte
            Dim modeCut As Byte

            Dim zeroL As Short
            Dim zeroR As Short
            Dim zeroMono As Short
            Dim maxSub As Short
            Dim cutOfValue As Short

            Dim dFolderPath As String
            Dim dNamePath As String
            Dim dFilePath As String
            dFolderPath = System.IO.Path.GetDirectoryName(srcPath)
            dNamePath = System.IO.Path.GetFileNameWithoutExtension(srcPath)

            zeroL = 0
            zeroR = 0
            zeroMono = 0
            maxSub = 0

            _stopFlg = False
            _processCnt = 0
            _totalCnt = 0

            Dim srcFileInfo As New System.IO.FileInfo(srcPath)
            sStream = srcFileInfo.OpenRead
            sReader = New System.IO.BinaryReader(sStream)

            Dim header As WaveHeader

            If ReadHeader(sStream, sReader, header) = False Then
                Throw New ApplicationException(_msgHeaderReadErr)
            End If

            Dim posData As Long

            posData = sStream.Position

            If header.BitsPerSample = _cntBitPerSampleHalf And header.Channels = _cntChannelHalfMono Then
                modeRecord = _cntSampleParChannelHalfMono
                modeCut = 0
                ' Converts the 0–100 percentage into a sample threshold. For example, 20 gives 25
                ' for 8-bit and 10 gives 3277 for 16-bit.
                cutOfValue = CShort(minCutOfRate * _coefHalf)
            ElseIf header.BitsPerSample = _cntBitPerSampleHalf And header.Channels = _cntChannelFullStereo Then
                modeRecord = _cntSampleParChannelHalfStereo
                modeCut = 1
                cutOfValue = CShort(minCutOfRate * _coefHalf)
            ElseIf header.BitsPerSample = _cntBitPerSampleFull And header.Channels = _cntChannelHalfMono Then
                modeRecord = _cntSampleParChannelFullMono
                modeCut = 2
                ' For 16-bit data, a rate above 100 makes the product exceed the Short range, so
                ' CShort throws OverflowException and the method fails.
                cutOfValue = CShort(minCutOfRate * _coefFull)
            ElseIf header.BitsPerSample = _cntBitPerSampleFull And header.Channels = _cntChannelFullStereo Then
                modeRecord = _cntSampleParChannelFullStereo
                modeCut = 3
                cutOfValue = CShort(minCutOfRate * _coefFull)
            Else
                Throw New ApplicationException(_msgFormatErr)
            End If

            dFilePath = _
                System.IO.Path.Combine( _
                    dFolderPath, _
                    dNamePath & "-" & Format(1 + dCount, "000") & _ext)
            dFileInfo = New System.IO.FileInfo(dFilePath)
            dFileInfo.Delete()
            dStream = dFileInfo.OpenWrite
            dWriter = New System.IO.BinaryWriter(dStream)

            aryPath.Add(dFileInfo.FullName)

            WriteHeader(dWriter, header)

            Dim processCnt As Long
            Dim totalCnt As Long

            processCnt = 0
            totalCnt = header.DataSize

            _totalCnt = totalCnt

            Dim currentPos As Integer
            Dim blockPos As Integer

            currentPos = 0

            dCount = 0

            Dim writeSize As Integer

            writeSize = 0

            Do
                ' Reads stop at the end of the data chunk, so a chunk after it stays out of the
                ' last segment.
                readCnt = sReader.Read(readBuffer, 0, CInt(Math.Min(_cntReadBufferSize, totalCnt - processCnt)))

                If readCnt > 0 Then
                    blockPos = 0
                    sliceCnt = 0
                    Do

                        Select Case modeCut
                            Case 0
                                ' Unsigned 8-bit: subtracting 128 gives a signed offset from -128
                                ' to 127.
                                zeroMono = CShort(ReadByte(readBuffer, sliceCnt)) - _centerSampleHalf
                                maxSub = Math.Abs(zeroMono)
                            Case 1
                                zeroL = CShort(ReadByte(readBuffer, sliceCnt)) - _centerSampleHalf
                                zeroR = CShort(ReadByte(readBuffer, sliceCnt + 1)) - _centerSampleHalf
                                ' The larger of the two magnitudes, so a frame counts as sound
                                ' whenever either channel passes the threshold.
                                maxSub = Math.Max(Math.Abs(zeroL), Math.Abs(zeroR))
                            Case 2
                                zeroMono = ReadShort(readBuffer, sliceCnt)
                                ' Shifted as in NormalizeFile, so Math.Abs cannot overflow.
                                If zeroMono = -32768 Then
                                    zeroMono += 1
                                End If
                                maxSub = Math.Abs(zeroMono)
                            Case 3
                                zeroL = ReadShort(readBuffer, sliceCnt)
                                If zeroL = -32768 Then
                                    zeroL += 1
                                End If
                                zeroR = ReadShort(readBuffer, sliceCnt + 2)
                                If zeroR = -32768 Then
                                    zeroR += 1
                                End If
                                maxSub = Math.Max(Math.Abs(zeroL), Math.Abs(zeroR))
                        End Select

                        ' Example: 8-bit mono at 8000 Hz, whose header gives AverageBytesPerSecond
                        ' 8000, with Silent 0.5 and minCutOfRate 20. This gives a quiet-run limit
                        ' of 4000 bytes and cutOfValue 25. A byte of 150 (offset 22) is quiet and
                        ' a byte of 160 (offset 32) is loud. A loud frame after 4001 or more quiet
                        ' frames opens the next file, while one after a shorter run only resets
                        ' currentPos.
                        If maxSub > cutOfValue Then
                            If currentPos > header.AverageBytesPerSecond * Silent Then
                                dWriter.Write(readBuffer, blockPos, sliceCnt - blockPos)
                                ' writeSize, not currentPos, is the file's data length here,
                                ' because currentPos only measures the quiet run.
                                writeSize += sliceCnt - blockPos
                                header.OutputDataSize = writeSize
                                WriteEndHeader(dWriter, header)
                                dStream.Close()
                                dStream.Dispose()
                                dStream = Nothing
                                dWriter.Close()
                                dWriter = Nothing

                                dCount += 1

                                dFilePath = _
                                    System.IO.Path.Combine( _
                                        dFolderPath, _
                                        dNamePath & "-" & Format(1 + dCount, "000") & _
                                        _ext)

                                dFileInfo = New System.IO.FileInfo(dFilePath)
                                dFileInfo.Delete()
                                dStream = dFileInfo.OpenWrite
                                dWriter = New System.IO.BinaryWriter(dStream)

                                aryPath.Add(dFileInfo.FullName)

                                WriteHeader(dWriter, header)

                                ' The loud frame becomes the first byte of the new file.
                                blockPos = sliceCnt
                                currentPos = 0
                                writeSize = 0
                            Else
                                currentPos = 0
                            End If
                        Else
                            ' Quiet frames extend the run. With stride modeRecord it counts bytes,
                            ' the same unit as AverageBytesPerSecond.
                            currentPos += modeRecord
                        End If

                        sliceCnt += modeRecord

                    Loop While sliceCnt < readCnt

                    ' The remaining bytes of this buffer go to the open file and are added to its
                    ' size.
                    dWriter.Write(readBuffer, blockPos, readCnt - blockPos)
                    writeSize += readCnt - blockPos

                    processCnt += readCnt
                    _processCnt = processCnt

                End If

            Loop While readCnt > 0 And Not _stopFlg

            ' The last segment's size comes from writeSize; it ends at the end of the data chunk.
            header.OutputDataSize = writeSize
            WriteEndHeader(dWriter, header)

            sStream.Close()
            sStream.Dispose()
            sStream = Nothing
            sReader.Close()
            sReader.Dispose()
            sReader = Nothing
            dStream.Close()
            dStream.Dispose()
            dStream = Nothing
            dWriter.Close()
            dWriter.Dispose()
            dWriter = Nothing

            If dCount = 0 Then
                dFileInfo.Delete()
                aryPath.Clear()
                aryPath.Add(srcPath)
            End If

            dFileInfo = Nothing

            If _stopFlg Then
                RaiseEvent Completed()
            End If

            _processing = False

        Catch ex As Exception
            _processing = False
            aryPath.Clear()
            If Not sStream Is Nothing Then
                sStream.Close()
                sStream.Dispose()
                sStream = Nothing
            End If

            If Not sReader Is Nothing Then
                sReader.Close()
                sReader.Dispose()
                sReader = Nothing
            End If

            If Not dStream Is Nothing Then
                dStream.Close()
                dStream.Dispose()
            End If

            If Not dWriter Is Nothing Then
                dWriter.Close()
                dWriter.Dispose()
                dWriter = Nothing
            End If

            Throw
        End Try

        Return aryPath

    End Function

#End Region

#Region "　ヘッダー読み込み処理メソッド　"

    ''' <summary>
    ''' Parses the RIFF/WAVE header up to the data chunk and leaves the stream at the first sample
    ''' byte, which callers save as posData. It accepts a 16- or 18-byte fmt chunk with format tag 1
    ''' and one optional fact chunk before data; any other layout throws ApplicationException with
    ''' the matching message. It returns True when it finishes, and every failure leaves as an
    ''' exception.
    ''' </summary>
    Private Shared Function ReadHeader(ByRef src As System.IO.Stream, ByRef reader As System.IO.BinaryReader, ByRef Header As WaveHeader) As Boolean

        Dim Riff As Char()
        Dim riffStr As String
        Dim fmtChunkSize As Integer
        Dim posDataChunk As Long

        Try
            Riff = reader.ReadChars(_cntSizeRiff)
            riffStr = String.Concat(Riff)
            If riffStr <> _strRiff Then
                Throw New ApplicationException(_msgHeaderRiffErr)
            End If

            ' Skips the RIFF size; outputs get their own size from WriteEndHeader.
            reader.ReadInt32()

            Riff = reader.ReadChars(_cntSizeWave)
            riffStr = String.Concat(Riff)
            If riffStr <> _strWave Then
                Throw New ApplicationException(_msgHeaderWaveErr)
            End If

            Riff = reader.ReadChars(_cntSizeFmt)
            riffStr = String.Concat(Riff)
            If riffStr <> _strFmt Then
                Throw New ApplicationException(_msgHeaderFmtErr)
            End If

            ' For size 18, the two extra bytes are skipped by the seek after the fields are read.
            fmtChunkSize = reader.ReadInt32
            If fmtChunkSize <> _cntFmtChunk And fmtChunkSize <> _cntFmtChunkEx Then
                Throw New ApplicationException(_msgHeaderChunkSizeErr)
            End If

            ' Start of the fmt body; the seek below jumps past it by fmtChunkSize, whatever its
            ' length.
            posDataChunk = src.Position

            If reader.ReadInt16() <> _cntFmtId Then
                Throw New ApplicationException(_msgHeaderPcmErr)
            End If

            Header.Channels = reader.ReadInt16
            Header.SampleRate = reader.ReadInt32
            Header.AverageBytesPerSecond = reader.ReadInt32
            Header.BlockAlign = reader.ReadInt16
            Header.BitsPerSample = reader.ReadInt16

            ' Lands on the next chunk tag, after any extra fmt bytes.
            src.Seek(posDataChunk + fmtChunkSize, System.IO.SeekOrigin.Begin)

            Riff = reader.ReadChars(_cntSizeData)
            riffStr = String.Concat(Riff)

            ' A fact chunk is skipped using its own size field. Select Case also compares under
            ' Option Compare Text, so case is ignored here too.
            Select Case riffStr
                Case _strFact
                    fmtChunkSize = reader.ReadInt32
                    src.Seek(fmtChunkSize, System.IO.SeekOrigin.Current)
                Case _strData

                Case Else
                    Throw New ApplicationException(_msgHeaderErr)
            End Select


            ' After a fact chunk, the next tag must be data.
            If riffStr <> _strData Then
                Riff = reader.ReadChars(_cntSizeData)
                riffStr = String.Concat(Riff)
            End If

            If riffStr <> _strData Then
                Throw New ApplicationException(_msgHeaderDataErr)
            End If

            ' This length is the total for every read loop; the stream now sits on the first
            ' sample byte.
            Header.DataSize = reader.ReadInt32

            ReadHeader = True


        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

#Region "　ヘッダー書き込み処理メソッド　"

    ''' <summary>
    ''' Writes the 44-byte canonical PCM header with 0 in both size fields. It always uses a 16-byte
    ''' fmt chunk and format tag 1, even when the source had 18 bytes. The fixed layout puts the
    ''' RIFF size at offset 4 and the data size at offset 40, the offsets WriteEndHeader overwrites.
    ''' Char arrays go through the writer's encoding, and these ASCII tags take one byte per char.
    ''' </summary>
    Private Shared Sub WriteHeader(ByRef writer As System.IO.BinaryWriter, ByRef Header As WaveHeader)

        Dim Riff As Char()

        Riff = New Char(3) {}
        Riff(0) = "R"c
        Riff(1) = "I"c
        Riff(2) = "F"c
        Riff(3) = "F"c

        Dim Wave As Char()

        Wave = New Char(3) {}
        Wave(0) = "W"c
        Wave(1) = "A"c
        Wave(2) = "V"c
        Wave(3) = "E"c

        Dim Fmt As Char()

        Fmt = New Char(3) {}
        Fmt(0) = "f"c
        Fmt(1) = "m"c
        Fmt(2) = "t"c
        Fmt(3) = " "c

        Dim Data As Char()

        Data = New Char(3) {}
        Data(0) = "d"c
        Data(1) = "a"c
        Data(2) = "t"c
        Data(3) = "a"c

        Try
            writer.Write(Riff)
            ' Literal 0 is an Integer, so this writes a 4-byte placeholder for the RIFF size; the
            ' same holds for the data size below.
            writer.Write(0)
            writer.Write(Wave)
            writer.Write(Fmt)
            writer.Write(_cntFmtChunk)
            writer.Write(CShort(1))
            writer.Write(Header.Channels)
            writer.Write(Header.SampleRate)
            writer.Write(Header.AverageBytesPerSecond)
            writer.Write(Header.BlockAlign)
            writer.Write(Header.BitsPerSample)
            writer.Write(Data)
            writer.Write(0)
        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#Region "　ヘッダー書き込み処理メソッド(end)　"

    ''' <summary>
    ''' Overwrites the two size fields once the data length is known. The RIFF size is the data
    ''' length plus 36, the rest of the 44-byte header after its first 8 bytes, and the data size
    ''' goes at offset 40. Example: 1764004 data bytes give a RIFF size of 1764040. The writer is
    ''' left just past offset 44, and every caller closes the file right after.
    ''' </summary>
    Private Shared Sub WriteEndHeader(ByRef writer As System.IO.BinaryWriter, ByRef Header As WaveHeader)

        Try
            writer.Seek(_cntSizeRiff, System.IO.SeekOrigin.Begin)
            writer.Write(Header.OutputDataSize + 44 - 8)
            writer.Seek(40, System.IO.SeekOrigin.Begin)


            writer.Write(Header.OutputDataSize)
        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#Region "　WAV読み込み処理メソッド　"

    Private Shared Function ReadByte(ByRef src As Byte(), ByVal tmp As Integer) As Byte

        Try
            ' A plain indexed read; an index past the array throws IndexOutOfRangeException, which
            ' is rethrown.
            Return src(tmp)
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Copies two bytes starting at tmp into a Short in the machine's byte order. On Windows this
    ''' is little-endian, the order in which WAV stores 16-bit samples.
    ''' </summary>
    Private Shared Function ReadShort(ByRef src As Byte(), ByVal tmp As Integer) As Short

        Dim dst As Short

        Try
            ReadCopyMemory(dst, src(tmp), 2)
            Return dst
        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

#Region "　WAV書き込み処理メソッド　"

    Private Shared Sub WriteByte(ByRef dst As Byte(), ByVal tmp As Integer, ByVal src As Byte)

        Try
            dst(tmp) = CByte(src)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Inverse of ReadShort: the Short's two bytes go to dst(tmp) and dst(tmp + 1).
    ''' </summary>
    Private Shared Sub WriteShort(ByRef dst As Byte(), ByVal tmp As Integer, ByVal src As Short)

        Try
            WriteCopyMemory(dst(tmp), src, 2)
        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#Region "　データ計算処理メソッド　"

    ''' <summary>
    ''' Scales an unsigned 8-bit sample so a sample at distance max from 128 lands at full scale.
    ''' The offset from 128 is multiplied by 128 / max, rounded, clamped to -128..127 and re-biased
    ''' by 128. Example: max 64 and src 160 give offset 32, scaled to 64, result 192; src 64 gives
    ''' -64, scaled to -128, result 0. A src of 128 with max 128 leaves dst at 0, so the result is
    ''' the center value 128.
    ''' </summary>
    Private Shared Function CalcHalf(ByVal src As Byte, ByVal max As Byte) As Byte

        Dim dst As Short

        ' A silent file (peak 0) keeps its samples, as in CalcFull.
        If max = 0 Then
            Return src
        End If

        Try
            If src = _centerSampleHalf And max = _centerSampleHalf Then
                src = 0
            Else
                ' The / operator makes the ratio a Double rather than an integer quotient.
                dst = CShort((_centerSampleHalf / max) * (CShort(src) - _centerSampleHalf))
                If dst > _maxSampleHalf Then
                    dst = _maxSampleHalf
                ElseIf dst < _minSampleHalf Then
                    dst = _minSampleHalf
                End If
            End If
        Catch ex As Exception
            Throw
        End Try

        Return CByte(dst + _centerSampleHalf)

    End Function

    Private Shared Function CalcFull(ByVal src As Short, ByVal max As Short) As Short

        ' A silent file (peak 0) keeps its samples. Otherwise the peak maps to full scale, clamped
        ' to the Short range.
        If max = 0 Then
            Return src
        End If

        ' Multiplies by 32767 / max in Double, then CShort rounds. Example: max 16384 and src 8192
        ' give 16383.5, which CShort rounds to the even value 16384.
        Dim dst As Double = (_maxSampleFull / max) * src
        If dst > _maxSampleFull Then
            dst = _maxSampleFull
        ElseIf dst < _minSampleFull Then
            dst = _minSampleFull
        End If

        Return CShort(dst)

    End Function

#End Region

#Region "　非公開クラス変数の定義　"

    ''' <summary>
    ''' Set by Dispose(Boolean) so DisposeClass runs at most once.
    ''' </summary>
    Private disposedValue As Boolean

#End Region

#Region "　非公開クラスメソッドの定義　"

    Private Sub InitializeClass()

    End Sub

    Private Sub DisposeClass()

    End Sub

#End Region

#Region "　クラスコンストラクタ　"

    Public Sub New()
        InitializeClass()
    End Sub

#End Region

#Region "クラスデストラクタ "

    ''' <summary>
    ''' The operations keep their streams in locals and close them before returning, so the instance
    ''' holds no open streams to release here.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                Call DisposeClass()
            End If
        End If
        disposedValue = True
    End Sub

#End Region

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
End Namespace
