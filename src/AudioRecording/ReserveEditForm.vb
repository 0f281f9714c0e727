' A two-page wizard form for creating or changing one recording reservation, held in m_objReserve,
' a TagHelpers.TagRecord. The host calls ResetForNew to start a new reservation or LoadReserve
' with an existing record; both reset the controls, set the insert or update mode and return to
' the first page. On the first page Next runs blnEditCheck, which validates times, title and
' weekdays and writes the schedule fields. On the second page Next runs blnEdit, which writes
' quality, division, volume and MP3 fields, then raises ReserveAdded or ReserveUpdated by mode.
' Cancel and closing raise CancelRequested, and caught exceptions are reported through
' ErrorOccurred.
Namespace AudioRecording

''' <summary>
''' 予約設定フォーム
''' </summary>
Friend Class ReserveEditForm

    '--------------------------------------------------------------------------------
    '変数
    '--------------------------------------------------------------------------------
    Private Const C_CBO_Q_1 = "ラジオの音質 [22,050 kHz, 16ビット, モノラル]"
    ''' <summary>
    ''' The six quality captions are inserted in this order by subInitialize, so a caption's
    ''' position is the index stored in WaveQuality.
    ''' </summary>
    Private Const C_CBO_Q_2 = "ラジオの音質 [22,050 kHz, 16ビット, ステレオ]"
    Private Const C_CBO_Q_3 = "CDの音質 [44,100 kHz, 16ビット, モノラル]"
    Private Const C_CBO_Q_4 = "CDの音質 [44,100 kHz, 16ビット, ステレオ]"
    Private Const C_CBO_Q_5 = "DATの音質 [48,000 kHz, 16ビット, モノラル]"
    Private Const C_CBO_Q_6 = "DATの音質 [48,000 kHz, 16ビット, ステレオ]"

    '品質の選択番号
    Private Const C_CBO_Q_INDEX_1 As Byte = 0
    ''' <summary>
    ''' These indices are the insert positions used in subInitialize and match the values
    ''' LoadReserve assigns back to WaveQualityBox.SelectedIndex.
    ''' </summary>
    Private Const C_CBO_Q_INDEX_2 As Byte = 1
    Private Const C_CBO_Q_INDEX_3 As Byte = 2
    Private Const C_CBO_Q_INDEX_4 As Byte = 3
    Private Const C_CBO_Q_INDEX_5 As Byte = 4
    Private Const C_CBO_Q_INDEX_6 As Byte = 5

    ''' <summary>
    ''' Holds the same text that subInitialize writes into DateLabel.
    ''' </summary>
    Private Const C_MSG_LBL_DATE As String = "日付を指定するには" & vbCrLf & "[定期予約]を[今回のみ]に" & vbCrLf & "します。"
    Private Const C_MSG_NEXT As String = "次へ(&N) >"
    Private Const C_MSG_COMPLETE As String = "完了(&F)"
    Private Const C_MSG_INSERT As String = "予約登録"
    Private Const C_MSG_UPDATE As String = "予約変更"

    '品質の既定値
    Private Const C_QUALITY_DEFAULT As Byte = 3

    'ページ
    Private Const C_PAGE_PAGE_GENERAL As Byte = 1
    Private Const C_PAGE_FORMAT_SET As Byte = 2

    'フラグ
    '-ビット演算用
    Private Const C_FLG_MONDAY As Integer = 2
    ''' <summary>
    ''' Each weekday is one bit, so any mix of days fits in one integer without collisions.
    ''' </summary>
    Private Const C_FLG_TUESDAY As Integer = 4
    Private Const C_FLG_WEDNESDAY As Integer = 8
    Private Const C_FLG_THURSDAY As Integer = 16
    Private Const C_FLG_FRIDAY As Integer = 32
    Private Const C_FLG_SATURDAY As Integer = 64
    ''' <summary>
    ''' Sunday takes the lowest bit, 1, and Saturday the highest, 64, so all seven days together
    ''' give 127.
    ''' </summary>
    Private Const C_FLG_SUNDAY As Integer = 1

    'フラグ定数
    Private Const C_FLG_MODE_INSERT As Byte = 0 '処理モード - 登録
    ''' <summary>
    ''' m_bytFlgDispMode is set to insert by ResetForNew and to update by LoadReserve; any other
    ''' value makes cmdNext_Click throw C_DISP_MODE_ERROR on completion.
    ''' </summary>
    Private Const C_FLG_MODE_UPDATE As Byte = 1 '処理モード - 変更
    Private Const C_FLG_MODE_SERVICE_IDLE As Byte = 2 '処理モード - サービス待機

    ''' <summary>
    ''' Positions 0, 1 and 2 of CompressBox; blnEdit and LoadReserve both rely on this order to map
    ''' to Mp3Compress and WaveFileDelete.
    ''' </summary>
    Private Const C_CBO_MUTE_COMPRESS_1 = "変換しない"
    Private Const C_CBO_MUTE_COMPRESS_2 = "MP3ファイルへ変換する。WAVEファイルは残す"
    Private Const C_CBO_MUTE_COMPRESS_3 = "MP3ファイルへ変換する。WAVEファイルは削除する"

    '定数
    Private Const C_MSG_WARNING_TIME = "指定時刻に誤りがあります"
    ''' <summary>
    ''' Shown when start and end are equal, which would give a recording of no length.
    ''' </summary>
    Private Const C_MSG_WARNING_TIME_DUPLICATION = "開始時刻と終了時刻が同じです"
    Private Const C_MSG_WARNING_TITLE = "題名を入力してください"
    Private Const C_MSG_WARNING_WEEK = "曜日を指定してください"

    Private Const C_MSG_TIME = "時刻"
    Private Const C_MSG_TITLE = "題名"
    Private Const C_MSG_IGNITION = "想定外予約"
    Private Const C_MSG_WEEK = "曜日"
    Private Const C_MSG_DATE_TIME = "日時"

    '警告メッセージ
    Private Const C_MAX_MESSAGE As Byte = 50

    '画面モード定数
    Private Const C_DISP_MODE_ERROR As String = "規定外の表示モード"

    'フラグ定数
    Private Const C_FLG_MODE_FIXED As Byte = 0 '定期
    Private Const C_FLG_MODE_DATE As Byte = 1 '日付

    ''' <summary>
    ''' Default title put into TitleBox for a new reservation, so the title check passes unless the
    ''' user clears it.
    ''' </summary>
    Private Const C_CARD_NO_STR As String = "無題"

    '処理モードフラグ
    Public Enum ReserveMode As Integer
        Add = 0
        Edit = 1
    End Enum

    '現在のページ
    Private m_intPage As Int16
    '予約情報
    Private m_objReserve As TagHelpers.TagRecord
    'フラグ表示モード
    Private m_bytFlgDispMode As Byte

    '--------------------------------------------------------------------------------
    'イベント
    '--------------------------------------------------------------------------------
    Public Delegate Sub ReserveAddedHandler(ByVal objReserve As TagHelpers.TagRecord)
    ''' <summary>
    ''' Each delegate below backs one public event; the host subscribes to learn the outcome of the
    ''' wizard.
    ''' </summary>
    Public Delegate Sub ReserveUpdatedHandler(ByVal objReserve As TagHelpers.TagRecord)
    Public Delegate Sub ErrorHandler(ByVal ex As Exception)
    Public Delegate Sub CancelHandler()

    ''' <summary>
    ''' ReserveAdded and ReserveUpdated both pass m_objReserve after both pages have written their
    ''' fields into it.
    ''' </summary>
    Public Event ReserveAdded As ReserveAddedHandler
    Public Event ReserveUpdated As ReserveUpdatedHandler
    ''' <summary>
    ''' Raised by the Cancel button and also by the Closed handler, so it fires on every close of
    ''' the form.
    ''' </summary>
    Public Event CancelRequested As CancelHandler
    ''' <summary>
    ''' Every method here catches its exceptions and raises this event instead of letting them reach
    ''' the caller.
    ''' </summary>
    Public Event ErrorOccurred As ErrorHandler

    ''' <summary>
    ''' InitializeComponent must run first, because subInitialize fills combo boxes that it creates.
    ''' </summary>
    Sub New()

        ' In Win32 forms, this call is required:
        InitializeComponent()
        ' Add any initialization after the InitComponents() call.
        subInitialize()

    End Sub

    ''' <summary>
    ''' Prepares the form for a new reservation; returns False when an exception was reported
    ''' through ErrorOccurred.
    ''' </summary>
    Public Function ResetForNew() As Boolean

        Dim blnAns As Boolean = True

        Try
            'コントロール初期化
            VolumeCheck.Checked = False
            NoDivisionOption.Checked = True
            OneDayOption.Checked = True

            SundayCheck.Checked = False
            MondayCheck.Checked = False
            TuesdayCheck.Checked = False
            WednesdayCheck.Checked = False
            ThursdayCheck.Checked = False
            FridayCheck.Checked = False
            SaturdayCheck.Checked = False

            ' Always starts on the first page, whatever page the form was left on.
            blnSwitchingPageGeneral()

            m_bytFlgDispMode = C_FLG_MODE_INSERT
            ' Every new reservation gets a fresh GUID as its SearchKey.
            m_objReserve.SearchKey = System.Guid.NewGuid.ToString

            Me.Text = C_MSG_INSERT

            ' Pre-fills the title with the default so a new reservation is never blank.
            Me.TitleBox.Text = C_CARD_NO_STR

            ' The formatted string of today's date is converted back to a date, so the earliest
            ' pickable day is today.
            DatePicker.MinDate = Format(Today(), "general date")
            DatePicker.Value = DatePicker.MinDate

            OneDayOption.Checked = True
            FixedOption.Checked = False

            ' OneDayOption was already checked above, so setting it again raises no
            ' CheckedChanged; the weekday boxes are therefore hidden here directly.
            SundayCheck.Visible = False
            MondayCheck.Visible = False
            TuesdayCheck.Visible = False
            WednesdayCheck.Visible = False
            ThursdayCheck.Visible = False
            FridayCheck.Visible = False
            SaturdayCheck.Visible = False
            SundayCheck.Checked = False
            MondayCheck.Checked = False
            TuesdayCheck.Checked = False
            WednesdayCheck.Checked = False
            ThursdayCheck.Checked = False
            FridayCheck.Checked = False
            SaturdayCheck.Checked = False

            ' Now is read once so start and end get the same hour and minute; because they are
            ' equal, blnEditCheck rejects the page until the user changes one of them.
            Dim time As Date = Now

            BeginHourNum.Value = CInt(Format(time, "HH"))
            BeginMinuteNum.Value = CInt(Format(time, "mm"))
            EndHourNum.Value = CInt(Format(time, "HH"))
            EndMinuteNum.Value = CInt(Format(time, "mm"))

            ' C_QUALITY_DEFAULT is 3, so the default is index 3, CD quality at 44,100 kHz, 16-bit
            ' stereo.
            WaveQualityBox.SelectedIndex = C_QUALITY_DEFAULT
            NoDivisionOption.Checked = True
            ' Index 0 means no MP3 conversion.
            CompressBox.SelectedIndex = 0

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
            blnAns = False
        End Try

        Return blnAns

    End Function

    ''' <summary>
    ''' Fills the controls from an existing reservation for editing; returns False when an exception
    ''' was reported through ErrorOccurred.
    ''' </summary>
    Public Function LoadReserve(ByVal objReserve As TagHelpers.TagRecord) As Boolean

        Dim blnAns As Boolean = True

        Try
            'コントロール初期化
            VolumeCheck.Checked = False
            NoDivisionOption.Checked = True
            OneDayOption.Checked = True

            SundayCheck.Checked = False
            MondayCheck.Checked = False
            TuesdayCheck.Checked = False
            WednesdayCheck.Checked = False
            ThursdayCheck.Checked = False
            FridayCheck.Checked = False
            SaturdayCheck.Checked = False

            blnSwitchingPageGeneral()

            m_bytFlgDispMode = C_FLG_MODE_UPDATE

            ' The changed reservation keeps its key, so it replaces the stored one.
            m_objReserve.SearchKey = objReserve.SearchKey

            Me.Text = C_MSG_UPDATE

            ' The stored name goes into TitleBox as is, while blnEdit writes it back through
            ' ErrorNotifier.strGetShaped.
            Me.TitleBox.Text = objReserve.Name

            ' DayOfWeek 0 marks a one-off reservation, and any nonzero value is a weekday bit set.
            If objReserve.DayOfWeek = 0 Then
                OneDayOption.Checked = True
                FixedOption.Checked = False

                DatePicker.MinDate = Format(Today(), "general date")
                ' A past start date is raised to today, because DatePicker cannot hold a value
                ' below its MinDate.
                If objReserve.StartDate < DatePicker.MinDate Then
                    DatePicker.Value = DatePicker.MinDate
                Else
                    DatePicker.Value = objReserve.StartDate
                End If

                SundayCheck.Visible = False
                MondayCheck.Visible = False
                TuesdayCheck.Visible = False
                WednesdayCheck.Visible = False
                ThursdayCheck.Visible = False
                FridayCheck.Visible = False
                SaturdayCheck.Visible = False
                SundayCheck.Checked = False
                MondayCheck.Checked = False
                TuesdayCheck.Checked = False
                WednesdayCheck.Checked = False
                ThursdayCheck.Checked = False
                FridayCheck.Checked = False
                SaturdayCheck.Checked = False
            Else
                OneDayOption.Checked = False
                FixedOption.Checked = True

                ' For a weekly reservation the date is not used, so the picker just rests on
                ' today.
                DatePicker.MinDate = Format(Today(), "general date")
                DatePicker.Value = DatePicker.MinDate

                ' Nonzero And results convert to True, so each box mirrors one bit of DayOfWeek.
                If objReserve.DayOfWeek And C_FLG_SUNDAY Then
                    SundayCheck.Checked = True
                End If
                If objReserve.DayOfWeek And C_FLG_MONDAY Then
                    MondayCheck.Checked = True
                End If
                If objReserve.DayOfWeek And C_FLG_TUESDAY Then
                    TuesdayCheck.Checked = True
                End If
                If objReserve.DayOfWeek And C_FLG_WEDNESDAY Then
                    WednesdayCheck.Checked = True
                End If
                If objReserve.DayOfWeek And C_FLG_THURSDAY Then
                    ThursdayCheck.Checked = True
                End If
                If objReserve.DayOfWeek And C_FLG_FRIDAY Then
                    FridayCheck.Checked = True
                End If
                If objReserve.DayOfWeek And C_FLG_SATURDAY Then
                    SaturdayCheck.Checked = True
                End If

            End If

            ' Only hour and minute are read, and seconds are dropped; for a weekly reservation
            ' StartDate and EndDate carry only a time of day.
            BeginHourNum.Value = CInt(Format(objReserve.StartDate, "HH"))
            BeginMinuteNum.Value = CInt(Format(objReserve.StartDate, "mm"))
            EndHourNum.Value = CInt(Format(objReserve.EndDate, "HH"))
            EndMinuteNum.Value = CInt(Format(objReserve.EndDate, "mm"))

            ' WaveQuality must be 0–5. Any other value throws, which is reported through ErrorOccurred,
            ' and the method returns False.
            WaveQualityBox.SelectedIndex = objReserve.WaveQuality

            ' If both SilentSeparate and TimeSeparate are False, neither option is checked here
            ' and NoDivisionOption, checked at the top, stays selected.
            MuteDivisionOption.Checked = objReserve.SilentSeparate
            TimeDivisionOption.Checked = objReserve.TimeSeparate
            ' SeparateTime must lie within 1–120, the up-down range, or the assignment throws.
            DivisionTimeNum.Value = objReserve.SeparateTime

            ' Maps the Boolean back to the two-state check box that blnEdit reads through CBool.
            If objReserve.VolumeAdjust = True Then
                VolumeCheck.CheckState = CheckState.Checked
            Else
                VolumeCheck.CheckState = CheckState.Unchecked
            End If

            ' This is the reverse of the mapping in blnEdit. Mp3Compress without WaveFileDelete means MP3
            ' with the WAVE kept, and with WaveFileDelete it means the WAVE is deleted.
            If objReserve.Mp3Compress = True And objReserve.WaveFileDelete = False Then
                CompressBox.SelectedIndex = 1
            ElseIf objReserve.Mp3Compress = True And objReserve.WaveFileDelete = True Then
                CompressBox.SelectedIndex = 2
            Else
                CompressBox.SelectedIndex = 0
            End If

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
            blnAns = False
        End Try

        Return blnAns

    End Function

    ''' <summary>
    ''' Shows the first page; the page number it stores is what cmdNext_Click and cmdBack_Click
    ''' switch on.
    ''' </summary>
    Private Function blnSwitchingPageGeneral() As Boolean

        Dim bool As Boolean = True

        Try

            '戻るボタン  [無効]
            BackBtn.Enabled = False

            '[基本設定]ページを表示し、[書式設定]ページを非表示にします。
            Page1Panel.Visible = True
            Page2Panel.Visible = False

            '次へボタンのキャプション  [次へ]
            NextBtn.Text = "次へ(&N) >"

            m_intPage = C_PAGE_PAGE_GENERAL

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
            bool = False
        End Try

        Return bool

    End Function

    ''' <summary>
    ''' Shows the second page; it is reached only after blnEditCheck has passed.
    ''' </summary>
    Private Function blnSwitchingPageFormat() As Boolean

        Dim bool As Boolean = True

        Try

            '戻るボタン  [有効]
            BackBtn.Enabled = True

            '[基本設定]ページを非表示し、[書式設定]ページを表示します。
            Page1Panel.Visible = False
            Page2Panel.Visible = True

            '次へボタンのキャプション  [完了]
            Me.NextBtn.Text = "完了(&F)"

            m_intPage = C_PAGE_FORMAT_SET

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
            bool = False
        End Try

        Return bool

    End Function

    ''' <summary>
    ''' Validates the first page and writes the schedule fields of m_objReserve; on any failed check
    ''' it shows a warning, leaves m_objReserve untouched and returns False.
    ''' </summary>
    Private Function blnEditCheck() As Boolean

        Dim bolAns As Boolean

        Try

            bolAns = False

            ' The numeric values are joined without zero padding, for example 9 and 5 give
            ' "9:5:00", and the check below parses these strings.
            Dim strTimeBegin As String = BeginHourNum.Value & ":" & BeginMinuteNum.Value & ":00"
            Dim strTimeEnd As String = EndHourNum.Value & ":" & EndMinuteNum.Value & ":00"

            If IsDate(strTimeBegin) = False Or IsDate(strTimeEnd) = False Then
                MessageBox.Show(C_MSG_WARNING_TIME, C_MSG_TIME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Exit Try skips all later checks and the writes, so bolAns stays False.
                Exit Try
            End If

            ' Only the time of day is compared, so the same hour and minute fail even for a
            ' one-off that could otherwise roll to the next day.
            If CDate(strTimeBegin) = CDate(strTimeEnd) Then
                MessageBox.Show(C_MSG_WARNING_TIME_DUPLICATION, C_MSG_TIME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            '予約題名
            If String.IsNullOrEmpty(Trim(TitleBox.Text)) = True Then
                MessageBox.Show(C_MSG_WARNING_TITLE, C_MSG_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Try
            End If

            If FixedOption.Checked = True Then
                ' Only weekly reservations need a weekday; one-off ones ignore the check boxes
                ' even if some are still checked.
                If (SundayCheck.Checked = True Or MondayCheck.Checked = True Or TuesdayCheck.Checked = True Or WednesdayCheck.Checked = True Or ThursdayCheck.Checked = True Or FridayCheck.Checked = True Or SaturdayCheck.Checked = True) = False Then
                    MessageBox.Show(C_MSG_WARNING_WEEK, C_MSG_WEEK, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Try
                End If
            End If

            With m_objReserve

                If OneDayOption.Checked = True Then '1回のみ

                    ' 0 marks this as a one-off; the date lives in StartDate instead.
                    .DayOfWeek = 0
                    ' Date and time are joined with a space and parsed as a whole. An end earlier
                    ' than the start means the recording runs past midnight, so the end moves to the
                    ' next day. Example: on one date, 23:30 to 1:00 ends at 1:00 the following day, a
                    ' 90-minute recording.
                    .StartDate = CDate(DatePicker.Value.ToLongDateString & " " & strTimeBegin)
                    .EndDate = CDate(DatePicker.Value.ToLongDateString & " " & strTimeEnd)
                    If .EndDate < .StartDate Then
                        .EndDate = .EndDate.AddDays(1)
                    End If

                Else

                    ' DayOfWeek is a bit set of weekdays: Sunday 1, Monday 2 up to Saturday 64.
                    ' Example: Monday, Wednesday and Friday give 2 + 8 + 32 = 42. DayOfWeek 0 is how a
                    ' one-off reservation is told apart, so a weekly one must have at least one
                    ' day, which the check above enforces.
                    .DayOfWeek = 0
                    If SundayCheck.Checked = True Then
                        .DayOfWeek = .DayOfWeek Or C_FLG_SUNDAY
                    End If
                    If MondayCheck.Checked = True Then
                        .DayOfWeek = .DayOfWeek Or C_FLG_MONDAY
                    End If
                    If TuesdayCheck.Checked = True Then
                        .DayOfWeek = .DayOfWeek Or C_FLG_TUESDAY
                    End If
                    If WednesdayCheck.Checked = True Then
                        .DayOfWeek = .DayOfWeek Or C_FLG_WEDNESDAY
                    End If
                    If ThursdayCheck.Checked = True Then
                        .DayOfWeek = .DayOfWeek Or C_FLG_THURSDAY
                    End If
                    If FridayCheck.Checked = True Then
                        .DayOfWeek = .DayOfWeek Or C_FLG_FRIDAY
                    End If
                    If SaturdayCheck.Checked = True Then
                        .DayOfWeek = .DayOfWeek Or C_FLG_SATURDAY
                    End If

                    ' For weekly reservations only the time of day is stored; the days live in
                    ' DayOfWeek. No day roll is applied here, so an end earlier than the start is kept
                    ' as it is.
                    .StartDate = TimeSerial(Convert.ToInt16(BeginHourNum.Value), Convert.ToInt16(BeginMinuteNum.Value), 0)
                    .EndDate = TimeSerial(Convert.ToInt16(EndHourNum.Value), Convert.ToInt16(EndMinuteNum.Value), 0)

                End If

            End With

            bolAns = True

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

        Return bolAns

    End Function

    ''' <summary>
    ''' Writes the second-page settings into m_objReserve; it adds to what blnEditCheck wrote, so it
    ''' must run after that check.
    ''' </summary>
    Private Function blnEdit() As Boolean

        Dim blnAns As Boolean = False
        Dim notifier As New ErrorNotifier

        Try

            With m_objReserve
                ' The stored name is the title after ErrorNotifier.strGetShaped, not the raw text.
                .Name = notifier.strGetShaped(TitleBox.Text)
                .WaveQuality = WaveQualityBox.SelectedIndex
                .SilentSeparate = MuteDivisionOption.Checked
                .TimeSeparate = TimeDivisionOption.Checked
                .SeparateTime = Convert.ToInt16(DivisionTimeNum.Value)
                ' CBool of a CheckState gives True for any state other than Unchecked.
                .VolumeAdjust = CBool(VolumeCheck.CheckState)

                ' The case numbers are the CompressBox positions set in subInitialize: no
                ' conversion, MP3 keeping WAVE, MP3 deleting WAVE.
                Select Case CompressBox.SelectedIndex
                    Case 0
                        'なし
                        .Mp3Compress = False
                        ' WmaCompress is set to False in every case, so this form never turns WMA
                        ' conversion on.
                        .WmaCompress = False
                        .WaveFileDelete = False
                        .CompressedQuality = 0

                    Case 1
                        'あり
                        .Mp3Compress = True
                        .WmaCompress = False
                        .WaveFileDelete = False
                        ' When conversion is chosen, CompressedQuality takes the WAVE quality index. It is
                        ' 0 when there is no conversion.
                        .CompressedQuality = WaveQualityBox.SelectedIndex

                    Case 2
                        'あり 削除
                        .Mp3Compress = True
                        .WmaCompress = False
                        .WaveFileDelete = True
                        .CompressedQuality = WaveQualityBox.SelectedIndex
                End Select

            End With

            blnAns = True

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        Finally
            ' Releases the helper whether or not an exception was raised.
            notifier = Nothing
        End Try

        Return blnAns

    End Function

    '--------------------------------------------------------------------------------
    ' 初期化
    '--------------------------------------------------------------------------------
    Private Sub subInitialize()

        ' Fills the combo boxes once per form; ResetForNew and LoadReserve only pick indices, so
        ' they depend on this order.
        Try

            ' Tells the user that the date picker is for one-off reservations.
            Me.DateLabel.Text = "日付を指定するには" & vbCrLf & "[定期予約]を[今回のみ]に" & vbCrLf & "します。"

            '品質
            WaveQualityBox.Items().Clear()
            ' The eight designer items are replaced by these six. WaveQualityBox indices 0–5 are
            ' what WaveQuality and CompressedQuality store.
            WaveQualityBox.Items().Insert(C_CBO_Q_INDEX_1, C_CBO_Q_1)
            WaveQualityBox.Items().Insert(C_CBO_Q_INDEX_2, C_CBO_Q_2)
            WaveQualityBox.Items().Insert(C_CBO_Q_INDEX_3, C_CBO_Q_3)
            WaveQualityBox.Items().Insert(C_CBO_Q_INDEX_4, C_CBO_Q_4)
            WaveQualityBox.Items().Insert(C_CBO_Q_INDEX_5, C_CBO_Q_5)
            WaveQualityBox.Items().Insert(C_CBO_Q_INDEX_6, C_CBO_Q_6)

            ' Three items at positions 0–2, matching the cases in blnEdit and the indices chosen
            ' in LoadReserve.
            CompressBox.Items().Clear()
            CompressBox.Items().Insert(0, C_CBO_MUTE_COMPRESS_1)
            CompressBox.Items().Insert(1, C_CBO_MUTE_COMPRESS_2)
            CompressBox.Items().Insert(2, C_CBO_MUTE_COMPRESS_3)

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

#Region "'フォーム引数"

    ''' <summary>
    ''' Nothing runs on load, because the constructor and ResetForNew or LoadReserve already set up
    ''' the controls.
    ''' </summary>
    Private Sub ReserveEditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    '--------------------------------------------------------------------------------
    ' フォームのクローズイベントを捕捉します
    '--------------------------------------------------------------------------------
    Private Sub ReserveEditForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

        Try

            ' Every close raises CancelRequested, whatever caused the close.
            RaiseEvent CancelRequested()

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

#End Region

#Region "'イベントハンドラ"

    '--------------------------------------------------------------------------------
    ' [戻る]ボタンのイベントを捕捉します
    ' ページ切り替えと例外記録を行います
    '--------------------------------------------------------------------------------
    Private Sub cmdBack_Click(ByVal sender As System.Object, _
                     ByVal e As System.EventArgs) _
                     Handles BackBtn.Click

        Try

            ' Only the second page has an earlier page; on the first page the button is disabled.
            Select Case m_intPage

                Case C_PAGE_FORMAT_SET

                    blnSwitchingPageGeneral()

            End Select

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

    '--------------------------------------------------------------------------------
    ' [次へ]ボタンのイベントを捕捉します
    ' ページ切り替えと例外記録を行います
    '--------------------------------------------------------------------------------
    Private Sub cmdNext_Click(ByVal sender As System.Object, _
                     ByVal e As System.EventArgs) _
                     Handles NextBtn.Click

        Try

            ' The two pages form a fixed sequence: the first page validates and writes the
            ' schedule, the second writes the format and finishes.
            Select Case m_intPage

                Case C_PAGE_PAGE_GENERAL

                    ' On a failed check the form stays on the first page, and the warning has
                    ' already been shown.
                    If blnEditCheck() = True Then
                        blnSwitchingPageFormat()
                    End If

                Case C_PAGE_FORMAT_SET

                    ' When blnEdit fails, it has already raised ErrorOccurred, so no completion
                    ' event follows.
                    If blnEdit() = True Then
                        Select Case m_bytFlgDispMode
                            Case C_FLG_MODE_INSERT
                                ' The host receives the reservation built up by both pages; its
                                ' SearchKey is a fresh GUID in insert mode.
                                RaiseEvent ReserveAdded(m_objReserve)
                            Case C_FLG_MODE_UPDATE
                                RaiseEvent ReserveUpdated(m_objReserve)
                            Case Else
                                ' Thrown into the Catch below and reported through ErrorOccurred,
                                ' never to the caller.
                                Throw New Exception(C_DISP_MODE_ERROR)
                        End Select
                    End If

            End Select

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only raises the event; what happens to the form next is left to the host.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelBtn.Click

        Try

            RaiseEvent CancelRequested()
        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Switches the first page to date entry; the weekday checks keep their state but are not read
    ''' for a one-off.
    ''' </summary>
    Private Sub optOneDay_CheckedChanged(sender As Object, e As EventArgs) Handles OneDayOption.CheckedChanged

        Try

            DatePicker.Visible = True
            SundayCheck.Visible = False
            MondayCheck.Visible = False
            TuesdayCheck.Visible = False
            WednesdayCheck.Visible = False
            ThursdayCheck.Visible = False
            FridayCheck.Visible = False
            SaturdayCheck.Visible = False

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Switches the first page to weekday entry; the hidden date picker's value is not read for
    ''' weekly reservations.
    ''' </summary>
    Private Sub optFixed_CheckedChanged(sender As Object, e As EventArgs) Handles FixedOption.CheckedChanged

        Try

            DatePicker.Visible = False
            SundayCheck.Visible = True
            MondayCheck.Visible = True
            TuesdayCheck.Visible = True
            WednesdayCheck.Visible = True
            ThursdayCheck.Visible = True
            FridayCheck.Visible = True
            SaturdayCheck.Visible = True

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

    Private Sub optDivisionNon_CheckedChanged(sender As Object, e As EventArgs) Handles NoDivisionOption.CheckedChanged

        Try

            ' The division-time controls are hidden for both non-time options. Their value is
            ' still saved to SeparateTime in blnEdit.
            DivisionTimeNum.Visible = False
            DivisionTimeLabel.Visible = False

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Silence splitting needs no interval, so the time controls stay hidden.
    ''' </summary>
    Private Sub optDivisionMute_CheckedChanged(sender As Object, e As EventArgs) Handles MuteDivisionOption.CheckedChanged

        Try

            DivisionTimeNum.Visible = False
            DivisionTimeLabel.Visible = False

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only time splitting shows the interval control whose value becomes SeparateTime.
    ''' </summary>
    Private Sub optDivisionTime_CheckedChanged(sender As Object, e As EventArgs) Handles TimeDivisionOption.CheckedChanged

        Try

            DivisionTimeNum.Visible = True
            DivisionTimeLabel.Visible = True

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

#End Region

End Class

End Namespace
