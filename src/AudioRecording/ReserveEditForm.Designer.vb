Namespace AudioRecording

Partial Class ReserveEditForm
    Inherits System.Windows.Forms.Form

    Public WithEvents BackBtn As System.Windows.Forms.Button
    Public WithEvents CancelBtn As System.Windows.Forms.Button
    Public WithEvents NextBtn As System.Windows.Forms.Button
    Public WithEvents DateLabel As System.Windows.Forms.Label
    Friend WithEvents Page1Panel As System.Windows.Forms.Panel
    Friend WithEvents TitleGroup As System.Windows.Forms.GroupBox
    Public WithEvents TitleBox As System.Windows.Forms.TextBox
    Friend WithEvents FixedGroup As System.Windows.Forms.GroupBox
    Friend WithEvents FixedOption As System.Windows.Forms.RadioButton
    Friend WithEvents OneDayOption As System.Windows.Forms.RadioButton
    Friend WithEvents DatePicker As System.Windows.Forms.DateTimePicker
    Public WithEvents TimeGroup As System.Windows.Forms.GroupBox
    Friend WithEvents EndMinuteNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents EndHourNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents BeginMinuteNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents BeginHourNum As System.Windows.Forms.NumericUpDown
    Public WithEvents BeginLabel As System.Windows.Forms.Label
    Public WithEvents EndLabel As System.Windows.Forms.Label
    Public WithEvents BeginHourLabel As System.Windows.Forms.Label
    Public WithEvents BeginMinuteLabel As System.Windows.Forms.Label
    Public WithEvents EndHourLabel As System.Windows.Forms.Label
    Public WithEvents EndMinuteLabel As System.Windows.Forms.Label
    Friend WithEvents Page2Panel As System.Windows.Forms.Panel
    Public WithEvents WaveQualityBox As System.Windows.Forms.ComboBox
    Public WithEvents WaveQualityGroup As System.Windows.Forms.GroupBox
    Friend WithEvents DivisionGroup As System.Windows.Forms.GroupBox
    Public WithEvents CompressGroup As System.Windows.Forms.GroupBox
    Friend WithEvents NoDivisionOption As System.Windows.Forms.RadioButton
    Friend WithEvents CompressBox As System.Windows.Forms.ComboBox
    Friend WithEvents MuteDivisionOption As System.Windows.Forms.RadioButton
    Friend WithEvents TimeDivisionOption As System.Windows.Forms.RadioButton
    Friend WithEvents DivisionTimeLabel As System.Windows.Forms.Label
    Friend WithEvents NormaliseGroup As System.Windows.Forms.GroupBox
    Public WithEvents VolumeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents DivisionTimeNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents SundayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SaturdayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FridayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ThursdayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents WednesdayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents TuesdayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents MondayCheck As System.Windows.Forms.CheckBox
    Friend WithEvents LineGroup As System.Windows.Forms.GroupBox

    Public HelpTips As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' Form overrides dispose to clean up the component list.
    ''' </summary>
    ''' <param name="disposing"></param>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Dim components As System.ComponentModel.IContainer

    '''<summary>
    '''デザイナに必要なメソッドです。このメソッドの内容を 
    '''コード エディタを使って変更しないでください。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.HelpTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.TitleBox = New System.Windows.Forms.TextBox()
        Me.WaveQualityBox = New System.Windows.Forms.ComboBox()
        Me.VolumeCheck = New System.Windows.Forms.CheckBox()
        Me.CompressBox = New System.Windows.Forms.ComboBox()
        Me.DivisionTimeNum = New System.Windows.Forms.NumericUpDown()
        Me.FixedOption = New System.Windows.Forms.RadioButton()
        Me.OneDayOption = New System.Windows.Forms.RadioButton()
        Me.DatePicker = New System.Windows.Forms.DateTimePicker()
        Me.EndMinuteNum = New System.Windows.Forms.NumericUpDown()
        Me.EndHourNum = New System.Windows.Forms.NumericUpDown()
        Me.BeginMinuteNum = New System.Windows.Forms.NumericUpDown()
        Me.BeginHourNum = New System.Windows.Forms.NumericUpDown()
        Me.TimeDivisionOption = New System.Windows.Forms.RadioButton()
        Me.MuteDivisionOption = New System.Windows.Forms.RadioButton()
        Me.NoDivisionOption = New System.Windows.Forms.RadioButton()
        Me.CancelBtn = New System.Windows.Forms.Button()
        Me.BackBtn = New System.Windows.Forms.Button()
        Me.NextBtn = New System.Windows.Forms.Button()
        Me.DateLabel = New System.Windows.Forms.Label()
        Me.Page1Panel = New System.Windows.Forms.Panel()
        Me.TitleGroup = New System.Windows.Forms.GroupBox()
        Me.FixedGroup = New System.Windows.Forms.GroupBox()
        Me.SaturdayCheck = New System.Windows.Forms.CheckBox()
        Me.FridayCheck = New System.Windows.Forms.CheckBox()
        Me.ThursdayCheck = New System.Windows.Forms.CheckBox()
        Me.WednesdayCheck = New System.Windows.Forms.CheckBox()
        Me.TuesdayCheck = New System.Windows.Forms.CheckBox()
        Me.MondayCheck = New System.Windows.Forms.CheckBox()
        Me.SundayCheck = New System.Windows.Forms.CheckBox()
        Me.TimeGroup = New System.Windows.Forms.GroupBox()
        Me.BeginLabel = New System.Windows.Forms.Label()
        Me.EndLabel = New System.Windows.Forms.Label()
        Me.BeginHourLabel = New System.Windows.Forms.Label()
        Me.BeginMinuteLabel = New System.Windows.Forms.Label()
        Me.EndHourLabel = New System.Windows.Forms.Label()
        Me.EndMinuteLabel = New System.Windows.Forms.Label()
        Me.Page2Panel = New System.Windows.Forms.Panel()
        Me.NormaliseGroup = New System.Windows.Forms.GroupBox()
        Me.DivisionGroup = New System.Windows.Forms.GroupBox()
        Me.DivisionTimeLabel = New System.Windows.Forms.Label()
        Me.CompressGroup = New System.Windows.Forms.GroupBox()
        Me.WaveQualityGroup = New System.Windows.Forms.GroupBox()
        Me.LineGroup = New System.Windows.Forms.GroupBox()
        CType(Me.DivisionTimeNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EndMinuteNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EndHourNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BeginMinuteNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BeginHourNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Page1Panel.SuspendLayout()
        Me.TitleGroup.SuspendLayout()
        Me.FixedGroup.SuspendLayout()
        Me.TimeGroup.SuspendLayout()
        Me.Page2Panel.SuspendLayout()
        Me.NormaliseGroup.SuspendLayout()
        Me.DivisionGroup.SuspendLayout()
        Me.CompressGroup.SuspendLayout()
        Me.WaveQualityGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtTitle
        '
        Me.TitleBox.AcceptsReturn = True
        Me.TitleBox.BackColor = System.Drawing.SystemColors.Window
        Me.TitleBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TitleBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TitleBox.Location = New System.Drawing.Point(16, 16)
        Me.TitleBox.MaxLength = 50
        Me.TitleBox.Name = "txtTitle"
        Me.TitleBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TitleBox.Size = New System.Drawing.Size(328, 19)
        Me.TitleBox.TabIndex = 0
        Me.TitleBox.Text = "無題"
        Me.HelpTips.SetToolTip(Me.TitleBox, "題名を入力します")
        '
        'cboWaveQuality
        '
        Me.WaveQualityBox.BackColor = System.Drawing.SystemColors.Window
        Me.WaveQualityBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.WaveQualityBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.WaveQualityBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.WaveQualityBox.Items.AddRange(New Object() {"電話の音質 [11,025 kHz, 8ﾋﾞｯﾄ, ﾓﾉﾗﾙ]", "電話の音質 [11,025 kHz, 8ﾋﾞｯﾄ, ｽﾃﾚｵ]", "ﾗｼﾞｵの音質 [22,050 kHz, 8ﾋﾞｯﾄ, ﾓﾉﾗﾙ]", "ﾗｼﾞｵの音質 [22,050 kHz, 8ﾋﾞｯﾄ, ｽﾃﾚｵ]", "CDの音質 [44,100 kHz, 16ﾋﾞｯﾄ, ﾓﾉﾗﾙ]", "CDの音質 [44,100 kHz, 16ﾋﾞｯﾄ, ｽﾃﾚｵ]", "DATの音質 [48,000 kHz, 16ﾋﾞｯﾄ, ﾓﾉﾗﾙ]", "DATの音質 [48,000 kHz, 16ﾋﾞｯﾄ, ｽﾃﾚｵ]"})
        Me.WaveQualityBox.Location = New System.Drawing.Point(16, 16)
        Me.WaveQualityBox.Name = "cboWaveQuality"
        Me.WaveQualityBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WaveQualityBox.Size = New System.Drawing.Size(328, 20)
        Me.WaveQualityBox.TabIndex = 0
        Me.HelpTips.SetToolTip(Me.WaveQualityBox, "WAVEファイルの音質を選択します")
        '
        'chkWaveVolume
        '
        Me.VolumeCheck.BackColor = System.Drawing.SystemColors.Control
        Me.VolumeCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.VolumeCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VolumeCheck.Location = New System.Drawing.Point(16, 16)
        Me.VolumeCheck.Name = "chkWaveVolume"
        Me.VolumeCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.VolumeCheck.Size = New System.Drawing.Size(217, 17)
        Me.VolumeCheck.TabIndex = 3
        Me.VolumeCheck.Text = "音量自動調節を実行する(&V)"
        Me.HelpTips.SetToolTip(Me.VolumeCheck, "WAVEファイルの音量自動調節を実行するか選択します")
        Me.VolumeCheck.UseVisualStyleBackColor = False
        '
        'cboCompress
        '
        Me.CompressBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CompressBox.Location = New System.Drawing.Point(16, 16)
        Me.CompressBox.Name = "cboCompress"
        Me.CompressBox.Size = New System.Drawing.Size(328, 20)
        Me.CompressBox.TabIndex = 4
        Me.HelpTips.SetToolTip(Me.CompressBox, "WAVEファイルの変換を選択します")
        '
        'nudDivisionTime
        '
        Me.DivisionTimeNum.Location = New System.Drawing.Point(192, 40)
        Me.DivisionTimeNum.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.DivisionTimeNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.DivisionTimeNum.Name = "nudDivisionTime"
        Me.DivisionTimeNum.Size = New System.Drawing.Size(48, 19)
        Me.DivisionTimeNum.TabIndex = 5
        Me.HelpTips.SetToolTip(Me.DivisionTimeNum, "分割時間(1～120)を入力します")
        Me.DivisionTimeNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'optFixed
        '
        Me.FixedOption.Location = New System.Drawing.Point(16, 50)
        Me.FixedOption.Name = "optFixed"
        Me.FixedOption.Size = New System.Drawing.Size(88, 16)
        Me.FixedOption.TabIndex = 1
        Me.FixedOption.Text = "定期(&F)"
        Me.HelpTips.SetToolTip(Me.FixedOption, "定期予約を選択します")
        '
        'optOneDay
        '
        Me.OneDayOption.Location = New System.Drawing.Point(16, 19)
        Me.OneDayOption.Name = "optOneDay"
        Me.OneDayOption.Size = New System.Drawing.Size(88, 16)
        Me.OneDayOption.TabIndex = 1
        Me.OneDayOption.Text = "１回のみ(&O)"
        Me.HelpTips.SetToolTip(Me.OneDayOption, "日付を入力します")
        '
        'mvwDate
        '
        Me.DatePicker.Location = New System.Drawing.Point(112, 16)
        Me.DatePicker.Name = "mvwDate"
        Me.DatePicker.Size = New System.Drawing.Size(232, 19)
        Me.DatePicker.TabIndex = 2
        Me.HelpTips.SetToolTip(Me.DatePicker, "日付を入力します")
        '
        'updTimeEndMinute
        '
        Me.EndMinuteNum.Location = New System.Drawing.Point(192, 48)
        Me.EndMinuteNum.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.EndMinuteNum.Name = "updTimeEndMinute"
        Me.EndMinuteNum.Size = New System.Drawing.Size(40, 19)
        Me.EndMinuteNum.TabIndex = 11
        Me.HelpTips.SetToolTip(Me.EndMinuteNum, "終了時刻を入力します")
        '
        'updTimeEndHour
        '
        Me.EndHourNum.Location = New System.Drawing.Point(112, 48)
        Me.EndHourNum.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.EndHourNum.Name = "updTimeEndHour"
        Me.EndHourNum.Size = New System.Drawing.Size(40, 19)
        Me.EndHourNum.TabIndex = 9
        Me.HelpTips.SetToolTip(Me.EndHourNum, "終了時刻を入力します")
        '
        'updTimeBeginMinute
        '
        Me.BeginMinuteNum.Location = New System.Drawing.Point(192, 16)
        Me.BeginMinuteNum.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.BeginMinuteNum.Name = "updTimeBeginMinute"
        Me.BeginMinuteNum.Size = New System.Drawing.Size(40, 19)
        Me.BeginMinuteNum.TabIndex = 7
        Me.HelpTips.SetToolTip(Me.BeginMinuteNum, "開始時刻を入力します")
        '
        'updTimeBeginHour
        '
        Me.BeginHourNum.Location = New System.Drawing.Point(112, 16)
        Me.BeginHourNum.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.BeginHourNum.Name = "updTimeBeginHour"
        Me.BeginHourNum.Size = New System.Drawing.Size(40, 19)
        Me.BeginHourNum.TabIndex = 5
        Me.HelpTips.SetToolTip(Me.BeginHourNum, "開始時刻を入力します")
        '
        'optDivisionTime
        '
        Me.TimeDivisionOption.Location = New System.Drawing.Point(16, 40)
        Me.TimeDivisionOption.Name = "optDivisionTime"
        Me.TimeDivisionOption.Size = New System.Drawing.Size(176, 16)
        Me.TimeDivisionOption.TabIndex = 2
        Me.TimeDivisionOption.Text = "時間を指定して分割する(&T)"
        Me.HelpTips.SetToolTip(Me.TimeDivisionOption, "1～120分間隔でWAVEﾌｧｲﾙを分割します")
        '
        'optDivisionMute
        '
        Me.MuteDivisionOption.Location = New System.Drawing.Point(176, 16)
        Me.MuteDivisionOption.Name = "optDivisionMute"
        Me.MuteDivisionOption.Size = New System.Drawing.Size(168, 16)
        Me.MuteDivisionOption.TabIndex = 2
        Me.MuteDivisionOption.Text = "無音を検出して分割する(&M)"
        Me.HelpTips.SetToolTip(Me.MuteDivisionOption, "WAVEファイルの無音部分を検出して分割します")
        '
        'optDivisionNon
        '
        Me.NoDivisionOption.Location = New System.Drawing.Point(16, 16)
        Me.NoDivisionOption.Name = "optDivisionNon"
        Me.NoDivisionOption.Size = New System.Drawing.Size(160, 16)
        Me.NoDivisionOption.TabIndex = 2
        Me.NoDivisionOption.Text = "分割しない(&N)"
        Me.HelpTips.SetToolTip(Me.NoDivisionOption, "WAVEファイルを分割しません")
        '
        'cmdCancel
        '
        Me.CancelBtn.BackColor = System.Drawing.SystemColors.Control
        Me.CancelBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelBtn.Location = New System.Drawing.Point(308, 248)
        Me.CancelBtn.Name = "cmdCancel"
        Me.CancelBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelBtn.Size = New System.Drawing.Size(81, 25)
        Me.CancelBtn.TabIndex = 15
        Me.CancelBtn.Text = "キャンセル"
        Me.CancelBtn.UseVisualStyleBackColor = True
        '
        'cmdBack
        '
        Me.BackBtn.BackColor = System.Drawing.SystemColors.Control
        Me.BackBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.BackBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BackBtn.Location = New System.Drawing.Point(125, 248)
        Me.BackBtn.Name = "cmdBack"
        Me.BackBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BackBtn.Size = New System.Drawing.Size(81, 25)
        Me.BackBtn.TabIndex = 13
        Me.BackBtn.Text = "< 戻る(&B)"
        Me.BackBtn.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.NextBtn.BackColor = System.Drawing.SystemColors.Control
        Me.NextBtn.Cursor = System.Windows.Forms.Cursors.Default
        Me.NextBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NextBtn.Location = New System.Drawing.Point(212, 248)
        Me.NextBtn.Name = "cmdNext"
        Me.NextBtn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NextBtn.Size = New System.Drawing.Size(89, 25)
        Me.NextBtn.TabIndex = 14
        Me.NextBtn.Text = "次へ(&N) >"
        Me.NextBtn.UseVisualStyleBackColor = True
        '
        'lblDate
        '
        Me.DateLabel.BackColor = System.Drawing.SystemColors.HighlightText
        Me.DateLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DateLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.DateLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DateLabel.Location = New System.Drawing.Point(16, 64)
        Me.DateLabel.Name = "lblDate"
        Me.DateLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DateLabel.Size = New System.Drawing.Size(145, 49)
        Me.DateLabel.TabIndex = 38
        Me.DateLabel.Text = "lblDate"
        Me.DateLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'pnlPage1
        '
        Me.Page1Panel.Controls.Add(Me.TitleGroup)
        Me.Page1Panel.Controls.Add(Me.FixedGroup)
        Me.Page1Panel.Controls.Add(Me.TimeGroup)
        Me.Page1Panel.Location = New System.Drawing.Point(12, 10)
        Me.Page1Panel.Name = "pnlPage1"
        Me.Page1Panel.Size = New System.Drawing.Size(376, 224)
        Me.Page1Panel.TabIndex = 38
        '
        'fraTitle
        '
        Me.TitleGroup.Controls.Add(Me.TitleBox)
        Me.TitleGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TitleGroup.Location = New System.Drawing.Point(8, 0)
        Me.TitleGroup.Name = "fraTitle"
        Me.TitleGroup.Size = New System.Drawing.Size(360, 48)
        Me.TitleGroup.TabIndex = 0
        Me.TitleGroup.TabStop = False
        Me.TitleGroup.Text = "題名(&T)"
        '
        'fraFixed
        '
        Me.FixedGroup.Controls.Add(Me.SaturdayCheck)
        Me.FixedGroup.Controls.Add(Me.FridayCheck)
        Me.FixedGroup.Controls.Add(Me.ThursdayCheck)
        Me.FixedGroup.Controls.Add(Me.WednesdayCheck)
        Me.FixedGroup.Controls.Add(Me.TuesdayCheck)
        Me.FixedGroup.Controls.Add(Me.MondayCheck)
        Me.FixedGroup.Controls.Add(Me.SundayCheck)
        Me.FixedGroup.Controls.Add(Me.FixedOption)
        Me.FixedGroup.Controls.Add(Me.OneDayOption)
        Me.FixedGroup.Controls.Add(Me.DatePicker)
        Me.FixedGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FixedGroup.Location = New System.Drawing.Point(8, 56)
        Me.FixedGroup.Name = "fraFixed"
        Me.FixedGroup.Size = New System.Drawing.Size(360, 80)
        Me.FixedGroup.TabIndex = 1
        Me.FixedGroup.TabStop = False
        Me.FixedGroup.Text = "スケジュール"
        '
        'chkSaturday
        '
        Me.SaturdayCheck.AutoSize = True
        Me.SaturdayCheck.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SaturdayCheck.Location = New System.Drawing.Point(273, 42)
        Me.SaturdayCheck.Name = "chkSaturday"
        Me.SaturdayCheck.Size = New System.Drawing.Size(21, 30)
        Me.SaturdayCheck.TabIndex = 9
        Me.SaturdayCheck.Text = "土"
        Me.SaturdayCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpTips.SetToolTip(Me.SaturdayCheck, "土曜日")
        Me.SaturdayCheck.UseVisualStyleBackColor = True
        '
        'chkFriday
        '
        Me.FridayCheck.AutoSize = True
        Me.FridayCheck.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.FridayCheck.Location = New System.Drawing.Point(246, 42)
        Me.FridayCheck.Name = "chkFriday"
        Me.FridayCheck.Size = New System.Drawing.Size(21, 30)
        Me.FridayCheck.TabIndex = 8
        Me.FridayCheck.Text = "金"
        Me.FridayCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpTips.SetToolTip(Me.FridayCheck, "金曜日")
        Me.FridayCheck.UseVisualStyleBackColor = True
        '
        'chkThursday
        '
        Me.ThursdayCheck.AutoSize = True
        Me.ThursdayCheck.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ThursdayCheck.Location = New System.Drawing.Point(219, 42)
        Me.ThursdayCheck.Name = "chkThursday"
        Me.ThursdayCheck.Size = New System.Drawing.Size(21, 30)
        Me.ThursdayCheck.TabIndex = 7
        Me.ThursdayCheck.Text = "木"
        Me.ThursdayCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpTips.SetToolTip(Me.ThursdayCheck, "木曜日")
        Me.ThursdayCheck.UseVisualStyleBackColor = True
        '
        'chkWednesday
        '
        Me.WednesdayCheck.AutoSize = True
        Me.WednesdayCheck.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.WednesdayCheck.Location = New System.Drawing.Point(192, 42)
        Me.WednesdayCheck.Name = "chkWednesday"
        Me.WednesdayCheck.Size = New System.Drawing.Size(21, 30)
        Me.WednesdayCheck.TabIndex = 6
        Me.WednesdayCheck.Text = "水"
        Me.WednesdayCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpTips.SetToolTip(Me.WednesdayCheck, "水曜日")
        Me.WednesdayCheck.UseVisualStyleBackColor = True
        '
        'chkTuesday
        '
        Me.TuesdayCheck.AutoSize = True
        Me.TuesdayCheck.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.TuesdayCheck.Location = New System.Drawing.Point(165, 42)
        Me.TuesdayCheck.Name = "chkTuesday"
        Me.TuesdayCheck.Size = New System.Drawing.Size(21, 30)
        Me.TuesdayCheck.TabIndex = 5
        Me.TuesdayCheck.Text = "火"
        Me.TuesdayCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpTips.SetToolTip(Me.TuesdayCheck, "火曜日")
        Me.TuesdayCheck.UseVisualStyleBackColor = True
        '
        'chkMonday
        '
        Me.MondayCheck.AutoSize = True
        Me.MondayCheck.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.MondayCheck.Location = New System.Drawing.Point(139, 42)
        Me.MondayCheck.Name = "chkMonday"
        Me.MondayCheck.Size = New System.Drawing.Size(21, 30)
        Me.MondayCheck.TabIndex = 4
        Me.MondayCheck.Text = "月"
        Me.MondayCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpTips.SetToolTip(Me.MondayCheck, "月曜日")
        Me.MondayCheck.UseVisualStyleBackColor = True
        '
        'chkSunday
        '
        Me.SundayCheck.AutoSize = True
        Me.SundayCheck.CheckAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SundayCheck.Location = New System.Drawing.Point(112, 42)
        Me.SundayCheck.Name = "chkSunday"
        Me.SundayCheck.Size = New System.Drawing.Size(21, 30)
        Me.SundayCheck.TabIndex = 3
        Me.SundayCheck.Text = "日" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.SundayCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HelpTips.SetToolTip(Me.SundayCheck, "日曜日")
        Me.SundayCheck.UseVisualStyleBackColor = True
        '
        'fraTime
        '
        Me.TimeGroup.BackColor = System.Drawing.SystemColors.Control
        Me.TimeGroup.Controls.Add(Me.EndMinuteNum)
        Me.TimeGroup.Controls.Add(Me.EndHourNum)
        Me.TimeGroup.Controls.Add(Me.BeginMinuteNum)
        Me.TimeGroup.Controls.Add(Me.BeginHourNum)
        Me.TimeGroup.Controls.Add(Me.BeginLabel)
        Me.TimeGroup.Controls.Add(Me.EndLabel)
        Me.TimeGroup.Controls.Add(Me.BeginHourLabel)
        Me.TimeGroup.Controls.Add(Me.BeginMinuteLabel)
        Me.TimeGroup.Controls.Add(Me.EndHourLabel)
        Me.TimeGroup.Controls.Add(Me.EndMinuteLabel)
        Me.TimeGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TimeGroup.Location = New System.Drawing.Point(8, 144)
        Me.TimeGroup.Name = "fraTime"
        Me.TimeGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TimeGroup.Size = New System.Drawing.Size(360, 80)
        Me.TimeGroup.TabIndex = 4
        Me.TimeGroup.TabStop = False
        Me.TimeGroup.Text = "時刻"
        '
        'lblTimeBegin
        '
        Me.BeginLabel.BackColor = System.Drawing.SystemColors.Control
        Me.BeginLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BeginLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BeginLabel.Location = New System.Drawing.Point(31, 15)
        Me.BeginLabel.Name = "lblTimeBegin"
        Me.BeginLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BeginLabel.Size = New System.Drawing.Size(49, 17)
        Me.BeginLabel.TabIndex = 5
        Me.BeginLabel.Text = "開始(&S)"
        Me.BeginLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTimeEnd
        '
        Me.EndLabel.BackColor = System.Drawing.SystemColors.Control
        Me.EndLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.EndLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EndLabel.Location = New System.Drawing.Point(31, 47)
        Me.EndLabel.Name = "lblTimeEnd"
        Me.EndLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EndLabel.Size = New System.Drawing.Size(49, 17)
        Me.EndLabel.TabIndex = 9
        Me.EndLabel.Text = "終了(&E)"
        Me.EndLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTimeBeginHour
        '
        Me.BeginHourLabel.BackColor = System.Drawing.SystemColors.Control
        Me.BeginHourLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BeginHourLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BeginHourLabel.Location = New System.Drawing.Point(158, 16)
        Me.BeginHourLabel.Name = "lblTimeBeginHour"
        Me.BeginHourLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BeginHourLabel.Size = New System.Drawing.Size(17, 17)
        Me.BeginHourLabel.TabIndex = 6
        Me.BeginHourLabel.Text = "時"
        Me.BeginHourLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTimeBeginMinute
        '
        Me.BeginMinuteLabel.BackColor = System.Drawing.SystemColors.Control
        Me.BeginMinuteLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.BeginMinuteLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BeginMinuteLabel.Location = New System.Drawing.Point(238, 16)
        Me.BeginMinuteLabel.Name = "lblTimeBeginMinute"
        Me.BeginMinuteLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BeginMinuteLabel.Size = New System.Drawing.Size(17, 17)
        Me.BeginMinuteLabel.TabIndex = 8
        Me.BeginMinuteLabel.Text = "分"
        Me.BeginMinuteLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTimeEndHour
        '
        Me.EndHourLabel.BackColor = System.Drawing.SystemColors.Control
        Me.EndHourLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.EndHourLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EndHourLabel.Location = New System.Drawing.Point(158, 48)
        Me.EndHourLabel.Name = "lblTimeEndHour"
        Me.EndHourLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EndHourLabel.Size = New System.Drawing.Size(17, 17)
        Me.EndHourLabel.TabIndex = 10
        Me.EndHourLabel.Text = "時"
        Me.EndHourLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTimeEndMinute
        '
        Me.EndMinuteLabel.BackColor = System.Drawing.SystemColors.Control
        Me.EndMinuteLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.EndMinuteLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.EndMinuteLabel.Location = New System.Drawing.Point(238, 48)
        Me.EndMinuteLabel.Name = "lblTimeEndMinute"
        Me.EndMinuteLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.EndMinuteLabel.Size = New System.Drawing.Size(17, 17)
        Me.EndMinuteLabel.TabIndex = 12
        Me.EndMinuteLabel.Text = "分"
        Me.EndMinuteLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPage2
        '
        Me.Page2Panel.Controls.Add(Me.NormaliseGroup)
        Me.Page2Panel.Controls.Add(Me.DivisionGroup)
        Me.Page2Panel.Controls.Add(Me.CompressGroup)
        Me.Page2Panel.Controls.Add(Me.WaveQualityGroup)
        Me.Page2Panel.Location = New System.Drawing.Point(12, 10)
        Me.Page2Panel.Name = "pnlPage2"
        Me.Page2Panel.Size = New System.Drawing.Size(376, 224)
        Me.Page2Panel.TabIndex = 39
        '
        'fraNormalise
        '
        Me.NormaliseGroup.Controls.Add(Me.VolumeCheck)
        Me.NormaliseGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NormaliseGroup.Location = New System.Drawing.Point(8, 128)
        Me.NormaliseGroup.Name = "fraNormalise"
        Me.NormaliseGroup.Size = New System.Drawing.Size(360, 40)
        Me.NormaliseGroup.TabIndex = 3
        Me.NormaliseGroup.TabStop = False
        Me.NormaliseGroup.Text = "WAVEファイルの音量自動調節"
        '
        'fraWaveDivision
        '
        Me.DivisionGroup.Controls.Add(Me.DivisionTimeNum)
        Me.DivisionGroup.Controls.Add(Me.DivisionTimeLabel)
        Me.DivisionGroup.Controls.Add(Me.TimeDivisionOption)
        Me.DivisionGroup.Controls.Add(Me.MuteDivisionOption)
        Me.DivisionGroup.Controls.Add(Me.NoDivisionOption)
        Me.DivisionGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DivisionGroup.Location = New System.Drawing.Point(8, 56)
        Me.DivisionGroup.Name = "fraWaveDivision"
        Me.DivisionGroup.Size = New System.Drawing.Size(360, 64)
        Me.DivisionGroup.TabIndex = 1
        Me.DivisionGroup.TabStop = False
        Me.DivisionGroup.Text = "WAVEファイルの分割"
        '
        'lblDivisionTime
        '
        Me.DivisionTimeLabel.Location = New System.Drawing.Point(248, 40)
        Me.DivisionTimeLabel.Name = "lblDivisionTime"
        Me.DivisionTimeLabel.Size = New System.Drawing.Size(96, 16)
        Me.DivisionTimeLabel.TabIndex = 4
        Me.DivisionTimeLabel.Text = "分ごとに分割する"
        Me.DivisionTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fraCompress
        '
        Me.CompressGroup.BackColor = System.Drawing.SystemColors.Control
        Me.CompressGroup.Controls.Add(Me.CompressBox)
        Me.CompressGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CompressGroup.Location = New System.Drawing.Point(8, 176)
        Me.CompressGroup.Name = "fraCompress"
        Me.CompressGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CompressGroup.Size = New System.Drawing.Size(360, 48)
        Me.CompressGroup.TabIndex = 4
        Me.CompressGroup.TabStop = False
        Me.CompressGroup.Text = "WAVEファイルの変換(&C)"
        '
        'fraWaveQuality
        '
        Me.WaveQualityGroup.BackColor = System.Drawing.SystemColors.Control
        Me.WaveQualityGroup.Controls.Add(Me.WaveQualityBox)
        Me.WaveQualityGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.WaveQualityGroup.Location = New System.Drawing.Point(8, 0)
        Me.WaveQualityGroup.Name = "fraWaveQuality"
        Me.WaveQualityGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WaveQualityGroup.Size = New System.Drawing.Size(360, 48)
        Me.WaveQualityGroup.TabIndex = 0
        Me.WaveQualityGroup.TabStop = False
        Me.WaveQualityGroup.Text = "WAVEファイルの音質(&Q)"
        '
        'fraLine
        '
        Me.LineGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LineGroup.Location = New System.Drawing.Point(11, 240)
        Me.LineGroup.Name = "fraLine"
        Me.LineGroup.Size = New System.Drawing.Size(376, 2)
        Me.LineGroup.TabIndex = 40
        Me.LineGroup.TabStop = False
        '
        'frmSetReserve
        '
        Me.AcceptButton = Me.NextBtn
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.CancelButton = Me.CancelBtn
        Me.ClientSize = New System.Drawing.Size(398, 279)
        Me.Controls.Add(Me.LineGroup)
        Me.Controls.Add(Me.BackBtn)
        Me.Controls.Add(Me.CancelBtn)
        Me.Controls.Add(Me.NextBtn)
        Me.Controls.Add(Me.Page1Panel)
        Me.Controls.Add(Me.Page2Panel)
        Me.ForeColor = System.Drawing.SystemColors.Control
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(184, 231)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetReserve"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.DivisionTimeNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EndMinuteNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EndHourNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BeginMinuteNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BeginHourNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Page1Panel.ResumeLayout(False)
        Me.TitleGroup.ResumeLayout(False)
        Me.TitleGroup.PerformLayout()
        Me.FixedGroup.ResumeLayout(False)
        Me.FixedGroup.PerformLayout()
        Me.TimeGroup.ResumeLayout(False)
        Me.Page2Panel.ResumeLayout(False)
        Me.NormaliseGroup.ResumeLayout(False)
        Me.DivisionGroup.ResumeLayout(False)
        Me.CompressGroup.ResumeLayout(False)
        Me.WaveQualityGroup.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class

End Namespace
