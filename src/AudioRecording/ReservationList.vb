' Keeps a keyed set of recording reservations in memory, saves and loads them as a Shift-JIS
' comma-separated text file, and checks a proposed time range against the stored reservations for
' overlap. Records are stored under their SearchKey. SaveToFile writes a version line, a header
' row and one line per record built by RecordMain, and LoadFromFile checks the version before
' LoadMain parses the rest back in through ReserveUpdate. For overlap checks, ExpandSlots turns a
' one-off or weekday-masked reservation into concrete start/end slots, GetScheduledSlots does that
' for every stored record, and FindOverlappingTitle compares the two sets. Most methods pass
' caught exceptions to ErrorRaised and then return False, Nothing or an empty value.
Namespace AudioRecording

    Partial Public Class ReservationList

        Private Const FLAG_OFF As Boolean = False

        ''' <summary>
        ''' Weekday bit flags: bit n stands for the day whose VB Weekday value is n+1, with Sunday
        ''' as 1, so DAY_OF_WEEK_MON Or DAY_OF_WEEK_WED = 2 Or 8 = 10 selects Monday and Wednesday.
        ''' ExpandSlots tests days with the same shift, and a mask of 0 means a one-off reservation.
        ''' </summary>
        Private Const DAY_OF_WEEK_SUN As Integer = 1 << 0
        Private Const DAY_OF_WEEK_MON As Integer = 1 << 1
        Private Const DAY_OF_WEEK_TUE As Integer = 1 << 2
        Private Const DAY_OF_WEEK_WED As Integer = 1 << 3
        Private Const DAY_OF_WEEK_THU As Integer = 1 << 4
        Private Const DAY_OF_WEEK_FRI As Integer = 1 << 5
        Private Const DAY_OF_WEEK_SAT As Integer = 1 << 6

        ''' <summary>
        ''' Written as the first line of a saved file; LoadFromFile refuses any file whose first
        ''' field differs from this exact text.
        ''' </summary>
        Private Const RESERVE_NOW_VERSION As String = "1.0"

        ''' <summary>
        ''' Column names for the header row SaveToFile writes. Each one except the last carries its
        ''' own trailing comma, so joining them in this order yields a 17-column row matching
        ''' RecordMain and LoadMain.
        ''' </summary>
        Private Const PROPERTY_NAME_RESERVE_ENABLE As String = "予約有効か,"
        Private Const PROPERTY_NAME_TITLE As String = "題名,"
        Private Const PROPERTY_NAME_DAY_OF_WEEK As String = "開始曜日,"
        Private Const PROPERTY_NAME_START_TIME As String = "開始日時,"
        Private Const PROPERTY_NAME_STOP_TIME As String = "終了日時,"
        Private Const PROPERTY_NAME_QUALITY_WAVE As String = "WAVE音質,"
        Private Const PROPERTY_NAME_SILENT_SEPARATE As String = "無音検出分割か,"
        Private Const PROPERTY_NAME_TIME_SEPARATE As String = "時間指定分割か,"
        Private Const PROPERTY_NAME_TIME As String = "分割時間,"
        Private Const PROPERTY_NAME_VOLUME_ADJUST As String = "自動音量調節か,"
        Private Const PROPERTY_NAME_MP3_COMPRESS As String = "MP3圧縮か,"
        Private Const PROPERTY_NAME_WMA_COMPRESS As String = "WMA圧縮か,"
        Private Const PROPERTY_NAME_QUALITY_COMPRESSED As String = "圧縮音質,"
        Private Const PROPERTY_NAME_WAVE_FILE_DELETE As String = "WAVEファイル削除か,"
        Private Const PROPERTY_NAME_TUNER_INDEX As String = "検索キー,"
        Private Const PROPERTY_NAME_TUNER_DEVICE_ID As String = "デバイスID,"
        Private Const PROPERTY_NAME_REMOCON_CHANNEL As String = "学習リモコンチャンネル"

        '定数(public)=====================================================================================================
        Friend Delegate Sub ErrorHandler(ByVal ex As Exception)
        '定数(private)====================================================================================================
        Private Const EXCEPTION_RESERVE_NOW_FILEFORMAT As String = "対応しない予約ファイル形式です"

        ''' <summary>
        ''' 予約設定を展開する日数
        ''' </summary>
        ''' <remarks></remarks>
        Private Const MAX_DAY_OF_YEAR As Integer = 90 '単位：日

        Private mRecord As TagHelpers.TagRecord

        ''' <summary>
        ''' Visual Basic Collection of TagRecord values keyed by SearchKey. It keeps insertion
        ''' order, indexes from 1, compares keys without regard to case, and throws on a missing key
        ''' or a duplicate Add; the methods below rely on those exceptions.
        ''' </summary>
        Private ReadOnly mReservations As Collection

        '===================================================================================================================
        'コンストラクタ
        '-------------------------------------------------------------------------------------------------------------------
        Public Sub New()

            Try
                mReservations = New Collection
            Catch ex As Exception
            End Try

        End Sub
        '===================================================================================================================
        'プロパティ(Public)
        '-------------------------------------------------------------------------------------------------------------------
        Public ReadOnly Property Count() As Integer
            Get
                Return mReservations.Count
            End Get
        End Property


        '===================================================================================================================
        'メソッド(Public)
        '-------------------------------------------------------------------------------------------------------------------
        Public Function RemoveReservation(ByVal keyString As String) As Boolean

            Dim ret = True

            Try
                ' A missing key makes Remove throw; that is reported through ErrorRaised and
                ' turned into False.
                mReservations.Remove(keyString)
            Catch ex As Exception
                RaiseEvent ErrorRaised(ex)
                ret = False
            End Try

            Return ret
        End Function

        ''' <summary>
        ''' Stores the record under its SearchKey, replacing one already stored under that key.
        ''' </summary>
        Public Sub ReserveUpdate(ByVal record As TagHelpers.TagRecord)
            ' Add throws on an existing key, so the old entry is removed first, and the
            ' replacement then sits at the end of the iteration order. There is no Try here, so an
            ' exception reaches the caller; LoadMain catches it.
            If mReservations.Contains(record.SearchKey) Then
                mReservations.Remove(record.SearchKey)
            End If
            mReservations.Add(record, record.SearchKey)
        End Sub

        Public Function GetItem(ByVal keyString As String) As TagHelpers.TagRecord

            Dim ret As TagHelpers.TagRecord = Nothing

            Try
                ' A key not in the collection makes the lookup throw; the error is raised as an
                ' event and ret stays Nothing.
                ret = CType(mReservations(keyString), TagHelpers.TagRecord)

            Catch ex As Exception
                RaiseEvent ErrorRaised(ex)
            End Try

            Return ret
        End Function

        Public Function GetItem(ByVal index As Integer) As TagHelpers.TagRecord

            Dim ret As TagHelpers.TagRecord = Nothing

            Try
                ' The index is 1-based, as in Collection. An out-of-range index is swallowed
                ' without raising ErrorRaised, leaving ret at Nothing.
                ret = CType(mReservations(index), TagHelpers.TagRecord)

            Catch ex As Exception
            End Try

            Return ret
        End Function

        ''' <summary>
        ''' すべてのデータを記録
        ''' </summary>
        ''' <param name="saveFilePath"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function SaveToFile(saveFilePath As String) As Boolean

            Dim ret = True

            Try
                ' LoadFromFile reads with the same Shift-JIS encoding, so the header names and
                ' record text round-trip only while both sides match.
                Dim fileEncode = System.Text.Encoding.GetEncoding("Shift-JIS")

                ' The whole file is built in memory and written by one WriteAllText call with
                ' append set to False, so an existing file is replaced. Nothing is written if an
                ' exception occurs before that call.
                Dim sb As New System.Text.StringBuilder()

                ' File layout: this version line, then the header row, then one line per record.
                sb.Append(RESERVE_NOW_VERSION & vbCrLf)

                '先頭項目
                sb.Append(PROPERTY_NAME_RESERVE_ENABLE)
                sb.Append(PROPERTY_NAME_TITLE)
                sb.Append(PROPERTY_NAME_DAY_OF_WEEK)
                sb.Append(PROPERTY_NAME_START_TIME)
                sb.Append(PROPERTY_NAME_STOP_TIME)
                sb.Append(PROPERTY_NAME_QUALITY_WAVE)
                sb.Append(PROPERTY_NAME_SILENT_SEPARATE)
                sb.Append(PROPERTY_NAME_TIME_SEPARATE)
                sb.Append(PROPERTY_NAME_TIME)
                sb.Append(PROPERTY_NAME_VOLUME_ADJUST)
                sb.Append(PROPERTY_NAME_MP3_COMPRESS)
                sb.Append(PROPERTY_NAME_WMA_COMPRESS)
                sb.Append(PROPERTY_NAME_QUALITY_COMPRESSED)
                sb.Append(PROPERTY_NAME_WAVE_FILE_DELETE)
                sb.Append(PROPERTY_NAME_TUNER_INDEX)
                sb.Append(PROPERTY_NAME_TUNER_DEVICE_ID)
                sb.Append(PROPERTY_NAME_REMOCON_CHANNEL & vbCrLf)

                '===================================================================================================================
                Dim fld As TagHelpers.TagRecord

                For Each item In mReservations
                    fld = CType(item, TagHelpers.TagRecord)

                    ' Records are written in collection order. Because of this assignment, every
                    ' written line carries True in its first field, whatever the stored flag was.
                    fld.IsEnabled = True
                    sb.Append(RecordMain(fld) & vbCrLf)
                Next

                '===================================================================================================================
                My.Computer.FileSystem.WriteAllText(saveFilePath, sb.ToString(), False, fileEncode)

            Catch ex As Exception
                RaiseEvent ErrorRaised(ex)
                ret = False
            End Try

            Return ret
        End Function
        ''' <summary>
        '''システム設定ファイルのロード
        ''' LoadAllで無い理由
        ''' メンバー変数が無い
        ''' </summary>
        ''' <param name="loadFilePath"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function LoadFromFile(loadFilePath As String) As Boolean

            Dim ret As Boolean = True

            Try
                Dim fileEncode = System.Text.Encoding.GetEncoding("Shift-JIS")

                ' The parser splits on commas and honours double-quoted fields. Using disposes it
                ' even when the version check throws.
                Using objTextFld As New FileIO.TextFieldParser(loadFilePath, fileEncode)

                    With objTextFld
                        .TextFieldType = FileIO.FieldType.Delimited
                        .HasFieldsEnclosedInQuotes = True
                        .SetDelimiters(",")

                        ' ReadFields consumes the whole first line; only its first field is
                        ' compared with RESERVE_NOW_VERSION.
                        Dim version As String = .ReadFields(0)
                        If version = RESERVE_NOW_VERSION Then
                            ' LoadMain reads the header row and every record line from the same
                            ' parser. Existing reservations are not cleared, so loaded records
                            ' join them and replace any that have the same SearchKey.
                            LoadMain(objTextFld)
                        Else
                            ' Thrown only to reach the Catch below, which raises ErrorRaised and
                            ' returns False.
                            Throw New Exception(EXCEPTION_RESERVE_NOW_FILEFORMAT)
                        End If
                    End With
                End Using

            Catch ex As Exception
                RaiseEvent ErrorRaised(ex)
                ret = False
            End Try

            Return ret
        End Function

        ''' <summary>
        ''' Returns the Title of the first stored slot that intersects any slot of the proposed
        ''' reservation, or an empty string when none does or an error occurs. GetScheduledSlots
        ''' titles its slots with SearchKey, so the returned text is the stored record's SearchKey,
        ''' not its Name.
        ''' </summary>
        Public Function FindOverlappingTitle(startTime As DateTime, stopTIme As DateTime, dayOfWeek As Integer, title As String) As String

            Dim ret = String.Empty
            Try
                Dim dtNow As DateTime = Now

                ' The candidate is expanded relative to the current time, so a one-off range that
                ' has already ended yields no slots and cannot conflict.
                Dim newSlots As ArrayList = ExpandSlots(startTime, stopTIme, dayOfWeek, title, dtNow)
                Dim storedSlots As ArrayList

                '曜指定は今日以降のデータを取得
                If dayOfWeek = 0 Then
                    ' For a one-off candidate, stored reservations are expanded from its start,
                    ' which drops stored one-off slots ending by then. Weekly candidates are
                    ' compared against stored slots from now on.
                    storedSlots = GetScheduledSlots(startTime)
                Else
                    storedSlots = GetScheduledSlots(dtNow)
                End If

                For Each aItem In newSlots
                    Dim matchItem As ReservationSlot = CType(aItem, ReservationSlot)

                    For Each oItem In storedSlots
                        Dim objItem As ReservationSlot = CType(oItem, ReservationSlot)

                        '時間が被っている
                        If matchItem.Start < objItem.End And objItem.Start < matchItem.End Then
                            ' The test above treats ranges as half-open. For 10:00–11:00 against
                            ' 11:00–12:00, 10:00 < 12:00 is true but 11:00 < 11:00 is false, so
                            ' touching ranges do not conflict. Exit Try stops at the first match.
                            ret = objItem.Title
                            Exit Try
                        End If
                    Next
                Next

            Catch ex As Exception
                RaiseEvent ErrorRaised(ex)
                ret = String.Empty
            End Try

            Return ret
        End Function


        ''' <summary>
        ''' Expands every stored reservation from startTime into concrete slots and returns them in
        ''' one list, each titled with its record's SearchKey. Any error yields an empty list.
        ''' </summary>
        Public Function GetScheduledSlots(startTime As DateTime) As ArrayList

            Dim ret As New ArrayList

            Try
                ret.Clear()

                Dim depData As TagHelpers.TagRecord
                For Each depItem In mReservations
                    depData = CType(depItem, TagHelpers.TagRecord)

                    Dim objData As ArrayList = ExpandSlots(depData.StartDate, depData.EndDate, depData.DayOfWeek, depData.SearchKey, startTime)
                    For Each item In objData
                        Dim entData As ReservationSlot = CType(item, ReservationSlot)

                        ret.Add(entData)

                    Next
                Next
            Catch ex As Exception
                RaiseEvent ErrorRaised(ex)
                ret.Clear()
            End Try

            Return ret

        End Function

        ''' <summary>
        ''' With dayOfWeek 0, returns the given range as one slot, and only if it ends after
        ''' nowTime. Otherwise it walks 91 consecutive days from nowTime's date (cnt runs 0 to 90
        ''' against MAX_DAY_OF_YEAR). For each day whose bit is set, it builds a slot from that date
        ''' plus the hour and minute of startTime and endTime, with seconds set to 0. Errors give an
        ''' empty list.
        ''' </summary>
        Private Function ExpandSlots(startTime As DateTime, endTime As DateTime, dayOfWeek As Integer, title As String, nowTime As DateTime) As ArrayList

            Dim ret As New ArrayList

            Try
                ret.Clear()

                '曜指定していない場合
                If dayOfWeek = 0 Then
                    '終了時間が現在時刻より後なら
                    If endTime > nowTime Then
                        Dim slot As New ReservationSlot

                        slot.Start = startTime
                        slot.End = endTime
                        slot.Title = title

                        ret.Add(slot)
                    End If
                Else
                    Dim ymdNow As DateTime = nowTime  '現在の時刻
                    Dim cnt = 0

                    Do
                        Dim slot As New ReservationSlot
                        Dim stt As DateTime = DateTime.MinValue
                        Dim edt As DateTime = DateTime.MinValue

                        stt = New DateTime(ymdNow.Year, ymdNow.Month, ymdNow.Day, startTime.Hour, startTime.Minute, 0)
                        edt = New DateTime(ymdNow.Year, ymdNow.Month, ymdNow.Day, endTime.Hour, endTime.Minute, 0)

                        ' Shift binds tighter than And, so this is (1 << (Weekday - 1)) And
                        ' dayOfWeek. For a Wednesday, Weekday is 4 and 1 << 3 = 8, so a mask of 10
                        ' gives 8, which If treats as True; a Monday-only mask of 2 gives 0.
                        Dim trueFalse = 1 << (Weekday(ymdNow) - 1) And dayOfWeek
                        If trueFalse Then
                            ' Compares the full startTime and endTime values. When the start is
                            ' not earlier, the end moves to the next day, so 23:00 to 01:00 on one
                            ' date gives a slot ending at 01:00 the following day.
                            If startTime >= endTime Then    '日を跨ぐ場合
                                edt = edt.AddDays(+1)
                            End If

                            ' A slot that is already over is moved a week ahead. For example, with
                            ' nowTime at 10:00, a 08:00–09:00 slot today becomes the same times
                            ' seven days later.
                            If edt < nowTime Then
                                stt = stt.AddDays(+7)
                                edt = edt.AddDays(+7)
                            End If

                            slot.Start = stt
                            slot.End = edt
                            slot.Title = title

                            ret.Add(slot)
                        End If

                        ymdNow = ymdNow.AddDays(+1)   '次の日
                        cnt += 1
                    Loop While cnt <= MAX_DAY_OF_YEAR
                End If

            Catch ex As Exception
                RaiseEvent ErrorRaised(ex)
                ret.Clear()
            End Try

            Return ret

        End Function
        '===================================================================================================================
        'メソッド(private)
        '-------------------------------------------------------------------------------------------------------------------
        Private Function LoadMain(ByRef tfParser As FileIO.TextFieldParser) As Boolean

            Dim ret As Boolean = True

            Try
                ' The first line after the version line is the header row and is discarded.
                tfParser.ReadFields()

                While Not tfParser.EndOfData
                    Dim text = tfParser.ReadFields
                    ' A line that does not have exactly 17 fields ends loading; records read
                    ' before it stay in the collection.
                    If text.Length <> 17 Then
                        Exit While  'ファイルのバージョン違い
                    End If

                    Dim itemData As TagHelpers.TagRecord

                    ' Field order here must match RecordMain and the header constants. The CType
                    ' conversions accept the True/False and number text that RecordMain writes,
                    ' and dates are written and parsed in the current culture's format. A value
                    ' that does not convert throws, stops the loop and is reported through
                    ' ErrorRaised.
                    itemData.IsEnabled = CType(text(0), Boolean)
                    itemData.Name = text(1)
                    itemData.DayOfWeek = CType(text(2), Integer)
                    itemData.StartDate = CType(text(3), DateTime)
                    itemData.EndDate = CType(text(4), DateTime)
                    itemData.WaveQuality = CType(text(5), Byte)
                    itemData.SilentSeparate = CType(text(6), Boolean)
                    itemData.TimeSeparate = CType(text(7), Boolean)
                    itemData.SeparateTime = CType(text(8), Short)
                    itemData.VolumeAdjust = CType(text(9), Boolean)
                    itemData.Mp3Compress = CType(text(10), Boolean)
                    itemData.WmaCompress = CType(text(11), Boolean)
                    itemData.CompressedQuality = CType(text(12), Byte)
                    itemData.WaveFileDelete = CType(text(13), Boolean)
                    ' SearchKey becomes the collection key in ReserveUpdate, so a later line with
                    ' the same key replaces an earlier one.
                    itemData.SearchKey = text(14)
                    itemData.DeviceId = CType(text(15), Byte)
                    itemData.RemoconChannel = CType(text(16), Byte)

                    '設定取得
                    ReserveUpdate(itemData)
                End While

            Catch ex As Exception
                RaiseEvent ErrorRaised(ex)
                ret = False
            End Try

            Return ret
        End Function


        ''' <summary>
        ''' Builds one line of 17 comma-separated fields in header order. Each value is appended as
        ''' its ToString text without quoting, so Booleans appear as True or False. On error it
        ''' returns an empty string, which SaveToFile writes as an empty line.
        ''' </summary>
        Private Function RecordMain(record As TagHelpers.TagRecord) As String

            Dim ret As String = String.Empty

            Try
                Dim sb As New System.Text.StringBuilder

                '先頭項目
                sb.Append(record.IsEnabled)
                sb.Append(",")
                sb.Append(record.Name)
                sb.Append(",")
                sb.Append(record.DayOfWeek)
                sb.Append(",")
                sb.Append(record.StartDate)
                sb.Append(",")
                sb.Append(record.EndDate)
                sb.Append(",")
                sb.Append(record.WaveQuality)
                sb.Append(",")
                sb.Append(record.SilentSeparate)
                sb.Append(",")
                sb.Append(record.TimeSeparate)
                sb.Append(",")
                sb.Append(record.SeparateTime)
                sb.Append(",")
                sb.Append(record.VolumeAdjust)
                sb.Append(",")
                sb.Append(record.Mp3Compress)
                sb.Append(",")
                sb.Append(record.WmaCompress)
                sb.Append(",")
                sb.Append(record.CompressedQuality)
                sb.Append(",")
                sb.Append(record.WaveFileDelete)
                sb.Append(",")
                sb.Append(record.SearchKey)
                sb.Append(",")
                sb.Append(record.DeviceId)
                sb.Append(",")
                sb.Append(record.RemoconChannel)

                ret = sb.ToString

            Catch ex As Exception
                RaiseEvent ErrorRaised(ex)
                ret = String.Empty
            End Try

            Return ret
        End Function

        'メソッド(events)=================================================================================================
        ''' <summary>
        '''   例外のイベント
        ''' </summary>
        Friend Event ErrorRaised As ErrorHandler
        '===================================================================================================================

        Public Structure ReservationSlot
            ''' <summary>
            ''' Filled by ExpandSlots. FindOverlappingTitle treats Start as inclusive and End as
            ''' exclusive.
            ''' </summary>
            Public Start As DateTime
            Public [End] As DateTime
            ''' <summary>
            ''' Holds the SearchKey for slots from GetScheduledSlots and the caller's title for the
            ''' candidate's slots.
            ''' </summary>
            Public Title As String
        End Structure

    End Class

End Namespace
