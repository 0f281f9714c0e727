' Runs the main window of a recording-reservation program. On load it creates the ReserveManager,
' loads the log and the reservation CSV, and reads INI settings into mGdtData. Those settings are
' pushed into ReserveView, a one-second clock timer starts, and a background worker checks for
' recording devices. Menu items and the four labels switch between ReserveView, LogView and
' FileView; reservation-editing menus are enabled only in the reservation view. The options dialog
' and power-mode menus update mGdtData and copy it to ReserveView. On close, or when ReserveView
' raises Completed, settings go back to the INI and the log is saved; most handlers report
' exceptions through ExceptionProc.
Imports System.IO

Namespace Dialogs
''' <summary>
''' メインフォーム用クラス
''' </summary>
Friend Class MainForm

    ''' <summary>グローバルプロジェクトデータ用構造体</summary>
    Private Structure AppSettings
        ''' <summary>
        ''' Held in mGdtData. MainForm_Load sets CommandLine and ReserveFilePath, and GetIniData
        ''' then fills the paths, slice values and PowerMode. Whenever the paths or slice values
        ''' change, they are copied into ReserveView.
        ''' </summary>
        Public WorkPath As String                       '作業用パス
        Public OutPath As String                        '作業後の移動先パス
        ''' <summary>
        ''' Defaults to DEFAULT_INTERVAL_TIME (2.0). SetWindowStatus writes it with ToString, and
        ''' GetIniData reads it back with CSng, so both use the current culture's number format.
        ''' </summary>
        Public SliceTime As Single                      '無音カットの場合の間隔(秒)
        ''' <summary>
        ''' Because this is a Byte, an INI value above 255, such as "300", makes CByte throw;
        ''' GetIniData then reports the error and returns False.
        ''' </summary>
        Public SliceVolume As Byte                      '無音とみなすボリューム(0～255)

        Public ReserveFilePath As String                '予約CSVファイルパス
        Public IsDirty As Boolean                       '予約CSVが読み込まれているかのフラグ
        Public IsRecording As Boolean                   '予約CSV読み込み中
        ''' <summary>
        ''' Holds one of the PRE_PROCESS_MODE_* values. A different number read from the INI is
        ''' still stored and passed to ReserveView, but the menu then shows the "none" item checked.
        ''' </summary>
        Public PowerMode As Byte                        '動作終了後の状態 (0:何もしない 1:PowerOff 2:Standby 3:休止状態)
        Public CommandLine As String                    'コマンドライン(空白文字列の場合はなし)
        ''' <summary>
        ''' TmrMain_Tick polls this once a second; when it is True, the timer stops and the form
        ''' closes through the normal Closing/Closed path.
        ''' </summary>
        Public ExitRequested As Boolean                 '終了フラグ
    End Structure

    'INIファイル情報
    Private Const ININame As String = "\onka.ini"
    ''' <summary>
    ''' The INI file is Application.StartupPath &amp; ININame; ININame starts with a backslash, so
    ''' plain concatenation forms a valid path. GetIniData and SetWindowStatus both use this same
    ''' file.
    ''' </summary>
    Private Const INISectionWinPosition As String = "WindowPosition"

    ''' <summary>
    ''' INIPath and INISlice are passed as section names, even without the "Section" prefix; the
    ''' INIKey*, INIWorkPath, INISlice* and INIStateMode constants below are passed as keys.
    ''' </summary>
    Private Const INIPath As String = "Path"
    Private Const INISlice As String = "Slice"
    Private Const INIEncoder As String = "Encoder"
    Private Const INISectionPowerOff As String = "PowerOff"
    Private Const INISectionInterNet As String = "InterNet"

    ''' <summary>
    ''' The pairs actually read and written are WindowState/WindowStateMode, WindowPosition/Top,
    ''' Left, Height and Width, Path/WorkPath and OutPath, Slice/SliceTime and SliceVol, and
    ''' PowerManage/PowerManageMode.
    ''' </summary>
    Private Const INISectionPowerManage As String = "PowerManage"
    Private Const INISectionWinState As String = "WindowState"
    Private Const INIKeyTop As String = "Top"
    Private Const INIKeyLeft As String = "Left"
    Private Const INIKeyHeight As String = "Height"
    Private Const INIKeyWidth As String = "Width"
    Private Const INIWorkPath As String = "WorkPath"
    Private Const INIOutPath As String = "OutPath"
    Private Const INISliceTime As String = "SliceTime"
    Private Const INISliceVol As String = "SliceVol"
    Private Const INIPowerOff As String = "PowerOff"
    Private Const INIDialUp As String = "DialUp"
    Private Const INIHangUp As String = "HangUp"
    Private Const INIStateMode As String = "PowerManageMode"
    Private Const INIWindowStateMode As String = "WindowStateMode"

    'フォームサイズ制限
    Private Const MIN_HEIGHT As Integer = 400
    ''' <summary>
    ''' With MIN_HEIGHT, this gives the 600x400 size applied when the INI is missing or its window
    ''' values are rejected. The shown code does not enforce it as a minimum while the window is
    ''' resized.
    ''' </summary>
    Private Const MIN_WIDTH As Integer = 600

    'ログメッセージ
    Private Const LOG_START_APPLIACATION As String = "音華起動しました"
    ''' <summary>
    ''' The stop message is written both in MainForm_Closed and in ExecEnd, so whichever exit path
    ''' runs, the log ends with it before SaveLog.
    ''' </summary>
    Private Const LOG_STOP_APPLIACATION As String = "音華終了しました"
    Private Const LOG_START_RECORDING As String = "録音を開始します"
    Private Const LOG_STOP_RECORDING As String = "録音を停止します"
    Private Const LOG_CANCEL_CLICKED As String = "キャンセルボタンをクリックしました"

    Private Const LOG_EXEC_RESV_START As String = "予約の実行を開始します"
    Private Const LOG_EXEC_RESV_END As String = "予約の実行が終了しました"

    'メッセージ
    Private Const MESSAGE_ENDING_CHK As String = "終了確認"
    Private Const MESSAGE_ENDING_CHK_MSG As String = "録音/編集中です。終了しますか?"
    Private Const MESSAGE_ERROR_OCCER As String = "エラーが発生しました"
    Private Const MESSAGE_ERROR_MSG1 As String = "エラー番号:"
    Private Const MESSAGE_ERROR_MSG2 As String = "エラー発生場所:"
    Private Const MESSAGE_ERROR_MSG3 As String = "エラー内容:"
    Private Const MESSAGE_ERROR As String = "エラー"

    ''' <summary>
    ''' TmrMain_Tick logs RSVCHK_ERR when its tick body throws.
    ''' </summary>
    Private Const NONPASS_REASON As String = "NONPASS"                 'パスしてないエラーがある場合
    Private Const TIMEOUT_REASON As String = "TIMEOUT"                 '予約時間が過ぎた場合
    Private Const DEC_ERR_EXEC As String = "DECERR"                    '前回実行中にエラーが発生した場合
    Private Const DEC_SRC_CHK_ERR As String = "DECSRC"                 '予約時に選択されたソースが存在しなかった場合
    Private Const RSVCHK_ERR As String = "CHKERR"                      '予約実行情報チェックエラーの場合

    Private Const NO_SOUND_DEVICE As String = "サウンドデバイスが組み込まれていません"
    Private Const NO_INI As String = "INIファイルの読み込みに失敗しました"
    Private Const HELP_PATH As String = "\Help.chm"

    ''' <summary>
    ''' These are appended to the user's MyMusic special folder, giving MyMusic\MyOnka\Work and
    ''' MyMusic\MyOnka\Out.
    ''' </summary>
    Private Const DEFAULT_WORK_PATH As String = "\MyOnka\Work"
    Private Const DEFAULT_OUT_PATH As String = "\MyOnka\Out"
    ''' <summary>
    ''' These are used when the INI file is absent or its Slice keys are empty.
    ''' </summary>
    Private Const DEFAULT_INTERVAL_TIME As Single = 2.0F
    Private Const DEFAULT_INTERVAL_VOL As Byte = 2
    Private Const INI_PATH_LIMIT As Short = 260
    Private Const SND_PROCESS_NAME As String = "SNDVOL32"
    Private Const DEFAULT_INI_FILE_NAME As String = "\onka.ini"
    ''' <summary>
    ''' The log file sits beside the executable; LogView loads it at startup and saves it at close
    ''' or in ExecEnd.
    ''' </summary>
    Private Const DEFAULT_LOG_FILE_NAME As String = "\log.txt"

    Private Const TIMER_INTERVAL As Integer = 120
    ''' <summary>
    ''' TmrMain_Tick uses this format for status bar panel 0. It has Japanese
    ''' year/month/day/hour/minute/second labels and the full weekday name from the current culture.
    ''' </summary>
    Private Const STTBAR_CLOCK_FORMAT As String = "yyyy年MM月dd日 dddd HH時mm分ss秒"
    Private Const STTBAR_CLOCK_PNL As Integer = 19
    Private Const STTBAR_PNL_LOG_VIEW As Integer = 1
    Private Const STTBAR_PNL_WORK_FOLDER As Integer = 2
    Private Const STTBAR_PNL_OUT_FOLDER As Integer = 3
    Private Const STTBAR_PNL_RESV As Integer = 4

    ''' <summary>
    ''' These values are stored in AppSettings.PowerMode and in the INI's PowerManage section. Each
    ''' one maps to one of the four MenuReserveExec* items.
    ''' </summary>
    Private Const PRE_PROCESS_MODE_END As Byte = 0
    Private Const PRE_PROCESS_MODE_POWER_OFF As Byte = 1
    Private Const PRE_PROCESS_MODE_STANDBY As Byte = 2
    Private Const PRE_PROCESS_MODE_HIBERNATION As Byte = 3

    ''' <summary>
    ''' This is a value-type structure. MainForm_Load replaces it wholesale with New AppSettings
    ''' before GetIniData, so any field set earlier is lost.
    ''' </summary>
    Private mGdtData As AppSettings                         'グローバルプロジェクトデータ
    Private mReserveManager As ReserveManager = Nothing
    ''' <summary>
    ''' Declared WithEvents so OptionOKClick and OptionCnlClick can bind to OptionsAccepted and
    ''' CloseRequested. The instance is created once in MainForm_Load and reused on every Options
    ''' click.
    ''' </summary>
    Private WithEvents MobjOption As OptionsForm
    Private WithEvents MobjSyncTime As NtpSyncForm

    '*** <summary>フォーム クラスをインスタンス化します。</summary>
    Public Sub New()
        '
        ' Windows フォーム デザイナでは必須
        '
        InitializeComponent()

        '
        ' InitializeComponent() 呼び出しの後で初期化処理を追加します。
        '
        AddHandler SyncWorker.DoWork, AddressOf SyncWorker_DoWork
    End Sub

    '*** <summary>初期処理用プロシージャ</summary>
    Private Function GetIniData() As Boolean
        'ini読み込みフラグ
        GetIniData = True
        ' Returns True unless an exception occurs; MainForm_Load discards the result. The INI
        ' branch validates the window layout, falls back to default folders under MyMusic when a
        ' stored folder does not exist, and parses the slice and power values. The no-INI branch
        ' applies all defaults. Both branches then copy the settings into ReserveView.
        Try
            'INIクラスをインスタンス化
            Using objINI As New IniFile
                ' This is the full path of the INI next to the executable. The method does not
                ' write to the INI; only SetWindowStatus does.
                Dim strINIFullName As String                '設定ファイルパス＆名称

                '①実行パスを取得
                strINIFullName = Application.StartupPath & ININame

                If File.Exists(strINIFullName) Then
                    ' Starts False and becomes True when any layout value is missing or rejected.
                    ' True means the window is centred at the default 600x400 instead of using the
                    ' stored position.
                    Dim FlagDefaultSet As Boolean           '('ウィンドウの状態で正しい値が取れなかった場合 False→基本設定する)
                    Dim strGetTop As String                 'ウィンドウ情報取得用(Top)
                    Dim strGetLeft As String                'ウィンドウ情報取得用(Left)
                    Dim strGetHeight As String              'ウィンドウ情報取得用(Height)
                    Dim strGetWidth As String               'ウィンドウ情報取得用(Width)
                    Dim strWindwStateMode As String         'ウィンドウの状態を示す値

                    FlagDefaultSet = False
                    '②設定値 ウィンドウの状態 を取得 
                    strGetTop = objINI.GetIniFileString(strINIFullName, INISectionWinPosition, INIKeyTop)
                    ' If any of the four position keys is empty, the stored layout is discarded
                    ' below, even when the other three are present.
                    strGetLeft = objINI.GetIniFileString(strINIFullName, INISectionWinPosition, INIKeyLeft)
                    strGetHeight = objINI.GetIniFileString(strINIFullName, INISectionWinPosition, INIKeyHeight)
                    strGetWidth = objINI.GetIniFileString(strINIFullName, INISectionWinPosition, INIKeyWidth)

                    'ウィンドウ情報1つでも取得できなければ基本設定する
                    If (String.IsNullOrEmpty(strGetTop) = True) Or (String.IsNullOrEmpty(strGetLeft) = True) _
                    Or (String.IsNullOrEmpty(strGetHeight) = True) Or (String.IsNullOrEmpty(strGetWidth) = True) Then
                        FlagDefaultSet = True
                    End If

                    '　ウィンドウの状態

                    strWindwStateMode = objINI.GetIniFileString(strINIFullName, INISectionWinState, INIWindowStateMode)

                    ' A missing WindowStateMode also forces the default layout. A non-numeric
                    ' value makes CInt throw, which skips the rest of the method, including the
                    ' ReserveView copy.
                    If (String.IsNullOrEmpty(strWindwStateMode) = True) Then
                        FlagDefaultSet = True
                    Else
                        '正規の値であればＯＫ(それ以外なら基本設定)
                        Select Case CInt(strWindwStateMode)
                            ' Only Normal (0) is accepted. SetWindowStatus writes
                            ' CInt(WindowState), so a window closed while maximized stores 2. On
                            ' the next start that 2 falls into this branch, and the window opens
                            ' centred at 600x400.
                            Case FormWindowState.Minimized : FlagDefaultSet = True
                            Case FormWindowState.Normal : Me.WindowState = FormWindowState.Normal
                            Case FormWindowState.Maximized : FlagDefaultSet = True
                            Case Else : FlagDefaultSet = True
                        End Select
                    End If

                    'フラグがFalseならフォームのサイズ、位置を取得

                    If FlagDefaultSet Then

                        'ウィンドウサイズ、位置初期化
                        '位置は中央に配置
                        MyBase.WindowState = FormWindowState.Normal

                        MyBase.StartPosition = FormStartPosition.CenterScreen

                        MyBase.Height = MIN_HEIGHT
                        MyBase.Width = MIN_WIDTH
                    Else
                        ' Manual placement makes the stored Top and Left apply as given. A
                        ' non-numeric stored value makes CInt throw into the Catch block.
                        MyBase.StartPosition = FormStartPosition.Manual
                        MyBase.Top = CInt(strGetTop)
                        MyBase.Left = CInt(strGetLeft)
                        MyBase.Height = CInt(strGetHeight)
                        MyBase.Width = CInt(strGetWidth)
                    End If

                    '作業用ディレクトリのパス取得
                    Dim strWorkPathValue As String = objINI.GetIniFileString(strINIFullName, INIPath, INIWorkPath)

                    '作業用ディレクトリパスを存在チェック
                    If My.Computer.FileSystem.DirectoryExists(strWorkPathValue) = True Then
                        ' An empty or missing INI value fails DirectoryExists, so only an existing
                        ' folder is kept. Otherwise the default under MyMusic is used instead.
                        Me.mGdtData.WorkPath = strWorkPathValue
                    Else
                        'なければ作成
                        Dim strWork As String

                        strWork = My.Computer.FileSystem.SpecialDirectories.MyMusic & DEFAULT_WORK_PATH
                        ' My.Computer.FileSystem.CreateDirectory creates any missing parent
                        ' folders and does nothing if the folder already exists, so this step is
                        ' repeatable.
                        My.Computer.FileSystem.CreateDirectory(strWork)
                        Me.mGdtData.WorkPath = strWork
                    End If

                    '出力先パスを取得
                    Dim strOutPathValue As String = objINI.GetIniFileString(strINIFullName, INIPath, INIOutPath)

                    '出力先ディレクトリが存在しない場合は作成
                    If My.Computer.FileSystem.DirectoryExists(strOutPathValue) Then
                        Me.mGdtData.OutPath = strOutPathValue
                    Else
                        Dim strOut As String

                        strOut = My.Computer.FileSystem.SpecialDirectories.MyMusic & DEFAULT_OUT_PATH
                        My.Computer.FileSystem.CreateDirectory(strOut)
                        Me.mGdtData.OutPath = strOut
                    End If

                    '無音(ボリューム0)カットの最低間隔を取得
                    Dim strGetSliceTime As String = objINI.GetIniFileString(strINIFullName, INISlice, INISliceTime)

                    ' An empty value falls back to the 2.0 second default; any other text goes
                    ' through CSng, which throws if the text is not a number.
                    If String.IsNullOrEmpty(strGetSliceTime) Then
                        Me.mGdtData.SliceTime = DEFAULT_INTERVAL_TIME
                    Else
                        Me.mGdtData.SliceTime = CSng(strGetSliceTime)
                    End If

                    '無音とみなすボリュームを取得
                    Dim strGetVol As String = objINI.GetIniFileString(strINIFullName, INISlice, INISliceVol)

                    If String.IsNullOrEmpty(strGetVol) Then
                        Me.mGdtData.SliceVolume = DEFAULT_INTERVAL_VOL
                    Else
                        ' CByte throws for text that is not a number or is outside 0–255.
                        Me.mGdtData.SliceVolume = CByte(strGetVol)
                    End If

                    ' All four checks are cleared before the Select below sets exactly one, so the
                    ' menu never shows two power modes checked.
                    Me.MenuReserveExecNone.Checked = False
                    Me.MenuReserveExecPowerOff.Checked = False
                    Me.MenuReserveExecStandby.Checked = False
                    Me.MenuReserveExecHibernation.Checked = False
                    '作業後の電源管理状況 を取得
                    Dim strGetPowerManageMode As String = objINI.GetIniFileString(strINIFullName, INISectionPowerManage, INIStateMode)

                    If String.IsNullOrEmpty(strGetPowerManageMode) Then
                        Me.mGdtData.PowerMode = PRE_PROCESS_MODE_END
                    Else
                        Me.mGdtData.PowerMode = CByte(strGetPowerManageMode)
                    End If

                    ' ReserveView receives the raw stored value before the menu is updated. For
                    ' example, a stored 7 reaches ReserveView as 7, while the Case Else branch
                    ' checks "none".
                    Me.ReserveView.PowerMode = Me.mGdtData.PowerMode
                    '次回起動時に終了時の状態(チェックマーク位置)で起動するようにする
                    Select Case Me.mGdtData.PowerMode
                        Case PRE_PROCESS_MODE_END
                            Me.MenuReserveExecNone.Checked = True
                        Case PRE_PROCESS_MODE_POWER_OFF
                            Me.MenuReserveExecPowerOff.Checked = True
                        Case PRE_PROCESS_MODE_STANDBY
                            Me.MenuReserveExecStandby.Checked = True
                        Case PRE_PROCESS_MODE_HIBERNATION
                            Me.MenuReserveExecHibernation.Checked = True
                        Case Else
                            Me.MenuReserveExecNone.Checked = True
                    End Select
                Else
                    '①INIがない場合
                    'ウィンドウサイズ、位置初期化
                    '位置は中央に配置
                    MyBase.StartPosition = FormStartPosition.CenterScreen
                    ' Without an INI, only size and placement are set; WindowState keeps its
                    ' designer value. The folders are created under MyMusic and the slice defaults
                    ' are applied.
                    MyBase.Height = MIN_HEIGHT
                    MyBase.Width = MIN_WIDTH

                    '作業用のディレクトリパス取得＆設定
                    Dim strWork As String

                    strWork = My.Computer.FileSystem.SpecialDirectories.MyMusic & DEFAULT_WORK_PATH
                    My.Computer.FileSystem.CreateDirectory(strWork)
                    Me.mGdtData.WorkPath = strWork

                    '出力先パスを取得
                    Dim strOut As String

                    strOut = My.Computer.FileSystem.SpecialDirectories.MyMusic & DEFAULT_OUT_PATH
                    My.Computer.FileSystem.CreateDirectory(strOut)
                    Me.mGdtData.OutPath = strOut

                    Me.mGdtData.SliceTime = DEFAULT_INTERVAL_TIME
                    Me.mGdtData.SliceVolume = DEFAULT_INTERVAL_VOL

                    '初期設定は何もしないにチェックマークを入れる
                    Me.mGdtData.PowerMode = PRE_PROCESS_MODE_END
                    ' Only the "none" check is set here; the other three power-mode items keep
                    ' whatever Checked state the designer gave them.
                    Me.MenuReserveExecNone.Checked = True


                End If

                ' Both branches end here, so ReserveView gets the current values even without an
                ' INI.
                Me.ReserveView.SliceTime = Me.mGdtData.SliceTime
                Me.ReserveView.SliceVolume = Me.mGdtData.SliceVolume

                ' The paths are copied last. When an exception occurs earlier, the Catch block is
                ' reached and ReserveView keeps its previous values.
                Me.ReserveView.WorkPath = Me.mGdtData.WorkPath
                Me.ReserveView.OutPath = Me.mGdtData.OutPath
            End Using

        Catch ex As Exception
            ' Fields assigned before the failure keep their new values. Later fields stay as New
            ' AppSettings left them: Nothing for the paths and 0 for the numbers.
            Me.ExceptionProc(ex)
            GetIniData = False
        End Try

    End Function

    '*** <summary>Windowの状態の保存</summary>
    Private Function SetWindowStatus() As Boolean
        'ini読込関累クラスをインスタンス化
        SetWindowStatus = True
        ' Writes every setting on each call, recomputing the INI path each time. Called from
        ' MainForm_Closed and ExecEnd, so settings changed in the Options dialog persist only
        ' through those paths.
        Try
            Using objINIFile As New IniFile
                'Window状態記録
                Dim intWinState As Integer = CInt(Me.WindowState)

                ' The numeric FormWindowState is written. GetIniData restores the stored layout
                ' only when this value is Normal (0).
                objINIFile.SetIniFileString(Application.StartupPath & ININame _
                                            , INISectionWinState _
                                            , INIWindowStateMode _
                                            , intWinState.ToString)

                objINIFile.SetIniFileString(Application.StartupPath & ININame _
                                            , INISectionWinPosition _
                                            , INIKeyLeft _
                                            , Me.Left.ToString)
                objINIFile.SetIniFileString(Application.StartupPath & ININame _
                                            , INISectionWinPosition _
                                            , INIKeyTop _
                                            , Me.Top.ToString)
                objINIFile.SetIniFileString(Application.StartupPath & ININame _
                                            , INISectionWinPosition _
                                            , INIKeyHeight _
                                            , Me.Height.ToString)
                objINIFile.SetIniFileString(Application.StartupPath & ININame _
                                            , INISectionWinPosition _
                                            , INIKeyWidth _
                                            , Me.Width.ToString)

                objINIFile.SetIniFileString(Application.StartupPath & ININame _
                                            , INIPath _
                                            , INIWorkPath _
                                            , Me.mGdtData.WorkPath)

                objINIFile.SetIniFileString(Application.StartupPath & ININame _
                                            , INIPath _
                                            , INIOutPath _
                                            , Me.mGdtData.OutPath)

                ' ToString uses the current culture, the same culture CSng uses when GetIniData
                ' reads the value back.
                objINIFile.SetIniFileString(Application.StartupPath & ININame _
                                            , INISlice _
                                            , INISliceTime _
                                            , Me.mGdtData.SliceTime.ToString)

                objINIFile.SetIniFileString(Application.StartupPath & ININame _
                                            , INISlice _
                                            , INISliceVol _
                                            , Me.mGdtData.SliceVolume.ToString)

                objINIFile.SetIniFileString(Application.StartupPath & ININame _
                                            , INISectionPowerManage _
                                            , INIStateMode _
                                            , Me.mGdtData.PowerMode.ToString)
            End Using
        Catch ex As Exception
            Me.ExceptionProc(ex)
            SetWindowStatus = False
        End Try

    End Function

    '*** <summary>エラー処理用プロシージャ</summary>
    ''' <param name="e">エラーデータクラス</param>
    Private Sub ExceptionProc(ByVal e As Exception)

        ' When LogView exists, the error is written as three log entries (number, stack trace,
        ' message); otherwise it appears in a single message box. The number is read from the VB
        ' Err object rather than from e.
        Try
            If Not Me.LogView Is Nothing Then
                Me.LogView.AddLogEntry(MESSAGE_ERROR_MSG1 & CStr(Err.Number))
                '　エラー発生メソッド表示
                Me.LogView.AddLogEntry(MESSAGE_ERROR_MSG2 & e.StackTrace)
                '　エラー内容表示
                Me.LogView.AddLogEntry(MESSAGE_ERROR_MSG3 & e.Message)
            Else
                '　エラーNo表示
                '　エラー発生メソッド表示
                '　エラー内容表示
                MessageBox.Show(MESSAGE_ERROR_OCCER _
                                & vbCrLf _
                                & MESSAGE_ERROR_MSG1 & CStr(Err.Number) _
                                & vbCrLf _
                                & MESSAGE_ERROR_MSG2 & e.StackTrace _
                                & vbCrLf _
                                & MESSAGE_ERROR_MSG3 & e.Message _
                                , MESSAGE_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch exp As Exception
            ' If logging or the message box itself throws, this fallback shows only the secondary
            ' exception's message and stack trace.
            MessageBox.Show(exp.Message & vbCrLf & exp.StackTrace)
        End Try

    End Sub

    ''' <summary>音華起動時の処理</summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The order matters here. LogView gets its file path and history before anything can log.
        ' mGdtData is rebuilt before GetIniData fills it. The timer and subforms start only after
        ' settings are loaded, and the form is shown before the background device check starts.
        Try
            Me.Hide()

            Me.mReserveManager = New ReserveManager()
            Me.mReserveManager.Initialize()

            ' LogFilePath must be set before LoadLog and SaveLog, because both use the file beside
            ' the executable.
            Me.LogView.LogFilePath = Application.StartupPath & DEFAULT_LOG_FILE_NAME
            Me.LogView.LoadLog()
            Me.LogView.AddLogEntry(LOG_START_APPLIACATION)

            'RsvMainコントロールの初期化
            Me.mGdtData = New AppSettings() With {.CommandLine = Trim(Command()), _
                                                  .ReserveFilePath = Application.StartupPath & "\reserve.csv"}
            ' Reservations are loaded from reserve.csv beside the executable; the same path is
            ' passed to IsValidReserve at close and in ExecEnd.
            Me.ReserveView.LoadReserves(Me.mGdtData.ReserveFilePath)

            'INI読込処理
            GetIniData()

            '起動時用ステータス初期化
            Me.mGdtData.ExitRequested = False

            'ステータスバー用タイマー起動
            Me.MainTimer.Interval = 1000
            ' A 1000 ms interval refreshes the clock once per second, and ExitRequested is checked
            ' at the same rate.
            Me.MainTimer.Start()

            'サブフォームを生成する
            Me.MobjOption = New OptionsForm()
            ' Both subforms are created once here and reused. OnOptionClick and OnTimeSyncClick
            ' depend on them existing, so the click handlers must not run before Load finishes.
            Me.MobjSyncTime = New NtpSyncForm()

            Me.Show()

            '★起動完了後プロセスの　スタート・デバイスの選択へ移行する
            Me.SyncWorker.RunWorkerAsync()

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try

    End Sub

    '*** <summary>起動完了後の処理: 録音デバイスの確認</summary>
    Private Sub SyncWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Try
            ' Runs on the BackgroundWorker's thread after the form is shown. When NAudio reports
            ' zero wave-in devices, only a log entry is written and startup continues.
            If NAudio.Wave.WaveInEvent.DeviceCount = 0 Then
                Me.LogView.AddLogEntry(NO_SOUND_DEVICE)
            End If
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>音華終了時の処理</summary>
    Private Sub MainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Try

            ' The confirmation appears only while ReserveView reports recording. Answering No sets
            ' e.Cancel and keeps the form open; Yes stops all work so the close can proceed. A
            ' close started by TmrMain_Tick also passes through this prompt.
            If Me.ReserveView.IsRecording() Then
                '編集中かのメッセージ(処理中)

                If MessageBox.Show(MESSAGE_ENDING_CHK_MSG, MESSAGE_ENDING_CHK, MessageBoxButtons.YesNo, MessageBoxIcon.Asterisk) = DialogResult.No Then
                    '終了をキャンセル
                    e.Cancel = True
                Else
                    '音源編集中? のキャンセル処理

                    Me.ReserveView.StopAll()
                End If

            End If

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try

    End Sub

    '*** <summary>FormClose時の処理</summary>
    Private Sub MainForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        Try

            ' ReserveView receives the reservation CSV path before the settings are saved; its
            ' return value is not used here.
            Me.ReserveView.IsValidReserve(Me.mGdtData.ReserveFilePath)
            'フォームのサイズ、状態を記録
            Me.SetWindowStatus()

            ' The stop entry is added before SaveLog, so it is included in the saved log file.
            Me.LogView.AddLogEntry(LOG_STOP_APPLIACATION)

            Me.LogView.SaveLog()

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>音華 終了(Form Close)</summary>
    Public Sub OnExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFileExit.Click
        ' Close raises Closing, where a recording in progress can cancel the exit, and then
        ' Closed, where settings and the log are saved.
        Try
            '[終了] 選択時処理

            Me.Close()
        Catch ex As Exception

            Me.ExceptionProc(ex)
        End Try

    End Sub

    '*** <summary>予約 追加</summary>
    Public Sub OnReserveAddClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReserveAdd.Click
        Try
            ' Reservation editing is delegated to ReserveView. These menu items are enabled only
            ' while the reservation view is shown, via OnShowReserveClick or LblReserve_Click.
            Me.ReserveView.ShowAddDialog()

        Catch ex As Exception
            Me.ExceptionProc(ex)

        End Try
    End Sub

    '*** <summary>予約 変更</summary>
    Public Sub OnReserveChangeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReserveChange.Click
        Try

            Me.ReserveView.ShowChangeDialog()

        Catch ex As Exception
            Me.ExceptionProc(ex)

        End Try
    End Sub

    '*** <summary>予約 削除</summary>
    Public Sub OnReserveDeleteClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReserveDelete.Click
        Try

            Me.ReserveView.DeleteSelected()
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>予約 登録終了後の処理 処理無し</summary>
    Private Sub MnuReserveExecNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReserveExecNone.Click
        Try

            ' PowerMode, ReserveView's PowerMode and the four menu checks change together. The mode is saved
            ' to the INI at close.
            Me.mGdtData.PowerMode = PRE_PROCESS_MODE_END
            Me.ReserveView.PowerMode = Me.mGdtData.PowerMode
            Me.MenuReserveExecNone.Checked = True
            Me.MenuReserveExecPowerOff.Checked = False
            Me.MenuReserveExecStandby.Checked = False
            Me.MenuReserveExecHibernation.Checked = False

        Catch ex As Exception

            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>予約 登録終了後の処理 電源を切る</summary>
    Private Sub MnuReserveExecPower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReserveExecPowerOff.Click
        Try

            ' Same pattern as the "none" handler: the mode is set, copied to ReserveView, and
            ' exactly one of the four menu items is checked.
            Me.mGdtData.PowerMode = PRE_PROCESS_MODE_POWER_OFF
            Me.ReserveView.PowerMode = Me.mGdtData.PowerMode

            Me.MenuReserveExecNone.Checked = False
            Me.MenuReserveExecPowerOff.Checked = True
            Me.MenuReserveExecStandby.Checked = False
            Me.MenuReserveExecHibernation.Checked = False

        Catch ex As Exception

            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>予約 登録終了後の処理 スタンバイ</summary>
    Private Sub MnuReserveExecStandby_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReserveExecStandby.Click
        Try

            ' Standby mode uses the same four-step update, so mGdtData, ReserveView and the menu
            ' stay consistent.
            Me.mGdtData.PowerMode = PRE_PROCESS_MODE_STANDBY
            Me.ReserveView.PowerMode = Me.mGdtData.PowerMode

            Me.MenuReserveExecNone.Checked = False
            Me.MenuReserveExecPowerOff.Checked = False
            Me.MenuReserveExecStandby.Checked = True
            Me.MenuReserveExecHibernation.Checked = False

        Catch ex As Exception

            Me.ExceptionProc(ex)
        End Try

    End Sub

    ''' <summary>予約 登録終了後の処理 休止状態</summary>
    Private Sub MnuReserveExecHibernation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuReserveExecHibernation.Click
        Try

            ' Hibernation mode uses the same update; the value reaches the INI only through
            ' SetWindowStatus.
            Me.mGdtData.PowerMode = PRE_PROCESS_MODE_HIBERNATION
            Me.ReserveView.PowerMode = Me.mGdtData.PowerMode

            Me.MenuReserveExecNone.Checked = False
            Me.MenuReserveExecPowerOff.Checked = False
            Me.MenuReserveExecStandby.Checked = False
            Me.MenuReserveExecHibernation.Checked = True

        Catch ex As Exception

            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>予約一覧表示</summary>
    Public Sub OnShowReserveClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuShowReserve.Click
        Try

            ' Each view switch sets four menu checks, three view visibilities and three edit-menu
            ' states together. LblReserve_Click repeats these steps, so the two must be changed as
            ' a pair.
            Me.MenuShowReserve.Checked = True
            Me.MenuShowLog.Checked = False
            Me.MenuShowWorkFolder.Checked = False
            Me.MenuShowOutFolder.Checked = False

            Me.ReserveView.Visible = True
            Me.LogView.Visible = False
            Me.FileView.Visible = False

            '予約一覧を編集するメニューを有効化
            Me.MenuReserveAdd.Enabled = True
            Me.MenuReserveChange.Enabled = True
            Me.MenuReserveDelete.Enabled = True

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>ログ表示</summary>
    Public Sub OnShowLogClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuShowLog.Click
        Try

            ' The log view hides the other two views and disables reservation editing;
            ' LblLogView_Click performs the same steps.
            Me.MenuShowReserve.Checked = False
            Me.MenuShowLog.Checked = True
            Me.MenuShowWorkFolder.Checked = False
            Me.MenuShowOutFolder.Checked = False

            Me.ReserveView.Visible = False
            Me.LogView.Visible = True
            Me.FileView.Visible = False

            '予約一覧を編集するメニューを無効化
            Me.MenuReserveAdd.Enabled = False
            Me.MenuReserveChange.Enabled = False
            Me.MenuReserveDelete.Enabled = False

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub


    '*** <summary>作業用ディレクトリ表示</summary>
    Public Sub OnShowWorkFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuShowWorkFolder.Click
        Try

            Me.MenuShowReserve.Checked = False
            Me.MenuShowLog.Checked = False
            Me.MenuShowWorkFolder.Checked = True
            Me.MenuShowOutFolder.Checked = False

            Me.ReserveView.Visible = False
            Me.LogView.Visible = False
            Me.FileView.Visible = True

            '予約一覧を編集するメニューを無効化
            Me.MenuReserveAdd.Enabled = False
            Me.MenuReserveChange.Enabled = False
            Me.MenuReserveDelete.Enabled = False


            ' RootFolder is read from mGdtData on each click, so a folder changed in Options shows
            ' up the next time the view is opened. RootFolder must be set before DisplayDisk.
            Me.FileView.RootFolder = Me.mGdtData.WorkPath
            Me.FileView.DisplayDisk()

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>出力用ディレクトリ表示</summary>
    Public Sub OnShowOutFolderClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuShowOutFolder.Click
        Try

            Me.MenuShowReserve.Checked = False
            Me.MenuShowLog.Checked = False
            Me.MenuShowWorkFolder.Checked = False
            Me.MenuShowOutFolder.Checked = True

            Me.ReserveView.Visible = False
            Me.LogView.Visible = False
            Me.FileView.Visible = True

            '予約一覧を編集するメニューを無効化
            Me.MenuReserveAdd.Enabled = False
            Me.MenuReserveChange.Enabled = False
            Me.MenuReserveDelete.Enabled = False

            ' FileView is shared by the work and output views; only RootFolder differs, and it is
            ' set just before DisplayDisk.
            Me.FileView.RootFolder = Me.mGdtData.OutPath
            Me.FileView.DisplayDisk()

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>デバイス選択((Windowsコントロールパネル起動))</summary>
    Private Sub MnuToolDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuToolPlayDevice.Click

        ' Opens the Windows Sound control panel applet; the trailing page index is 0 here for
        ' playback and 1 in the recording-device handler.
        Try
            'サウンドコントロールパネルを起動
            Process.Start("control.exe", "mmsys.cpl,,0")
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>デバイス選択((Windowsコントロールパネル起動))</summary>
    Private Sub MnuToolRecDevice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuToolRecDevice.Click
        Try
            'サウンドコントロールパネルを起動
            Process.Start("control.exe", "mmsys.cpl,,1")
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub


    '*** <summary>日時設定</summary>
    Public Sub OnTimeSyncClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuToolTimeSet.Click
        ' ShowDialog blocks until the sync form closes. The instance is reused, and Hide ensures
        ' it is not left visible afterwards.
        Try
            '日時設定用フォーム起動
            Me.MobjSyncTime.ShowDialog()

            '設定フォームを閉じる
            Me.MobjSyncTime.Hide()

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>オプションメニュー 選択</summary>
    Public Sub OnOptionClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuToolOption.Click
        Try
            ' SplitSettings is a structure, so the dialog receives a copy of the current values.
            ' Its edits return to mGdtData only through OptionOKClick.
            Dim typData As OptionsForm.SplitSettings

            typData.WorkFolderPath = Me.mGdtData.WorkPath
            typData.OutputFolderPath = Me.mGdtData.OutPath
            typData.SilenceSeconds = Me.mGdtData.SliceTime
            typData.SilenceVolume = Me.mGdtData.SliceVolume

            Me.MobjOption.Settings = typData
            ' OptionOKClick or OptionCnlClick runs while this modal call is active; mGdtData
            ' changes only in the OK case.
            Me.MobjOption.ShowDialog()

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try

    End Sub

    '*** <summary>ヘルプ(目次) 選択</summary>
    Public Sub OnHelpContentsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHelpContents.Click
        Try
            ' The help file beside the executable is opened through its shell file association.
            Process.Start(Application.StartupPath & HELP_PATH)
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a new license dialog on each click and disposes it after the modal call returns,
    ''' because a form shown with ShowDialog is not disposed when closed.
    ''' </summary>
    Private Sub MnuHelpLicense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHelpLicense.Click
        Try
            Dim objFrmAbout As New LicenseDialog()

            objFrmAbout.ShowDialog()
            objFrmAbout.Dispose()
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try

    End Sub

    '*** <summary>音華 について 選択</summary>
    Public Sub OnAboutClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHelpAbout.Click
        Try
            ' Same create–show–dispose pattern as the license dialog.
            Dim objFrmAbout As New AboutDialog()

            objFrmAbout.ShowDialog()
            objFrmAbout.Dispose()
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>マウスオーバーした場合(ラベル)</summary>
    Private Sub LblReserve_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ReserveLabel.MouseMove
        Try
            ' Each label turns yellow while hovered, and its MouseLeave handler turns it back to
            ' white.
            Me.ReserveLabel.ForeColor = Color.Yellow
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>マウスリーブ</summary>
    Private Sub LblReserve_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReserveLabel.MouseLeave
        Try
            Me.ReserveLabel.ForeColor = Color.White
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>マウスオーバーした場合(ラベル)</summary>
    Private Sub LblLogView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LogViewLabel.MouseMove
        Try
            Me.LogViewLabel.ForeColor = Color.Yellow
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>マウスリーブ</summary>
    Private Sub LblLogView_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogViewLabel.MouseLeave
        Try
            Me.LogViewLabel.ForeColor = Color.White
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>マウスオーバーした場合(ラベル)</summary>
    Private Sub LblWorkFolder_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WorkFolderLabel.MouseMove
        Try
            Me.WorkFolderLabel.ForeColor = Color.Yellow
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>マウスリーブ</summary>
    Private Sub LblWorkFolder_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkFolderLabel.MouseLeave
        Try
            Me.WorkFolderLabel.ForeColor = Color.White
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>マウスオーバーした場合(ラベル)</summary>
    Private Sub LblOutFolder_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles OutFolderLabel.MouseMove
        Try
            Me.OutFolderLabel.ForeColor = Color.Yellow
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>マウスリーブ</summary>
    Private Sub LblOutFolder_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles OutFolderLabel.MouseLeave
        Try
            Me.OutFolderLabel.ForeColor = Color.White
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub


    ''' <summary>予約一覧クリック</summary>
    Private Sub LblReserve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReserveLabel.Click
        ' Clicking the label has the same effect as the "show reservations" menu item, and this
        ' handler must stay in step with OnShowReserveClick.
        Try
            '予約一覧を表示
            Me.MenuShowReserve.Checked = True
            Me.MenuShowLog.Checked = False
            Me.MenuShowWorkFolder.Checked = False
            Me.MenuShowOutFolder.Checked = False

            Me.ReserveView.Visible = True
            Me.LogView.Visible = False
            Me.FileView.Visible = False

            '予約一覧を編集するメニューを有効化
            Me.MenuReserveAdd.Enabled = True
            Me.MenuReserveChange.Enabled = True
            Me.MenuReserveDelete.Enabled = True


        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    ''' <summary>作業記録クリック</summary>
    Private Sub LblLogView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogViewLabel.Click
        ' Mirrors OnShowLogClick: the log view is shown and reservation editing is disabled.
        Try

            '作業記録一覧を表示
            Me.MenuShowReserve.Checked = False
            Me.MenuShowLog.Checked = True
            Me.MenuShowWorkFolder.Checked = False
            Me.MenuShowOutFolder.Checked = False

            Me.ReserveView.Visible = False
            Me.LogView.Visible = True
            Me.FileView.Visible = False

            '予約一覧を編集するメニューを無効化
            Me.MenuReserveAdd.Enabled = False
            Me.MenuReserveChange.Enabled = False
            Me.MenuReserveDelete.Enabled = False

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try

    End Sub

    ''' <summary>作業フォルダをクリックした場合</summary>
    Private Sub LblWorkFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WorkFolderLabel.Click
        ' Mirrors OnShowWorkFolderClick, including reading WorkPath at click time.
        Try
            'FrameViewを操作状態にする
            Me.MenuShowReserve.Checked = False
            Me.MenuShowLog.Checked = False
            Me.MenuShowWorkFolder.Checked = True
            Me.MenuShowOutFolder.Checked = False

            Me.ReserveView.Visible = False
            Me.LogView.Visible = False
            Me.FileView.Visible = True

            '予約一覧を編集するメニューを無効化
            Me.MenuReserveAdd.Enabled = False
            Me.MenuReserveChange.Enabled = False
            Me.MenuReserveDelete.Enabled = False


            Me.FileView.RootFolder = Me.mGdtData.WorkPath
            Me.FileView.DisplayDisk()
        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>出力フォルダをクリックした場合</summary>
    Private Sub LblOutFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OutFolderLabel.Click
        ' Mirrors OnShowOutFolderClick, with FileView rooted at OutPath.
        Try
            'FrameViewを操作状態にする
            Me.MenuShowReserve.Checked = False
            Me.MenuShowLog.Checked = False
            Me.MenuShowWorkFolder.Checked = False
            Me.MenuShowOutFolder.Checked = True

            Me.ReserveView.Visible = False
            Me.LogView.Visible = False
            Me.FileView.Visible = True

            '予約一覧を編集するメニューを無効化
            Me.MenuReserveAdd.Enabled = False
            Me.MenuReserveChange.Enabled = False
            Me.MenuReserveDelete.Enabled = False

            Me.FileView.RootFolder = Me.mGdtData.OutPath
            Me.FileView.DisplayDisk()

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try

    End Sub

#Region "イベントハンドラ"

    '*** <summary>オプション設定(OK)</summary>
    '　データにオプションのデータを加え反映する
    Private Sub OptionOKClick() Handles MobjOption.OptionsAccepted

        Try

            ' The dialog's values are copied into mGdtData and then into ReserveView. They reach
            ' the INI only when SetWindowStatus runs at close or in ExecEnd.
            Dim typData As OptionsForm.SplitSettings = Me.MobjOption.Settings

            Me.mGdtData.WorkPath = typData.WorkFolderPath
            Me.mGdtData.OutPath = typData.OutputFolderPath
            Me.mGdtData.SliceTime = typData.SilenceSeconds
            Me.mGdtData.SliceVolume = typData.SilenceVolume

            Me.ReserveView.SliceTime = Me.mGdtData.SliceTime
            Me.ReserveView.SliceVolume = Me.mGdtData.SliceVolume
            Me.ReserveView.WorkPath = Me.mGdtData.WorkPath
            Me.ReserveView.OutPath = Me.mGdtData.OutPath

            ' Closing a dialog shown with ShowDialog does not dispose it, so the same instance can be
            ' shown again; unlike Hide, Close also re-enables the main window under Mono.
            Me.MobjOption.Close()

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try

    End Sub

    '*** <summary>オプション設定(キャンセル)</summary>
    Private Sub OptionCnlClick() Handles MobjOption.CloseRequested
        Try
            ' Cancel only hides the dialog and leaves mGdtData unchanged, so edits made in the
            ' dialog are discarded.
            If Not Me.MobjOption Is Nothing Then
                Me.MobjOption.Hide()
            End If

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try
    End Sub

    '*** <summary>ログ出力</summary>
    Private Sub RsvMainEventSendOutLog(ByVal strData As String) Handles ReserveView.MessageRaised
        Try
            ' Messages raised by ReserveView become log entries, so reservation activity is
            ' recorded in the log file saved at exit.
            Me.LogView.AddLogEntry(strData)

        Catch ex As Exception
            Me.ExceptionProc(ex)
        End Try

    End Sub

    ''' <summary>例外処理</summary>
    Private Sub RsvMainEventSendException(ByVal obj As System.Exception) Handles ReserveView.ErrorOccurred
        Try
            ' ReserveView errors go through the same ExceptionProc reporting. The empty outer
            ' Catch keeps a failure in reporting from reaching ReserveView's event-raising code.
            ExceptionProc(obj)
        Catch ex As Exception
        End Try
    End Sub

    '*** <summary>時刻を表示するタイマー</summary>
    Private Sub TmrMain_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainTimer.Tick
        Try
            ' Panel 0 shows the current local time in STTBAR_CLOCK_FORMAT, followed by two
            ' full-width spaces.
            Me.StatusBar.Panels(0).Text = Now.ToString(STTBAR_CLOCK_FORMAT) & "　　"

            ' Stopping the timer before Close keeps another tick from calling Close again while
            ' the Closing prompt is open.
            If Me.mGdtData.ExitRequested = True Then
                'Timer停止
                Me.MainTimer.Stop()

                '終了
                Me.Close()
            End If
        Catch ex As Exception
            ' A failure inside the tick logs only the RSVCHK_ERR code, without exception details,
            ' and the timer keeps running.
            Me.LogView.AddLogEntry(RSVCHK_ERR)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Runs when ReserveView raises Completed and repeats the MainForm_Closed steps, then calls
    ''' ShutdownHelper.ShutdownSystem; the form itself is not closed here. Any exception is rethrown
    ''' unchanged to the code that raised the event.
    ''' </summary>
    Private Sub ExecEnd() Handles ReserveView.Completed
        Try

            ' Validation and settings are saved before the shutdown call, because SaveLog and
            ' SetWindowStatus will not run later on this path.
            Me.ReserveView.IsValidReserve(Me.mGdtData.ReserveFilePath)

            'フォームのサイズ、状態を記録
            Me.SetWindowStatus()

            Me.LogView.AddLogEntry(LOG_STOP_APPLIACATION)

            Me.LogView.SaveLog()

            ' Called last, after the settings and the log have both been written.
            ShutdownHelper.ShutdownSystem()


        Catch ex As Exception

            Throw

        End Try

    End Sub

End Class
End Namespace
