Namespace AudioRecording
Partial Public Class ReserveForm

#Region "定数宣言"
    '== 音質
    Private Const StrRadio1 As String = "ラジオの音質[モノラル]"           'ラジオ モノラル
    Private Const StrRadio2 As String = "ラジオの音質[ステレオ]"           'ラジオ ステレオ
    Private Const StrCd1 As String = "CDの音質[モノラル]"                  'CD モノラル
    Private Const StrCd2 As String = "CDの音質[ステレオ]"                  'CD ステレオ
    Private Const StrDat1 As String = "DATの音質[モノラル]"                'DAT モノラル
    Private Const StrDat2 As String = "DATの音質[ステレオ]"                'DAT ステレオ

    '== 音質番号
    Private Const Radio1 As Byte = 0                  'ラジオ モノラル
    Private Const Radio2 As Byte = 1                  'ラジオ ステレオ
    Private Const Cd1 As Byte = 2                     'CD モノラル
    Private Const Cd2 As Byte = 3                     'CD ステレオ
    Private Const Dat1 As Byte = 4                    'DAT モノラル
    Private Const Dat2 As Byte = 5                    'DAT ステレオ
    ''' <summary>
    ''' Highest quality number. MstrQuality is sized QualityLast + 1 = 6 entries.
    ''' </summary>
    Private Const QualityLast As Byte = 5             '== 最後

    '== 分割
    Private Const NoSplit As String = "分割しない"                   '分割しない
    Private Const Silence As String = "無音を検出して分割する"        '無音を検出して分割する
    Private Const EveryMinute As String = "分ごとに分割する"          '分ごとに分割する

    '== 調節
    Private Const NoAdjust As String = "調節しない"                     '調節しない
    Private Const Adjust As String = "調節する"                       '調節する

    '== 変換
    Private Const Wav As String = "変換しない"                        '変換しない
    Private Const Mp3 As String = "MP3ファイルへ変換する"             'MP3ファイルへ変換する
    Private Const Wma As String = "WMAファイルへ変換する"             'WMAファイルへ変換する

    '== 削除
    Private Const NoDelete As String = "削除しない"                     '削除しない
    Private Const DoDelete As String = "削除する"                        '削除する

    '== ツールバーボタン
    Private Const ButtonAddition As Byte = 0                          '登録
    Private Const ButtonChange As Byte = 1                            '変更
    Private Const ButtonDelete As Byte = 2                            '削除
    ''' <summary>
    ''' Index 3 is SeparatorButton, so the break button is 4. These constants must follow the order
    ''' of ReserveToolBar.Buttons.
    ''' </summary>
    Private Const ButtonBreak As Byte = 4                             '録音/編集中止

    '== メッセージ
    Private Const MsgMultiChange As String = "複数指定の変更はできません"
    Private Const MsgRecordingChange As String = "録音/編集中は変更できません"
    Private Const MsgMultiBreak As String = "複数指定の中止はできません"
    Private Const TitleChange As String = "予約変更"
    Private Const TitleChange2 As String = "予約変更"
    Private Const TitleBreak As String = "録音/編集中止"
    Private Const TitleDelete As String = "予約削除"

    '== 確認
    Private Const ConfirmDelete As String = "予約を削除しますか?"

    '== キー列
    Private Const KeyColumn As Int32 = 10

    '== 選択数
    Private Const NoItem As Int32 = 0
    Private Const OneItem As Int32 = 1

    '== 状態
    Private Const Standby As String = "待機"

    '== キー
    Private Const Delete As Int32 = 46                                 'Delete

    '== 書式
    Private Const DateFormat As String = "yyyy年MM月dd日 (dddd)"
    Private Const OverlapMessage As String = "次の予約と重複しています"
    Private Const Weekly As String = "毎週 "
    Private Const OverlapTitle As String = "予約重複"
    Private Const RangeMark As String = "～"
    Private Const TimeFormat As String = "HH:mm"

    '== 曜日名称
    Private Const StrSunday As String = "日 "
    Private Const StrMonday As String = "月 "
    Private Const StrTuesday As String = "火 "
    Private Const StrWednesday As String = "水 "
    Private Const StrThursday As String = "木 "
    Private Const StrFriday As String = "金 "
    Private Const StrSaturday As String = "土 "

    '== 電源
    Private Const MsgPowerOff As String = "パソコンの電源を切ります"
    Private Const MsgStandby As String = "パソコンをスタンバイにします"
    Private Const MsgHibernate As String = "パソコンを休止状態にします"
    Private Const PowerNone As Byte = 0
    Private Const PowerOff As Byte = 1
    Private Const PowerStandby As Byte = 2
    Private Const PowerHibernate As Byte = 3

    '== 曜日ビット
    Private Const _Sunday As Int32 = 1              '日曜日
    Private Const _Monday As Int32 = 2              '月曜日
    Private Const _Tuesday As Int32 = 4             '火曜日
    Private Const _Wednesday As Int32 = 8           '水曜日
    Private Const _Thursday As Int32 = 16           '木曜日
    Private Const _Friday As Int32 = 32             '金曜日
    Private Const _Saturday As Int32 = 64           '土曜日

#End Region

#Region "変数宣言"
    ''' <summary>
    ''' Set by ChangeCall and read by BtnChangeReset.
    ''' </summary>
    Private MobjChangeReserve As TagHelpers.TagRecord                 '変更中の予約
    ''' <summary>
    ''' Slots from GetScheduledSlots(Now), scanned on every timer tick. The list is replaced as a
    ''' whole after every change to the reservations.
    ''' </summary>
    Protected _reservedItems As ArrayList = New ArrayList             '時刻
    ''' <summary>
    ''' ReadOnly fixes the array, not its elements; the elements are assigned in ReserveForm_Load.
    ''' </summary>
    Private ReadOnly MstrQuality(QualityLast) As String               '音質名称

    Private MbytPowerMode As Byte
    Private MbytSliceVolume As Byte
    Private MsngSliceTime As Single
    Private MstrWorkPath As String
    Private MstrOutPath As String

    Private WithEvents MobjFrmSetReserve As ReserveEditForm          '予約設定フォーム
    Private WithEvents MobjTask As RecordingPipeline                 '録音/変換/圧縮
    Private WithEvents MobjReserveDB As ReservationList              '予約
#End Region

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()
        InitializeComponent()                                    'デザイナでの初期化コード呼び出し
        ' Attached here rather than with Handles. RefreshWorker_DoWork runs on a thread-pool
        ' thread when RefreshSlots calls RunWorkerAsync.
        AddHandler RefreshWorker.DoWork, AddressOf RefreshWorker_DoWork
    End Sub

    Public Sub New(ByVal objReserveDB As ReservationList)
        Me.New()
        MobjReserveDB = objReserveDB
    End Sub
#End Region

#Region "イベント宣言"
    '== フォームメッセージ
    Public Event ErrorOccurred As ErrorHandler
    '== 状態通知
    Public Event MessageRaised As MessageHandler
    '== 完了通知
    Public Event Completed As CompletedHandler

    Public Delegate Sub ErrorHandler(ByVal objException As Exception)
    Public Delegate Sub MessageHandler(ByVal strMessage As String)
    Public Delegate Sub CompletedHandler()
    Private Delegate Sub ItemUpdateHandler(ByVal strKey As String, ByVal strMessage As String)
#End Region

#Region "プロパティ宣言"
    Public Property PowerMode() As Byte
        Get
            Return MbytPowerMode
        End Get
        Set(ByVal Value As Byte)
            MbytPowerMode = Value
        End Set
    End Property

    Public Property SliceVolume() As Byte
        Get
            Return MbytSliceVolume
        End Get
        Set(ByVal Value As Byte)
            MbytSliceVolume = Value
        End Set
    End Property

    Public Property SliceTime() As Single
        Get
            Return MsngSliceTime
        End Get
        Set(ByVal Value As Single)
            MsngSliceTime = Value
        End Set
    End Property

    Public Property WorkPath() As String
        Get
            Return MstrWorkPath
        End Get
        Set(ByVal Value As String)
            MstrWorkPath = Value
        End Set
    End Property

    Public Property OutPath() As String
        Get
            Return MstrOutPath
        End Get
        Set(ByVal Value As String)
            MstrOutPath = Value
        End Set
    End Property
#End Region

#Region "関数宣言"
    '******************************************************************************
    '* 機能      録音/変換/圧縮中確認
    '* 関数名    Public Function IsRecording() As Boolean
    '* 処理      Public,Function
    '* 戻り値    { 録音/変換/圧縮中=true, 失敗=false }
    '* 機能説明  録音/変換/圧縮中かどうかを返します
    '******************************************************************************
    Public Function IsRecording() As Boolean

        Try
            ' Any exception, including MobjTask still being Nothing before Load, is reported and
            ' answered with False.
            Return MobjTask.IsRunning()
        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                  'メインフォームにメッセージを通知
            Return False
        End Try

    End Function

    '******************************************************************************
    '* 機能      録音/変換/圧縮中止
    '* 関数名    Public Function StopAll() As Boolean
    '* 処理      Public,Function
    '* 戻り値    
    '* 機能説明  録音/変換/圧縮を中止させます
    '******************************************************************************
    Public Function StopAll() As Boolean

        Try
            ' No key is passed here, unlike BreakCall and DeleteCall, which pass a single
            ' reservation's key.
            MobjTask.StopRunning()
        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                  'メインフォームにメッセージを通知
        End Try

    End Function

    '******************************************************************************
    '* 機能      予約登録処理
    '* 関数名    Public Sub ShowAddDialog()
    '* 処理      Public,Sub
    '* 戻り値    
    '* 機能説明  予約を登録します
    '******************************************************************************
    Public Sub ShowAddDialog()

        Try
            ' ResetForNew runs before ShowDialog so that values from an earlier edit are not
            ' shown. The outcome arrives through the ReserveAdded and CancelRequested handlers,
            ' not through the dialog result.
            MobjFrmSetReserve.ResetForNew()
            MobjFrmSetReserve.ShowDialog()

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                  'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      予約変更処理
    '* 関数名    Public Sub ShowChangeDialog()
    '* 処理      Public,Sub
    '* 戻り値    
    '* 機能説明  予約を変更します
    '******************************************************************************
    Public Sub ShowChangeDialog()

        Try
            ChangeCall()                                                    '変更コール
        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                    'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      予約削除処理
    '* 関数名    Public Sub DeleteSelected()
    '* 処理      Public,Sub
    '* 戻り値    
    '* 機能説明  予約を削除します
    '******************************************************************************
    Public Sub DeleteSelected()

        Try
            DeleteCall(True)                                               '削除コール
        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                   'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      予約保存処理
    '* 関数名    Public Function IsValidReserve(ByVal strSubject As String) As Boolean
    '* 処理      Public,Function
    '* 戻り値    { 成功=true, 失敗=false }
    '* 機能説明  予約をファイルに保存します
    '******************************************************************************
    Public Function IsValidReserve(ByVal strSubject As String) As Boolean

        Try
            Return MobjReserveDB.SaveToFile(strSubject)                   '予約保存処理
        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                  'メインフォームにメッセージを通知
            Return False
        End Try

    End Function

    '******************************************************************************
    '* 機能      予約読込
    '* 関数名    Public Function LoadReserves(ByVal strDir As String) As Boolean
    '* 処理      Public,Function
    '* 戻り値    { 成功=true, 失敗=false }
    '* 機能説明  ファイルから予約を読み込みます
    '******************************************************************************
    Public Function LoadReserves(ByVal strDir As String) As Boolean
        ' Starts True and becomes False only on an exception. A missing file, a failed load or an
        ' empty list all return True without adding rows.
        Dim blnStatus As Boolean = True

        Try
            '== ファイル チェック
            If Not My.Computer.FileSystem.FileExists(strDir) Then
                Return blnStatus
            End If

            '== ファイル読込
            If Not MobjReserveDB.LoadFromFile(strDir) Then
                Return blnStatus
            End If

            '== 件数 チェック
            If MobjReserveDB.Count = 0 Then
                Return blnStatus
            End If

            ' Reservations are numbered from 1 to Count here.
            For intI As Int32 = 1 To MobjReserveDB.Count
                CreateFromDB(MobjReserveDB.GetItem(intI))                 'DBから取得した
            Next
            ' The slot list is rebuilt after the rows are added so that the timer sees the loaded
            ' reservations.
            _reservedItems = MobjReserveDB.GetScheduledSlots(Now)         'データ

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                  'メインフォームにメッセージを通知
            blnStatus = False
        End Try

        Return blnStatus

    End Function

    '******************************************************************************
    '* 機能      中止処理
    '* 関数名    Private Function DeleteReserve(ByVal strSubject As String) As Boolean
    '* 処理      Private,Function
    '* 戻り値    
    '* 機能説明  予約の録音/編集を中止します
    '******************************************************************************
    Private Function DeleteReserve(ByVal strSubject As String) As Boolean

        Try
            MobjTask.StopRunning(strSubject)                              '録音/編集中止処理
        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                   'フォームメッセージを通知
        End Try

    End Function

    '******************************************************************************
    '* 機能      状態セット
    '* 関数名    Private Sub SetContent(ByVal strSubject As String, ByVal strContent As String)
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  状態をセットします
    '******************************************************************************
    Private Sub SetContent(ByVal strSubject As String, ByVal strContent As String)

        Dim objItem As ListViewItem
        Dim intIndex As Int32
        Dim objUpCloseInvoke As ItemUpdateHandler

        ' DoEvents here and inside the loop lets pending window messages run, including timer
        ' ticks and clicks, so other handlers can execute in the middle of this update.
        Try
            '== 画面再描画
            Application.DoEvents()

            '== Invoke チェック
            If Me.InvokeRequired Then

                ' When called from a non-UI thread, the method re-enters itself on the UI thread
                ' with the same arguments. Control.Invoke blocks the caller until the list has
                ' been updated.
                objUpCloseInvoke = New ItemUpdateHandler(AddressOf SetContent)
                Me.Invoke(objUpCloseInvoke, New Object() {strSubject, strContent})

            Else

                '== 全項目チェック
                For Each objListViewItem As Object In ReserveList.Items

                    '== 画面再描画
                    Application.DoEvents()
                    objItem = CType(objListViewItem, ListViewItem)

                    ' Sub-item KeyColumn is the zero-width ColumnId, which holds the reservation's
                    ' SearchKey. Every row whose key matches gets the new text in column 0, not just
                    ' the first.
                    If objItem.SubItems(KeyColumn).Text = strSubject Then
                        intIndex = ReserveList.Items.IndexOf(objItem)
                        ReserveList.Items(intIndex).Text = strContent
                    End If

                Next

            End If

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                   'フォームメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      予約表示処理
    '* 関数名    Private Function CreateFromDB(ByVal objReserve As TagHelpers.TagRecord) As Boolean
    '* 処理      Private Function
    '* 戻り値    { 取得完了=true, 取得未完了=false }
    '* 機能説明  予約データをリストビューに表示します
    '******************************************************************************
    Private Function CreateFromDB(ByVal objReserve As TagHelpers.TagRecord) As Boolean
        Dim blnStatus As Boolean = True

        Try
            ' New rows start as 待機. With Sorting set to Ascending, the ListView orders rows by
            ' this status text.
            Dim objListViewItem As ListViewItem = New ListViewItem("待機")

            '== フォームにセット
            ReserveList.Items.Add(objListViewItem)                            '状態
            ' Same rule as in OverlapCheck. Example: DayOfWeek 42 = 2 + 8 + 32 displays as "毎週 月 水 金
            ' ".
            If objReserve.DayOfWeek = 0 Then
                Dim strDate As String = objReserve.StartDate.ToString("yyyy年MM月dd日 (dddd)")
                objListViewItem.SubItems.Add(strDate)                         '日付
            Else
                Dim StrWeek As String = "毎週 " & GetWeek(objReserve.DayOfWeek)
                objListViewItem.SubItems.Add(StrWeek)                         '日付
            End If
            objListViewItem.SubItems.Add(Format(objReserve.StartDate, "HH:mm"))    '開始
            objListViewItem.SubItems.Add(Format(objReserve.EndDate, "HH:mm"))      '終了
            objListViewItem.SubItems.Add(objReserve.Name)                     '題名
            ' WaveQuality indexes MstrQuality, so it must be in the range 0 to QualityLast (5). The
            ' names are filled only in ReserveForm_Load.
            objListViewItem.SubItems.Add(MstrQuality(objReserve.WaveQuality))       '音質
            If objReserve.SilentSeparate = True Then
                objListViewItem.SubItems.Add(Silence)                         'ファイル分割
            ElseIf objReserve.TimeSeparate = True Then
                ' Silence splitting takes precedence over timed splitting.
                ' Example: SeparateTime 30 shows "30分ごとに分割する".
                objListViewItem.SubItems.Add(CInt(objReserve.SeparateTime) & EveryMinute)
            Else
                objListViewItem.SubItems.Add(NoSplit)
            End If

            If objReserve.VolumeAdjust = True Then
                objListViewItem.SubItems.Add(Adjust)                          '音量自動調整
            Else
                objListViewItem.SubItems.Add(NoAdjust)
            End If

            ' MP3 takes precedence over WMA. If neither is set, no
            ' conversion is shown.
            If objReserve.Mp3Compress = True Then
                objListViewItem.SubItems.Add(Mp3)                             'ファイル変換
            ElseIf objReserve.WmaCompress = True Then
                objListViewItem.SubItems.Add(Wma)
            Else
                objListViewItem.SubItems.Add(Wav)
            End If

            If objReserve.WaveFileDelete = True Then
                objListViewItem.SubItems.Add(DoDelete)                           'WAVEファイル削除
            Else
                objListViewItem.SubItems.Add(NoDelete)
            End If

            ' The key has to be the tenth sub-item added so that it lands at index 10. SetContent,
            ' DeleteCall, ChangeCall and BreakCall read it there, so adding or moving a column
            ' before it shifts that index.
            objListViewItem.SubItems.Add(objReserve.SearchKey)                    'キー

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                      'メインフォームにメッセージを通知
            blnStatus = False
        End Try

        Return blnStatus

    End Function

    '******************************************************************************
    '* 機能      フォームセット
    '* 関数名    Private Sub CreateFromField(ByVal objReserve As TagHelpers.TagRecord)
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  予約データを作成します
    '******************************************************************************
    Private Sub CreateFromField(ByVal objReserve As TagHelpers.TagRecord)

        Try

            '== リストビューにセットする
            CreateFromDB(objReserve)
            '== 予約データの登録
            MobjReserveDB.ReserveUpdate(objReserve)
            '== 情報を取得
            _reservedItems = MobjReserveDB.GetScheduledSlots(Now)

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                      'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      削除コール
    '* 関数名    Private Sub DeleteCall(ByVal blnBox As Boolean)
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  削除メニュー処理
    '******************************************************************************
    Private Sub DeleteCall(ByVal blnBox As Boolean)

        Dim objSub As ListViewItem.ListViewSubItem

        Try

            ' With nothing selected, the method returns before asking for confirmation.
            If ReserveList.SelectedIndices.Count = NoItem Then
                Exit Sub
            End If

            '== 予約削除処理
            If (blnBox = True) AndAlso (MessageBox.Show("予約を削除しますか?", "予約削除", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No) Then
                ' Passing blnBox = False skips the confirmation; answering No leaves everything
                ' unchanged.
                Exit Sub
            End If

            For Each objListViewItem As ListViewItem In ReserveList.SelectedItems

                ReserveList.Items.Remove(objListViewItem)                 '項目削除
                objSub = objListViewItem.SubItems(KeyColumn)                     '項目サブアイテム
                ' Each reservation is removed by its key, and any pending recording or processing
                ' for it is flushed as well.
                MobjReserveDB.RemoveReservation(objSub.Text)              'DBから削除する
                MobjTask.StopRunning(objSub.Text)

            Next

            ' Recomputed once after all deletions so that the timer no longer sees removed slots.
            _reservedItems = MobjReserveDB.GetScheduledSlots(Now)

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                  'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      変更コール
    '* 関数名    Private Sub ChangeCall()
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  変更メニュー処理
    '******************************************************************************
    Private Sub ChangeCall()

        Dim objSub As ListViewItem.ListViewSubItem
        Dim lngRecordCount As Int32

        Try

            objSub = Nothing
            lngRecordCount = ReserveList.SelectedItems.Count

            Select Case lngRecordCount

                ' No selection: nothing happens.
                Case 0

                Case 1

                    '== 選択された項目を取得
                    For Each objListViewItem As ListViewItem In ReserveList.SelectedItems
                        ' With exactly one item selected, the loop runs once and leaves that
                        ' item's key sub-item in objSub.
                        objSub = objListViewItem.SubItems(KeyColumn)
                    Next

                    '== 録音/編集中の項目は変更できない
                    If MobjTask.IsRunning(objSub.Text) Then
                        ' A reservation whose key still has pending recording or processing cannot
                        ' be edited; only this message is shown.
                        MessageBox.Show("録音/編集中は変更できません", "予約変更", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        ' The original record is kept so that BtnChangeReset can remove it before
                        ' checking overlaps and restore it if the change is rejected.
                        MobjChangeReserve = MobjReserveDB.GetItem(objSub.Text)
                        MobjFrmSetReserve.LoadReserve(MobjReserveDB.GetItem(objSub.Text))    '予約登録
                        MobjFrmSetReserve.ShowDialog()
                    End If

                Case Else

                    '== メッセージ
                    MessageBox.Show("複数指定の変更はできません", "予約変更", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            End Select

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                  'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      録音/編集中止
    '* 関数名    Private Sub BreakCall()
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  録音/編集中止のメニュー処理
    '******************************************************************************
    Private Sub BreakCall()

        Dim lngRecordCount As Int32                                                       'レコード数

        Try

            lngRecordCount = ReserveList.SelectedItems.Count
            If lngRecordCount = NoItem Then
                Exit Sub
            End If

            '== 選択された録音中止処理
            For Each objListViewItem As ListViewItem In ReserveList.SelectedItems
                Dim objSub As ListViewItem.ListViewSubItem = objListViewItem.SubItems(KeyColumn)   'サブアイテム
                MobjTask.StopRunning(objSub.Text)
            Next

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                      'フォームメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      録音/変換/圧縮設定
    '* 関数名    Private Function Record(ByVal strSubject As String, ByVal objStartTime As Date, ByVal objEndTime As Date) As Boolean
    '* 処理      Private,Function
    '* 戻り値 
    '* 機能説明  録音/変換/圧縮を設定します
    '******************************************************************************
    Private Function Record(ByVal strSubject As String, ByVal objStartTime As Date, ByVal objEndTime As Date) As Boolean

        Try
            ' Most settings are copied from the reservation found by key. SliceVolume, SliceTime,
            ' WorkPath and OutPath instead take whatever this control currently holds.
            Dim objReserve As TagHelpers.TagRecord = MobjReserveDB.GetItem(strSubject)  '予約取得
            MobjTask.Title = objReserve.Name                                         '題名
            MobjTask.WaveQuality = objReserve.WaveQuality                            '音質
            MobjTask.DeviceId = objReserve.DeviceId
            MobjTask.SilentSeparate = objReserve.SilentSeparate                      '無音を検出して分割する
            MobjTask.SliceVolume = MbytSliceVolume                                   '無音状態と判断する音の大きさ
            MobjTask.SliceTime = MsngSliceTime                                       '無音状態と判断する時間
            MobjTask.TimeSeparate = objReserve.TimeSeparate                          '時間で分割する
            MobjTask.SeparateTime = objReserve.SeparateTime                          '分割時間[分毎]
            MobjTask.VolumeAdjust = objReserve.VolumeAdjust                          '音量自動調整
            MobjTask.Mp3Compress = objReserve.Mp3Compress                            'MP3ファイルへ変換する
            MobjTask.WmaCompress = objReserve.WmaCompress                            'WMAファイルへ変換する
            MobjTask.CompressedQuality = objReserve.CompressedQuality
            MobjTask.WaveFileDelete = objReserve.WaveFileDelete                      'WAVEファイル削除
            MobjTask.SearchKey = objReserve.SearchKey                                'キー
            MobjTask.WorkPath = MstrWorkPath
            MobjTask.OutPath = MstrOutPath
            MobjTask.StartTime = objStartTime                                        '録音開始日時
            MobjTask.EndTime = objEndTime                                            '録音終了日時
            MobjTask.PlaylistCreate = True
            MobjTask.Visible = False
            ' Called last, after every property above has been assigned for this job.
            MobjTask.PushCurrent()

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                      'メインフォームにメッセージを通知
        End Try

    End Function

    '******************************************************************************
    '* 機能      重複表示
    '* 関数名    Private Function OverlapCheck(ByVal strSubject As String) As Boolean
    '* 処理      Private,Function
    '* 戻り値    { 表示完了=true, 失敗=false }
    '* 機能説明  重複している予約を表示します
    '******************************************************************************
    Private Function OverlapCheck(ByVal strSubject As String) As Boolean
        Dim blnStatus As Boolean = True

        Try
            ' This is the conflicting reservation found by the overlap check, not the one being
            ' entered.
            Dim objReserve As TagHelpers.TagRecord = MobjReserveDB.GetItem(strSubject)  '予約取得

            Dim strMessage As New System.Text.StringBuilder                          'メッセージ
            strMessage.Append("次の予約と重複しています" & vbCrLf)
            strMessage.Append(objReserve.Name & vbCrLf)

            ' DayOfWeek 0 marks a one-off reservation, shown with its full date in the current
            ' culture's long date pattern. Any other value is a weekday bit mask.
            If objReserve.DayOfWeek = 0 Then
                strMessage.Append(Format(objReserve.StartDate, "Long Date") & vbCrLf)
            Else
                strMessage.Append("毎週 ")
                strMessage.Append(GetWeek(objReserve.DayOfWeek) & vbCrLf)
            End If

            strMessage.Append(Format(objReserve.StartDate, "HH:mm"))
            strMessage.Append("～")
            strMessage.Append(Format(objReserve.EndDate, "HH:mm") & vbCrLf)

            '== メッセージ表示
            MessageBox.Show(strMessage.ToString, "予約重複", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                      'メインフォームにメッセージを通知
            blnStatus = False
        End Try

        Return blnStatus

    End Function

    '******************************************************************************
    '* 機能      曜日取得
    '* 関数名    Private Function GetWeek(ByVal intIndex As Int32) As String
    '* 処理      Private,Function
    '* 戻り値    { 曜日名称 } 
    '* 機能説明  曜日を返します
    '******************************************************************************
    Private Function GetWeek(ByVal intIndex As Int32) As String

        Try
            ' Bits are tested Sunday first, and each name is followed by a space. Example: 65 = 1
            ' + 64 gives "日 土 ". 0 gives an empty string, and bits above 64 are ignored.
            Dim objBuilder As New System.Text.StringBuilder

            '== ビットチェック
            If (intIndex And _Sunday) <> 0 Then
                objBuilder.Append("日 ")
            End If
            If (intIndex And _Monday) <> 0 Then
                objBuilder.Append("月 ")
            End If
            If (intIndex And _Tuesday) <> 0 Then
                objBuilder.Append("火 ")
            End If
            If (intIndex And _Wednesday) <> 0 Then
                objBuilder.Append("水 ")
            End If
            If (intIndex And _Thursday) <> 0 Then
                objBuilder.Append("木 ")
            End If
            If (intIndex And _Friday) <> 0 Then
                objBuilder.Append("金 ")
            End If
            If (intIndex And _Saturday) <> 0 Then
                objBuilder.Append("土 ")
            End If

            Return objBuilder.ToString

        Catch ex As Exception
            '== フォームメッセージ
            RaiseEvent ErrorOccurred(ex)
            ' On failure the error is reported and the day list is empty, so the caller shows only
            ' "毎週 ".
            Return String.Empty
        End Try

    End Function
#End Region

#Region "イベント処理宣言"
    '******************************************************************************
    '* 機能      起動時の処理
    '* 関数名    Private Sub ReserveForm_Load(ByVal sender As Object, ByVal e As System.EventArgs)
    '* 処理      
    '* 戻り値 
    '* 機能説明  起動時に行う処理を行います
    '******************************************************************************
    Private Sub ReserveForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' The pipeline, reservation list and edit form are created here, not in the
            ' constructor; a reservation list handed to the constructor is kept. Until Load runs
            ' they are Nothing, and calls into them end in ErrorOccurred.
            MobjTask = New RecordingPipeline
            If MobjReserveDB Is Nothing Then MobjReserveDB = New ReservationList
            MobjFrmSetReserve = New ReserveEditForm
            MstrQuality(Radio1) = StrRadio1
            MstrQuality(Radio2) = StrRadio2
            MstrQuality(Cd1) = StrCd1
            MstrQuality(Cd2) = StrCd2
            MstrQuality(Dat1) = StrDat1
            MstrQuality(Dat2) = StrDat2
            RefreshTimer.Interval = 1000
            ' Started last so that the first tick finds the objects above already created.
            RefreshTimer.Start()

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                      'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      ツールバー処理
    '* 関数名    Private Sub SetToolBar(ByVal objSender As Object,
    '*           ByVal objToolBarButtonClickEventArgs As ToolBarButtonClickEventArgs)
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  ツールバー処理を行います
    '******************************************************************************
    Private Sub SetToolBar(ByVal objSender As Object, ByVal objToolBarButtonClickEventArgs As ToolBarButtonClickEventArgs) Handles ReserveToolBar.ButtonClick

        Try
            Dim objToolBarButton As ToolBarButton = objToolBarButtonClickEventArgs.Button

            ' The clicked button's position in Buttons is compared with the ButtonXxx constants;
            ' the separator at index 3 matches none of them.
            Select Case ReserveToolBar.Buttons.IndexOf(objToolBarButton)

                Case ButtonAddition                                      '予約登録
                    ShowAddDialog()                                      '予約登録処理
                Case ButtonChange                                        '予約変更
                    ShowChangeDialog()                                   '予約変更処理
                Case ButtonDelete                                        '予約削除
                    DeleteCall(True)                                     '予約削除処理
                Case ButtonBreak                                         '録音/変換/圧縮中止
                    BreakCall()                                          '録音/変換/圧縮中止処理
            End Select

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                  'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      予約登録
    '* 関数名    Private Sub BtnAdditionReset(ByVal objReserve As TagHelpers.TagRecord)
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  重複がなければ予約を登録します
    '******************************************************************************
    Private Sub BtnAdditionReset(ByVal objReserve As TagHelpers.TagRecord) Handles MobjFrmSetReserve.ReserveAdded

        Try
            ' Any non-empty result is the key of a conflicting reservation, which OverlapCheck
            ' looks up and displays.
            Dim strMessage As String = MobjReserveDB.FindOverlappingTitle(objReserve.StartDate, objReserve.EndDate, objReserve.DayOfWeek, objReserve.SearchKey)     '重複しているかチェック

            If String.IsNullOrEmpty(strMessage) Then                      '重複していない場合
                CreateFromField(objReserve)
                ' The edit dialog is closed only after a successful add. On overlap it stays open
                ' so the times can be adjusted.
                MobjFrmSetReserve.Close()
                ReserveList.Refresh()
            Else
                OverlapCheck(strMessage)                                  '重複している場合
            End If

        Catch ex As Exception

            RaiseEvent ErrorOccurred(ex)                                  'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      予約変更
    '* 関数名    Private Sub BtnChangeReset(ByVal objReserve As TagHelpers.TagRecord)
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  データベースに登録
    '******************************************************************************
    Private Sub BtnChangeReset(ByVal objReserve As TagHelpers.TagRecord) Handles MobjFrmSetReserve.ReserveUpdated
        Dim strMessage As String

        Try
            ' The reservation being edited is removed first so that the overlap check does not
            ' match its own old entry. It is put back below if a conflict is found.
            MobjReserveDB.RemoveReservation(MobjChangeReserve.SearchKey)
            strMessage = MobjReserveDB.FindOverlappingTitle(objReserve.StartDate, objReserve.EndDate, objReserve.DayOfWeek, objReserve.SearchKey)   '重複しているかチェック

            '== 重複していない場合
            If String.IsNullOrEmpty(strMessage) = True Then

                ' The changed reservation is stored only after the overlap check passes.
                MobjReserveDB.ReserveUpdate(objReserve)

                '== 全項目削除
                ' Clear, not Remove inside For Each: removing from a live enumeration skips items.
                ReserveList.Items.Clear()

                '== すべてを更新する
                For intI As Int32 = 1 To MobjReserveDB.Count
                    ' The list is rebuilt from the reservation list in its numbered order, items 1
                    ' to Count.
                    CreateFromDB(MobjReserveDB.GetItem(intI))
                Next

                MobjFrmSetReserve.Close()
                ReserveList.Refresh()
            Else

                '== 重複している場合は元に戻す
                MobjReserveDB.ReserveUpdate(MobjChangeReserve)
                ' A non-empty result from FindOverlappingTitle is a key that GetItem accepts. An
                ' empty or Nothing result means no overlap.
                Dim objResData As TagHelpers.TagRecord = MobjReserveDB.GetItem(strMessage)
                OverlapCheck(objResData.SearchKey)
            End If

            ' Slots are recomputed in both branches because the reservation list was modified
            ' either way.
            _reservedItems = MobjReserveDB.GetScheduledSlots(Now)

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                  'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      予約変更
    '* 関数名    Private Sub BtnCancelReset()
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  キャンセルを押したとき
    '******************************************************************************
    Private Sub BtnCancelReset() Handles MobjFrmSetReserve.CancelRequested

        Try
            MobjFrmSetReserve.Hide()
            ReserveList.Refresh()
        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                  'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      エラーハンドル
    '* 関数名    Private Sub BtnErrorReset(ByVal objException As Exception)
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  エラーハンドルする
    '******************************************************************************
    Private Sub BtnErrorReset(ByVal objException As Exception) Handles MobjFrmSetReserve.ErrorOccurred

        Try
            RaiseEvent ErrorOccurred(objException)                            'メインフォームにメッセージを通知
            ' The edit form's error is forwarded before the form is closed.
            MobjFrmSetReserve.Close()
            ReserveList.Refresh()
        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)                                      'メインフォームにメッセージを通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      予約時刻チェック
    '* 関数名    Private Sub RefreshTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
    '* 処理      
    '* 戻り値 
    '* 機能説明  予約時刻になった予約の録音を開始します
    '******************************************************************************
    Private Sub RefreshTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles RefreshTimer.Tick
        ' Static locals keep their values between ticks for this instance. Only one slot is
        ' remembered at a time, and until the first match they hold Nothing and the default Date.
        Static strMinusTitle As String
        Static dtMinStartDate As Date
        Static dtMinStopDate As Date
        Dim objRsData As ReservationList.ReservationSlot
        Dim objNowTime As Date

        Try
            ' Now is read once so that every slot in this pass is compared against the same
            ' instant.
            objNowTime = Now
            For Each objRsData In _reservedItems

                ' The stored title, start and end identify the last slot handed to Record. A slot
                ' equal to it is skipped, so a window that spans many one-second ticks is queued
                ' only once. Example: a 21:00 to 21:30 slot is queued at the 21:00:00 tick and
                ' skipped on the 1,800 ticks that follow.
                If (objRsData.Title = strMinusTitle) And (objRsData.Start = dtMinStartDate) And (objRsData.[End] = dtMinStopDate) Then
                Else
                    ' Both ends are inclusive, so a slot whose window is already open when the
                    ' list is rebuilt or the panel starts is still queued, with its original start
                    ' and end passed on.
                    If (objRsData.Start <= objNowTime) And (objNowTime <= objRsData.[End]) Then
                        strMinusTitle = objRsData.Title
                        dtMinStartDate = objRsData.Start
                        dtMinStopDate = objRsData.[End]
                        ' The slot's Title is passed as the key that Record hands to GetItem.
                        Record(objRsData.Title, objRsData.Start, objRsData.[End])    '録音/変換/圧縮設定
                    End If
                End If
            Next

        Catch ex As Exception
            '== フォームメッセージ
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

    '******************************************************************************
    '* 機能      メニュー登録
    '* 関数名    Private Sub AddMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    '* 処理      
    '* 戻り値 
    '* 機能説明  予約を登録します
    '******************************************************************************
    Private Sub AddMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddMenuItem.Click
        Try
            ShowAddDialog()
        Catch ex As Exception
            '== フォームメッセージ
            RaiseEvent ErrorOccurred(ex)
        End Try
    End Sub

    '******************************************************************************
    '* 機能      メニュー変更
    '* 関数名    Private Sub ChangeMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    '* 処理      
    '* 戻り値 
    '* 機能説明  予約を変更します
    '******************************************************************************
    Private Sub ChangeMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChangeMenuItem.Click
        Try
            ShowChangeDialog()
        Catch ex As Exception
            '== フォームメッセージ
            RaiseEvent ErrorOccurred(ex)
        End Try
    End Sub

    '******************************************************************************
    '* 機能      メニュー削除
    '* 関数名    Private Sub DeleteMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    '* 処理      
    '* 戻り値 
    '* 機能説明  予約を削除します
    '******************************************************************************
    Private Sub DeleteMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteMenuItem.Click
        Try
            DeleteSelected()
        Catch ex As Exception
            '== フォームメッセージ
            RaiseEvent ErrorOccurred(ex)
        End Try
    End Sub

    '******************************************************************************
    '* 機能      メニュー録音/編集中止
    '* 関数名    Private Sub BreakMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    '* 処理      
    '* 戻り値 
    '* 機能説明  録音/編集を中止します
    '******************************************************************************
    Private Sub BreakMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BreakMenuItem.Click
        Try
            BreakCall()
        Catch ex As Exception
            '== フォームメッセージ
            RaiseEvent ErrorOccurred(ex)
        End Try
    End Sub

    '******************************************************************************
    '* 機能      予約
    '* 関数名    Private Sub ReserveList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
    '* 処理      
    '* 戻り値 
    '* 機能説明  ダブルクリックで変更を開く
    '******************************************************************************
    Private Sub ReserveList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReserveList.DoubleClick
        Try
            ShowChangeDialog()
        Catch ex As Exception
            '== フォームメッセージ
            RaiseEvent ErrorOccurred(ex)
        End Try
    End Sub

    '******************************************************************************
    '* 機能      キー入力
    '* 関数名    Private Sub ReserveList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
    '* 処理      
    '* 戻り値 
    '* 機能説明  Deleteキーで予約を削除する
    '******************************************************************************
    Private Sub ReserveList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ReserveList.KeyDown
        Try
            ' 46 is the Delete key code. Deleting still asks for confirmation.
            If e.KeyValue = Delete Then
                DeleteSelected()
            End If
        Catch ex As Exception
            '== フォームメッセージ
            RaiseEvent ErrorOccurred(ex)
        End Try
    End Sub
#End Region
#Region "サブルーチン宣言"

    '******************************************************************************
    '* 機能      状態通知
    '* 関数名    Private Sub UpdateState(ByVal strMessage As String)
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  メッセージを通知します
    '******************************************************************************
    Private Sub UpdateState(ByVal strMessage As String) Handles MobjTask.MessageRaised

        RaiseEvent MessageRaised(strMessage)                                  '状態通知

    End Sub

    '******************************************************************************
    '* 機能      ステート
    '* 関数名    Private Sub UpdateState(ByVal strMessage As String, ByVal strKey As String)
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  予約の状態表示を更新します
    '******************************************************************************
    Private Sub UpdateState(ByVal strMessage As String, ByVal strKey As String) Handles MobjTask.StatusRaised

        Try
            ' The row whose key column matches strKey shows strMessage in column 0.
            SetContent(strKey, strMessage)                          '項目を検索して文字を書き込む
        Catch ex As Exception
            RaiseEvent MessageRaised(strMessage)                    '状態通知
        End Try

    End Sub

    '******************************************************************************
    '* 機能      予約時刻更新
    '* 関数名    Private Sub RefreshSlots()
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  予約時刻を更新して後処理を開始します
    '******************************************************************************
    Private Sub RefreshSlots() Handles MobjTask.ConversionDrained, MobjTask.ProcessingFinished

        Try
            ' Slots are computed relative to the current time, so they are rebuilt whenever a job
            ' finishes or conversion drains, letting later occurrences be picked up.
            _reservedItems = MobjReserveDB.GetScheduledSlots(Now)                 '予約時刻更新

            ' RunWorkerAsync throws InvalidOperationException while the worker is still busy. That
            ' lands in the Catch below and is reported through ErrorOccurred.
            RefreshWorker.RunWorkerAsync()

        Catch ex As Exception
            '== フォームメッセージ
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub
#End Region

#Region "一時ウィンドウプロシージャ"

    '******************************************************************************
    '* 機能      作業後の電源処理
    '* 関数名    Private Sub RefreshWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
    '* 処理      
    '* 戻り値 
    '* 機能説明  処理中の予約がなければ、選ばれた電源処理をカウントダウンの後に行います
    '******************************************************************************
    Private Sub RefreshWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)

        Try
            If MbytPowerMode = PowerNone OrElse MobjTask.IsRunning() Then
                Exit Sub
            End If

            Dim intAction As CountdownForm.PowerAction
            Select Case MbytPowerMode
                Case PowerOff
                    RaiseEvent MessageRaised(MsgPowerOff)
                    intAction = CountdownForm.PowerAction.PowerOff
                Case PowerStandby
                    RaiseEvent MessageRaised(MsgStandby)
                    intAction = CountdownForm.PowerAction.Standby
                Case PowerHibernate
                    RaiseEvent MessageRaised(MsgHibernate)
                    intAction = CountdownForm.PowerAction.Hibernate
                Case Else
                    Exit Sub
            End Select

            ' The countdown is a modal form, so it is shown on the UI thread.
            Me.Invoke(New Action(Of CountdownForm.PowerAction)(AddressOf ExecPower), intAction)

        Catch ex As Exception
            RaiseEvent ErrorOccurred(ex)
        End Try

    End Sub

    '******************************************************************************
    '* 機能      電源処理
    '* 関数名    Private Sub ExecPower(ByVal intAction As CountdownForm.PowerAction)
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  カウントダウンを表示し、OKなら電源処理を行います (キャンセルなら何もしない)
    '******************************************************************************
    Private Sub ExecPower(ByVal intAction As CountdownForm.PowerAction)

        Using objCountdown As New CountdownForm
            objCountdown.StartCountdown(intAction)
            If objCountdown.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If
        End Using

        Select Case intAction
            Case CountdownForm.PowerAction.PowerOff
                RaiseEvent Completed()
            Case CountdownForm.PowerAction.Standby
                Application.SetSuspendState(PowerState.Suspend, False, False)
            Case CountdownForm.PowerAction.Hibernate
                Application.SetSuspendState(PowerState.Hibernate, False, False)
        End Select

    End Sub

    '******************************************************************************
    '* 機能      予約データのエラー通知
    '* 関数名    Private Sub ReserveDBError(ByVal objException As Exception)
    '* 処理      Private,Sub
    '* 戻り値 
    '* 機能説明  予約データのエラーをメインフォームに通知します
    '******************************************************************************
    Private Sub ReserveDBError(ByVal objException As Exception) Handles MobjReserveDB.ErrorRaised

        ' Exceptions thrown by ErrorOccurred handlers are swallowed here.
        Try
            '== フォームメッセージ
            RaiseEvent ErrorOccurred(objException)

        Catch ex As Exception

        End Try

    End Sub

    '******************************************************************************
    '* 機能      フォームをアンロードするときに削除
    '* 関数名    Private Sub ReserveForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)
    '* 処理      
    '* 戻り値 
    '* 機能説明  フォームをアンロードするときに削除
    '******************************************************************************
    Private Sub ReserveForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

        Try
            ' Exceptions during disposal are swallowed.
            MobjFrmSetReserve.Dispose()
            MobjFrmSetReserve = Nothing
        Catch ex As Exception
        End Try

    End Sub
#End Region
End Class
End Namespace
